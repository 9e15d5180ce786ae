// Stand-in for TX Text Control's WPF editor (TXTextControl.WPF): TextControl over the WPF TextBox, keeping plain text; formats are read and written as text, nothing is laid out.
using System;
using System.IO;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace TXTextControl.WPF
{
    public enum DialogResult { None, OK, Cancel }

    public class TextControlColors
    {
        public Color DesktopColor { get; set; }
    }

    public class TextContextMenuEventArgs : EventArgs
    {
        public bool Cancel { get; set; }
        public int ContextMenuLocation { get; set; }
        public ContextMenu TextContextMenu { get; set; }
    }

    public class RulerBar : Control { }

    public class StatusBar : Control { }

    public class TextControl : TextBox
    {
        private readonly FrameCollection frames = new FrameCollection();

        public TextControl()
        {
            AcceptsReturn = true;
            AcceptsTab = true;
            TextWrapping = TextWrapping.Wrap;
            VerticalScrollBarVisibility = ScrollBarVisibility.Auto;
            Selection = new Selection(this);
            ParagraphFormat = new ParagraphFormat();
            FontSettings = new FontSettings();
            ApplicationFields = new ApplicationFieldCollection();
            HypertextLinks = new HypertextLinkCollection();
            DocumentLinks = new DocumentLinkCollection();
            DocumentTargets = new DocumentTargetCollection();
            Images = new ImageCollection(frames);
            TextFrames = new TextFrameCollection(frames);
            Tables = new TableCollection();
            Paragraphs = new ParagraphCollection(() => Text);
            TextChars = new TextCharCollection(() => Text);
            Lines = new LineCollection(() => Text);
            Sections = new SectionCollection();
            TextParts = new TextPartCollection();
            ZoomFactor = 100;
        }

        public Selection Selection { get; private set; }
        public ParagraphFormat ParagraphFormat { get; private set; }
        public FontSettings FontSettings { get; private set; }
        public ApplicationFieldCollection ApplicationFields { get; private set; }
        public HypertextLinkCollection HypertextLinks { get; private set; }
        public DocumentLinkCollection DocumentLinks { get; private set; }
        public DocumentTargetCollection DocumentTargets { get; private set; }
        public FrameCollection Frames { get { return frames; } }
        public ImageCollection Images { get; private set; }
        public TextFrameCollection TextFrames { get; private set; }
        public TableCollection Tables { get; private set; }
        public ParagraphCollection Paragraphs { get; private set; }
        public TextCharCollection TextChars { get; private set; }
        public LineCollection Lines { get; private set; }
        public SectionCollection Sections { get; private set; }
        public TextPartCollection TextParts { get; private set; }
        /// <summary>
        /// This is always one page here, whereas TX Text Control counts the laid-out pages.
        /// GetPages likewise returns an empty collection.
        /// </summary>
        public int Pages { get { return 1; } }
        public PageCollection GetPages() { return new PageCollection(); }
        public int ZoomFactor { get; set; }
        public Point ScrollLocation { get; set; }
        public InsertionMode InsertionMode { get; set; }
        public ViewMode ViewMode { get; set; }

        public EditMode EditMode
        {
            get { return IsReadOnly ? EditMode.ReadOnly : EditMode.Edit; }
            // Any mode other than Edit makes the box read-only and then reads back as ReadOnly, so
            // the separate modes of TX Text Control are lost.
            set { IsReadOnly = value != EditMode.Edit; }
        }

        public TextControlColors DisplayColors { get; set; } = new TextControlColors();

        /// <summary>Loads a file's text.</summary>
        public void Load(string fileName, StreamType streamType)
        {
            // The stream type is ignored and the file is read as plain text, so formatted files
            // arrive as their raw characters instead of being converted as TX Text Control would.
            Text = File.ReadAllText(fileName);
        }

        /// <summary>Asks for a file (open-file dialog) and loads its text.</summary>
        public void Load(StreamType streamType, LoadSettings settings)
        {
            var dlg = new Microsoft.Win32.OpenFileDialog();
            if (dlg.ShowDialog() != true) return;
            Load(dlg.FileName, streamType);
            if (settings != null) settings.LoadedFile = dlg.FileName;
        }

        /// <summary>Loads a document saved by <see cref="Save"/> (its text, as UTF-16).</summary>
        public void Load(byte[] data, BinaryStreamType streamType)
        {
            Text = Encoding.Unicode.GetString(data);
        }

        /// <summary>Saves the text as UTF-16 bytes.</summary>
        public void Save(ref byte[] data, BinaryStreamType streamType)
        {
            // The binary stream type is ignored: TX Text Control writes the document in that
            // format, while this stub writes only the plain text.
            data = Encoding.Unicode.GetBytes(Text);
        }

        public void Paste(object format) { Paste(); }
        public new void Undo() { base.Undo(); }
        public new void Redo() { base.Redo(); }
        /// <summary>Asks for a text and selects its next occurrence after the selection, from the start again when none follows.</summary>
        public void Find()
        {
            var answer = Ask("查找", "查找内容:");
            if (answer == null || answer[0].Length == 0) return;
            int at = Text.IndexOf(answer[0], SelectionStart + SelectionLength, StringComparison.Ordinal);
            if (at < 0) at = Text.IndexOf(answer[0], StringComparison.Ordinal);
            if (at < 0) { MessageBox.Show("找不到 \"" + answer[0] + "\"。", "查找"); return; }
            Focus();
            Select(at, answer[0].Length);
        }

        /// <summary>Asks for a text and its replacement and replaces every occurrence in the text.</summary>
        public void Replace()
        {
            var answer = Ask("替换", "查找内容:", "替换为:");
            if (answer == null || answer[0].Length == 0) return;
            if (Text.IndexOf(answer[0], StringComparison.Ordinal) < 0) { MessageBox.Show("找不到 \"" + answer[0] + "\"。", "替换"); return; }
            Text = Text.Replace(answer[0], answer[1]);
        }

        /// <summary>A small modal dialog, one text box for each label; the texts entered, or null when cancelled.</summary>
        private string[] Ask(string title, params string[] labels)
        {
            var panel = new StackPanel { Margin = new Thickness(10) };
            var boxes = new TextBox[labels.Length];
            for (int i = 0; i < labels.Length; i++)
            {
                panel.Children.Add(new Label { Content = labels[i] });
                panel.Children.Add(boxes[i] = new TextBox { Width = 260 });
            }
            var ok = new Button { Content = "确定", IsDefault = true, Width = 75, Margin = new Thickness(0, 10, 10, 0) };
            var cancel = new Button { Content = "取消", IsCancel = true, Width = 75, Margin = new Thickness(0, 10, 0, 0) };
            var buttons = new StackPanel { Orientation = Orientation.Horizontal, HorizontalAlignment = System.Windows.HorizontalAlignment.Right };
            buttons.Children.Add(ok);
            buttons.Children.Add(cancel);
            panel.Children.Add(buttons);
            var dialog = new Window { Title = title, Content = panel, SizeToContent = SizeToContent.WidthAndHeight, ResizeMode = ResizeMode.NoResize, Owner = Window.GetWindow(this), WindowStartupLocation = WindowStartupLocation.CenterOwner };
            ok.Click += (sender, e) => dialog.DialogResult = true;
            boxes[0].Text = SelectedText;
            if (dialog.ShowDialog() != true) return null;
            return Array.ConvertAll(boxes, b => b.Text);
        }

        /// <summary>
        /// These three show nothing, and the three below return Cancel without showing any dialog,
        /// where TX Text Control opens its built-in dialogs.
        /// </summary>
        public void TabDialog() { }
        public void LanguageDialog() { }
        public void TableFormatDialog() { }
        public DialogResult ImageAttributesDialog() { return DialogResult.Cancel; }
        public DialogResult TextFrameAttributesDialog() { return DialogResult.Cancel; }
        public DialogResult BarcodeLayoutDialog() { return DialogResult.Cancel; }
    }
}
