// Stand-in for ComponentOne's C1.WPF.Excel: a workbook of sheets of cells, saved as a real .xlsx file through ClosedXML.
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using ClosedXML.Excel;

namespace C1.WPF.Excel
{
    public enum FileFormat { OpenXml }

    public class XLCell
    {
        public object Value { get; set; }
    }

    public class XLSheet
    {
        private readonly Dictionary<KeyValuePair<int, int>, XLCell> cells = new Dictionary<KeyValuePair<int, int>, XLCell>();

        internal XLSheet(string name) { Name = name; }

        public string Name { get; set; }

        /// <summary>The cell at a zero-based row and column.</summary>
        public XLCell this[int row, int col]
        {
            get
            {
                XLCell cell;
                var key = new KeyValuePair<int, int>(row, col);
                if (!cells.TryGetValue(key, out cell)) cells[key] = cell = new XLCell();
                return cell;
            }
        }

        internal IEnumerable<KeyValuePair<KeyValuePair<int, int>, XLCell>> Cells { get { return cells; } }
    }

    public class XLSheetCollection : Collection<XLSheet>
    {
        public XLSheet Add(string name)
        {
            var sheet = new XLSheet(name);
            Add(sheet);
            return sheet;
        }
    }

    public class C1XLBook
    {
        private readonly XLSheetCollection sheets = new XLSheetCollection();

        public C1XLBook() { sheets.Add("Sheet1"); }

        public XLSheetCollection Sheets { get { return sheets; } }

        /// <summary>
        /// The format argument is ignored, and the book is always written as an .xlsx file through
        /// ClosedXML, whichever FileFormat is passed.
        /// </summary>
        public void Save(string fileName, FileFormat format)
        {
            using (var workbook = new XLWorkbook())
            {
                foreach (var sheet in sheets)
                {
                    var ws = workbook.AddWorksheet(sheet.Name);
                    foreach (var c in sheet.Cells)
                        if (c.Value.Value != null) ws.Cell(c.Key.Key + 1, c.Key.Value + 1).Value = c.Value.Value;
                }
                using (var ms = new MemoryStream())
                {
                    workbook.SaveAs(ms);
                    File.WriteAllBytes(fileName, ms.ToArray());
                }
            }
        }
    }
}
