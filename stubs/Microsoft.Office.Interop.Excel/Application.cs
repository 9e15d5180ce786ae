// Stand-in for Excel's automation object (ProgId Excel.Application): the callers drive it late-bound; cells go into a real workbook written by ClosedXML (.xlsx) or NPOI (.xls).
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using ClosedXML.Excel;
using NPOI.HSSF.UserModel;

namespace Microsoft.Office.Interop.Excel
{
    /// <summary>The type the callers name; VB's New on it makes an <see cref="ApplicationClass"/>.</summary>
    [ComImport, Guid("6B2D3C4E-8F1A-4C55-9E21-5A0D7E3B9C11"), CoClass(typeof(ApplicationClass))]
    public interface Application { }

    /// <summary>Made by CreateObject("Excel.Application") or New Application.</summary>
    [ProgId("Excel.Application"), ClassInterface(ClassInterfaceType.None)]
    public class ApplicationClass : Application
    {
        private readonly WorkbookList workbooks = new WorkbookList();

        public bool DisplayAlerts { get; set; }
        public bool Visible { get; set; }
        public WorkbookList Workbooks { get { return workbooks; } }

        /// <summary>The cells of the active (last added) workbook's first sheet.</summary>
        public CellRange Cells
        {
            get
            {
                if (workbooks.Count == 0) throw new InvalidOperationException("No workbook is open.");
                return new CellRange(workbooks[workbooks.Count].Sheet);
            }
        }

        public class WorkbookList
        {
            private readonly List<Workbook> list = new List<Workbook>();

            public int Count { get { return list.Count; } }

            /// <summary>One-based, as in Excel.</summary>
            public Workbook this[int index] { get { return list[index - 1]; } }

            public Workbook Add(object template)
            {
                var book = new Workbook();
                list.Add(book);
                return book;
            }
        }

        public class Workbook
        {
            private readonly XLWorkbook book = new XLWorkbook();
            internal readonly IXLWorksheet Sheet;

            public Workbook() { Sheet = book.AddWorksheet("Sheet1"); }

            /// <summary>Writes the workbook in the format its file name asks for: BIFF8 (NPOI) for .xls, else Open XML.</summary>
            public void SaveCopyAs(string fileName)
            {
                if (string.Equals(Path.GetExtension(fileName), ".xls", StringComparison.OrdinalIgnoreCase))
                {
                    var biff = new HSSFWorkbook();
                    var target = biff.CreateSheet(Sheet.Name);
                    foreach (var cell in Sheet.CellsUsed())
                    {
                        var row = target.GetRow(cell.Address.RowNumber - 1) ?? target.CreateRow(cell.Address.RowNumber - 1);
                        var value = cell.Value;
                        if (value is double) row.CreateCell(cell.Address.ColumnNumber - 1).SetCellValue((double)value);
                        else row.CreateCell(cell.Address.ColumnNumber - 1).SetCellValue(Convert.ToString(value));
                    }
                    using (var fs = File.Create(fileName)) biff.Write(fs);
                    return;
                }
                using (var ms = new MemoryStream())
                {
                    book.SaveAs(ms);
                    File.WriteAllBytes(fileName, ms.ToArray());
                }
            }
        }

        public class CellRange
        {
            private readonly IXLWorksheet sheet;
            internal CellRange(IXLWorksheet sheet) { this.sheet = sheet; }

            /// <summary>The value of the cell at a one-based row and column.</summary>
            public object this[int row, int column]
            {
                get { return sheet.Cell(row, column).Value; }
                set { sheet.Cell(row, column).Value = value; }
            }
        }
    }
}
