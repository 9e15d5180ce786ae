// Stand-in for ComponentOne's C1.WPF.FlexGrid: C1FlexGrid over the WPF DataGrid, with column-header rows.
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;

namespace C1.WPF.FlexGrid
{
    public enum AllowMerging { None, Cells, ColumnHeaders, RowHeaders, AllHeaders, All }

    /// <summary>A WPF DataGrid whose columns are made at once when ItemsSource is set (callers index them right away).</summary>
    public class ColumnsAtOnceGrid : System.Windows.Controls.DataGrid
    {
        private List<DataGridColumn> generated;

        protected override void OnItemsSourceChanged(IEnumerable oldValue, IEnumerable newValue)
        {
            if (AutoGenerateColumns && generated == null)
            {
                generated = new List<DataGridColumn>();
                AutoGenerateColumns = false;
            }
            base.OnItemsSourceChanged(oldValue, newValue);
            if (generated == null) return;
            foreach (var c in generated) Columns.Remove(c);
            generated.Clear();
            if (newValue == null || ((System.ComponentModel.IItemProperties)Items).ItemProperties == null) return;
            foreach (var c in GenerateColumns(Items))
            {
                generated.Add(c);
                Columns.Add(c);
            }
            OnColumnsMade();
        }

        protected virtual void OnColumnsMade() { }
    }

    /// <summary>The grid; its ColumnHeaders rows give each column's header text (one line per header row).</summary>
    public class C1FlexGrid : ColumnsAtOnceGrid
    {
        public C1FlexGrid()
        {
            ColumnHeaders = new GridPanel(this);
        }

        public GridPanel ColumnHeaders { get; private set; }
        /// <summary>
        /// Only stored: no cells or headers are ever merged, unlike ComponentOne's grid, which
        /// merges equal adjacent cells as this setting allows.
        /// </summary>
        public AllowMerging AllowMerging { get; set; }

        public void AutoSizeColumns(int c1, int c2, double extraSpace)
        {
            AutoSizeColumns(c1, c2, extraSpace, false, false);
        }

        /// <summary>
        /// extraSpace, allowShrink and canExpand are ignored: columns c1 to c2 only get WPF auto
        /// width, while ComponentOne measures the content and adds extraSpace to each column.
        /// </summary>
        public void AutoSizeColumns(int c1, int c2, double extraSpace, bool allowShrink, bool canExpand)
        {
            for (int c = System.Math.Max(c1, 0); c <= c2 && c < Columns.Count; c++)
                Columns[c].Width = DataGridLength.Auto;
        }

        protected override void OnColumnsMade() { ColumnHeaders.Apply(); }
    }

    public class RowCol
    {
        /// <summary>
        /// Both properties are only stored and never reach the WPF grid, so they change neither
        /// merging nor alignment.
        /// </summary>
        public bool AllowMerging { get; set; }
        public HorizontalAlignment? HorizontalAlignment { get; set; }
    }

    public class Row : RowCol { }

    public class Column : RowCol { }

    public class RowCollection : Collection<Row> { }

    /// <summary>The header area of a grid: rows of cells, one cell per grid column.</summary>
    public class GridPanel
    {
        private readonly C1FlexGrid grid;
        private readonly Dictionary<Row, Dictionary<int, object>> cells = new Dictionary<Row, Dictionary<int, object>>();

        internal GridPanel(C1FlexGrid grid)
        {
            this.grid = grid;
            Rows = new RowCollection();
        }

        public RowCollection Rows { get; private set; }

        /// <summary>One per grid column (counted from the items when the grid has made none yet).</summary>
        public ReadOnlyCollection<Column> Columns
        {
            get
            {
                int n = grid.Columns.Count;
                var typed = grid.ItemsSource as ITypedList;
                if (n == 0 && typed != null) n = typed.GetItemProperties(null).Count;
                // Each read builds new Column objects tied to no grid column, so settings made on
                // them are lost, unlike ComponentOne, whose header columns are the grid's own.
                return new ReadOnlyCollection<Column>(Enumerable.Range(0, n).Select(i => new Column()).ToList());
            }
        }

        public object this[int row, int col]
        {
            get
            {
                Dictionary<int, object> r;
                object v;
                return cells.TryGetValue(Rows[row], out r) && r.TryGetValue(col, out v) ? v : null;
            }
            set
            {
                Dictionary<int, object> r;
                if (!cells.TryGetValue(Rows[row], out r)) cells[Rows[row]] = r = new Dictionary<int, object>();
                r[col] = value;
                Apply();
            }
        }

        internal void Apply()
        {
            for (int c = 0; c < grid.Columns.Count; c++)
            {
                var lines = Rows.Select(row => { Dictionary<int, object> r; object v; return cells.TryGetValue(row, out r) && r.TryGetValue(c, out v) ? v : null; })
                                .Where(v => v != null).Select(v => v.ToString()).ToList();
                if (lines.Count > 0) grid.Columns[c].Header = string.Join("\n", lines);
            }
        }
    }
}
