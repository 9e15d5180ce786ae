// Stand-in for ComponentOne's C1.WPF.ReportViewer.C1ReportViewer: a plain viewer that checks the file and shows its name (it draws no pages).
using System.IO;
using System.Windows.Controls;

namespace C1.WPF.ReportViewer
{
    public class C1ReportViewer : ContentControl
    {
        public void LoadDocument(string path)
        {
            if (!File.Exists(path)) throw new FileNotFoundException("Document not found.", path);
            Content = new TextBlock { Text = Path.GetFullPath(path), Margin = new System.Windows.Thickness(8) };
        }
    }
}
