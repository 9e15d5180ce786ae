// Stand-in for TX Text Control's document objects (TXTextControl namespace): a plain model over the text of a WPF TextBox; tables, frames and fields are kept in lists, nothing is laid out.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;

[assembly: System.Runtime.CompilerServices.InternalsVisibleTo("TXTextControl.WPF")]

namespace TXTextControl
{
    public class LoadSettings
    {
        public ApplicationFieldFormat ApplicationFieldFormat { get; set; }
        public string LoadedFile { get; set; }
    }

    public class FontSettings
    {
        public bool EmbeddableFontsOnly { get; set; }
    }

    public class ParagraphFormat
    {
        public HorizontalAlignment Alignment { get; set; }
    }

    /// <summary>The selected text of the editor.</summary>
    public class Selection
    {
        private readonly System.Windows.Controls.TextBox box;
        internal Selection(System.Windows.Controls.TextBox box) { this.box = box; ParagraphFormat = new ParagraphFormat(); }

        public int Start { get { return box.SelectionStart; } set { box.SelectionStart = value; } }
        public string Text { get { return box.SelectedText; } set { box.SelectedText = value; } }
        /// <summary>
        /// Only stored in this stub; in TX Text Control, setting Selection.FontSize changes the
        /// size of the selected text.
        /// </summary>
        public int FontSize { get; set; }
        public ParagraphFormat ParagraphFormat { get; set; }
    }

    /// <summary>Base of the collections of the editor's fields and objects: the current one is the last added.</summary>
    public class FieldCollectionBase<T> : IEnumerable<T> where T : class
    {
        internal readonly List<T> Items = new List<T>();
        public int Count { get { return Items.Count; } }
        public T GetItem() { return Items.LastOrDefault(); }
        public T GetItem(int id) { return Items.FirstOrDefault(i => (i as TextField) != null && ((TextField)(object)i).ID == id); }
        public bool Add(T item)
        {
            var f = item as TextField;
            if (f != null) f.ID = Items.Count + 1;
            Items.Add(item);
            return true;
        }
        public IEnumerator<T> GetEnumerator() { return Items.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public class TextField
    {
        public int ID { get; internal set; }
        public string Text { get; set; }
        /// <summary>
        /// Does nothing in this stub; TX Text Control scrolls the document so that the field is
        /// visible.
        /// </summary>
        public void ScrollTo() { }
    }

    public class ApplicationField : TextField { }
    public class ApplicationFieldCollection : FieldCollectionBase<ApplicationField> { }

    public class HypertextLink : TextField
    {
        public HypertextLink(string text, string target) { Text = text; Target = target; }
        public string Target { get; set; }
    }
    public class HypertextLinkCollection : FieldCollectionBase<HypertextLink> { }

    public class DocumentTarget : TextField
    {
        public DocumentTarget(string targetName) { TargetName = targetName; }
        public string TargetName { get; set; }
    }
    public class DocumentTargetCollection : FieldCollectionBase<DocumentTarget> { }

    public class DocumentLink : TextField
    {
        public DocumentLink(string text, DocumentTarget target) { Text = text; DocumentTarget = target; }
        public DocumentTarget DocumentTarget { get; set; }
    }
    public class DocumentLinkCollection : FieldCollectionBase<DocumentLink> { }

    public class FrameBase
    {
        public int ID { get; set; }
        public string Name { get; set; }
        public FrameInsertionMode InsertionMode { get; set; }
        public HorizontalAlignment Alignment { get; set; }
        /// <summary>
        /// Does nothing in this stub, where frames have no layout; in TX Text Control it moves the
        /// frame in the z-order.
        /// </summary>
        public void ChangeZOrder(ZOrder zOrder) { }
    }

    public class Image : FrameBase
    {
        public Image(Bitmap image) { Bitmap = image; }
        internal Bitmap Bitmap { get; private set; }
    }

    public class TextFrame : FrameBase
    {
        public TextFrame(Size size) { Size = size; }
        internal Size Size { get; private set; }
    }

    public class FrameCollection : FieldCollectionBase<FrameBase> { }

    public class ImageCollection
    {
        private readonly FrameCollection frames;
        internal ImageCollection(FrameCollection frames) { this.frames = frames; }
        /// <summary>
        /// Ignores textPosition and only lists the image, numbering it after the frames already
        /// held; TX Text Control inserts the image at that text position.
        /// </summary>
        public bool Add(Image image, int textPosition) { image.ID = frames.Count + 1; return frames.Add(image); }
    }

    public class TextFrameCollection
    {
        private readonly FrameCollection frames;
        internal TextFrameCollection(FrameCollection frames) { this.frames = frames; }
        /// <summary>
        /// Keeps the alignment but ignores textPosition and insertionMode; TX Text Control places
        /// the frame in the text.
        /// </summary>
        public bool Add(TextFrame textFrame, HorizontalAlignment alignment, int textPosition, TextFrameInsertionMode insertionMode)
        {
            textFrame.Alignment = alignment;
            textFrame.ID = frames.Count + 1;
            return frames.Add(textFrame);
        }
        public bool Add(TextFrame textFrame, Point location, int page, TextFrameInsertionMode insertionMode)
        {
            textFrame.ID = frames.Count + 1;
            return frames.Add(textFrame);
        }
    }

    /// <summary>A character of the text (no layout: bounds are empty).</summary>
    public class TextChar
    {
        /// <summary>
        /// Always empty in this stub; TX Text Control gives the character's rectangle in the
        /// laid-out document.
        /// </summary>
        public Rectangle Bounds { get { return Rectangle.Empty; } }
    }

    public class TextCharCollection
    {
        private readonly Func<string> text;
        internal TextCharCollection(Func<string> text) { this.text = text; }
        public int Count { get { return text().Length; } }
        public TextChar this[int index] { get { return index >= 0 && index <= text().Length ? new TextChar() : null; } }
    }

    /// <summary>A paragraph: Start is its first character's one-based position.</summary>
    public class Paragraph
    {
        internal Paragraph(int start) { Start = start; Format = new ParagraphFormat(); }
        public int Start { get; private set; }
        public ParagraphFormat Format { get; private set; }
    }

    public class ParagraphCollection
    {
        private readonly Func<string> text;
        internal ParagraphCollection(Func<string> text) { this.text = text; }
        public Paragraph GetItem(int textPosition)
        {
            var t = text();
            if (textPosition < 0 || textPosition > t.Length) return null;
            int start = textPosition == 0 ? 0 : t.LastIndexOf('\n', Math.Min(textPosition, t.Length) - 1) + 1;
            return new Paragraph(start + 1);
        }
    }

    public class Line
    {
        public Rectangle TextBounds { get { return Rectangle.Empty; } }
    }

    public class LineCollection
    {
        private readonly Func<string> text;
        internal LineCollection(Func<string> text) { this.text = text; }
        public int Count { get { return text().Split('\n').Length; } }
        public Line this[int index] { get { return index >= 1 && index <= Count ? new Line() : null; } }
    }

    /// <summary>The whole text is one section.</summary>
    public class Section
    {
        public int Start { get { return 1; } }
    }

    public class SectionCollection
    {
        public int Count { get { return 1; } }
        public Section GetItem() { return new Section(); }
        public Section this[int number] { get { return number == 1 ? new Section() : null; } }
    }

    /// <summary>The whole text is one page (no layout engine).</summary>
    public class TextPage
    {
        public Rectangle Bounds { get { return Rectangle.Empty; } }
        public int Start { get { return 1; } }
    }

    public class PageCollection : IEnumerable<TextPage>
    {
        /// <summary>
        /// Always one page in this stub, however long the text is; TX Text Control counts the
        /// laid-out pages.
        /// </summary>
        public int Count { get { return 1; } }
        public TextPage GetItem() { return new TextPage(); }
        public TextPage this[int number] { get { return number == 1 ? new TextPage() : null; } }
        public IEnumerator<TextPage> GetEnumerator() { yield return new TextPage(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public class TextPart { }

    /// <summary>The main text is the only text part.</summary>
    public class TextPartCollection
    {
        public TextPart GetItem() { return new TextPart(); }
    }

    public class TableCellFormat
    {
        public VerticalAlignment VerticalAlignment { get; set; }
        public int TopTextDistance { get; set; }
        public int BottomTextDistance { get; set; }
        public int LeftTextDistance { get; set; }
        public int RightTextDistance { get; set; }
        public int TopBorderWidth { get; set; }
        public int BottomBorderWidth { get; set; }
        public int LeftBorderWidth { get; set; }
        public int RightBorderWidth { get; set; }
        public Color TopBorderColor { get; set; }
        public Color BottomBorderColor { get; set; }
        public Color LeftBorderColor { get; set; }
        public Color RightBorderColor { get; set; }
        public Color BackColor { get; set; }
    }

    public class TableCell
    {
        internal TableCell() { CellFormat = new TableCellFormat(); }
        public TableCellFormat CellFormat { get; set; }
        /// <summary>
        /// Select on cells, rows, columns and tables does nothing in this stub; in TX Text Control
        /// it selects that part of the table.
        /// </summary>
        public void Select() { }
    }

    public class TableRow { public void Select() { } }
    public class TableColumn { public void Select() { } }

    /// <summary>A table of rows × columns; the current cell is the first.</summary>
    public class Table
    {
        internal Table(int rows, int columns)
        {
            Rows = new TableRowCollection(this);
            Columns = new TableColumnCollection(this);
            Cells = new TableCellCollection(this);
            RowCount = rows;
            ColumnCount = columns;
        }

        internal int RowCount, ColumnCount;
        public TableCellCollection Cells { get; private set; }
        public TableRowCollection Rows { get; private set; }
        public TableColumnCollection Columns { get; private set; }
        public bool CanMergeCells { get { return false; } }
        public bool CanSplit { get { return RowCount > 1; } }
        public bool CanSplitCells { get { return false; } }
        /// <summary>
        /// Merging and splitting always fail in this stub and leave the table as it is; TX Text
        /// Control merges or splits the selected cells when it can.
        /// </summary>
        public bool MergeCells() { return false; }
        public bool SplitCells() { return false; }
        public bool Split(TableAddPosition position) { return false; }
        public void Select() { }
    }

    public class TableCellCollection
    {
        private readonly Table table;
        internal TableCellCollection(Table table) { this.table = table; }
        public bool CanRemove { get { return table.RowCount * table.ColumnCount > 1; } }
        public TableCell GetItem() { return table.RowCount * table.ColumnCount > 0 ? new TableCell() : null; }
        public bool Remove() { return false; }
    }

    public class TableRowCollection
    {
        private readonly Table table;
        internal TableRowCollection(Table table) { this.table = table; }
        public bool CanAdd { get { return true; } }
        public bool CanRemove { get { return table.RowCount > 1; } }
        public TableRow GetItem() { return new TableRow(); }
        /// <summary>
        /// Only counts rows: position is ignored and no cells are made, whereas TX Text Control
        /// inserts the rows before or after the current one.
        /// </summary>
        public bool Add(TableAddPosition position, int count) { table.RowCount += count; return true; }
        public bool Remove() { if (!CanRemove) return false; table.RowCount--; return true; }
    }

    public class TableColumnCollection
    {
        private readonly Table table;
        internal TableColumnCollection(Table table) { this.table = table; }
        public bool CanAdd { get { return true; } }
        public bool CanRemove { get { return table.ColumnCount > 1; } }
        public TableColumn GetItem() { return new TableColumn(); }
        public bool Add(TableAddPosition position) { table.ColumnCount++; return true; }
        public bool Remove() { if (!CanRemove) return false; table.ColumnCount--; return true; }
    }

    public class TableCollection
    {
        private readonly List<Table> tables = new List<Table>();
        public bool GridLines { get; set; }
        public bool Add() { return Add(2, 2); }
        public bool Add(int rows, int columns) { tables.Add(new Table(rows, columns)); return true; }
        public Table GetItem() { return tables.LastOrDefault(); }
        public bool Remove() { if (tables.Count == 0) return false; tables.RemoveAt(tables.Count - 1); return true; }
    }

    public class ImageEventArgs : EventArgs { public Image Image { get; set; } }
    public class TextFrameEventArgs : EventArgs { public TextFrame TextFrame { get; set; } }
    public class HeaderFooterEventArgs : EventArgs { }
    public class DocumentLinkEventArgs : EventArgs { public DocumentLink DocumentLink { get; set; } }
    public class HypertextLinkEventArgs : EventArgs { public HypertextLink HypertextLink { get; set; } }
}

namespace TXTextControl.DataVisualization
{
    public class BarcodeFrame : TXTextControl.FrameBase { }
    public class BarcodeEventArgs : EventArgs { public BarcodeFrame BarcodeFrame { get; set; } }
}

namespace TXTextControl.DocumentServer.Fields
{
    public class MergeField
    {
        private readonly TXTextControl.ApplicationField field;
        public MergeField(TXTextControl.ApplicationField field) { this.field = field; }
        public string Name { get { return field.Text; } set { field.Text = value; } }
    }
}
