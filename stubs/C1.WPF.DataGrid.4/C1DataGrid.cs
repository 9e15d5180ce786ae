// Stand-in for ComponentOne's C1.WPF.DataGrid.C1DataGrid: the WPF DataGrid, with its columns made at once when ItemsSource is set.
using System.Collections;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;

[assembly: XmlnsDefinition("http://schemas.componentone.com/winfx/2006/xaml", "C1.WPF.DataGrid")]

namespace C1.WPF.DataGrid
{
    public class C1DataGrid : System.Windows.Controls.DataGrid
    {
        private List<DataGridColumn> generated;

        /// <summary>Set from XAML only; the stand-in formats no currency.</summary>
        public bool IsConvertCurrencyEnabled { get; set; }

        // The callers index Columns right after setting ItemsSource, even on a grid never laid out,
        // where WPF would defer its own column generation: the columns are made here instead.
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
        }
    }
}
