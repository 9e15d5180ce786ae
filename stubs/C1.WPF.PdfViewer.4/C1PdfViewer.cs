// Stand-in for ComponentOne's C1.WPF.PdfViewer.C1PdfViewer: a plain viewer that checks the file and shows its name (it draws no PDF pages).
using System.IO;
using System.Windows.Controls;

namespace C1.WPF.PdfViewer
{
    public class C1PdfViewer : ContentControl
    {
        public void LoadDocument(string path)
        {
            if (!File.Exists(path)) throw new FileNotFoundException("PDF file not found.", path);
            Content = new TextBlock { Text = Path.GetFullPath(path), Margin = new System.Windows.Thickness(8) };
        }
    }
}
