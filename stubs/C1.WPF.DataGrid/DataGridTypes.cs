// Stand-in for ComponentOne's C1.WPF.DataGrid column and grouping types: the WPF DataGridTextColumn and PropertyGroupDescription.
namespace C1.WPF.DataGrid
{
    public class DataGridTextColumn : System.Windows.Controls.DataGridTextColumn { }

    public class PropertyGroupDescription : System.Windows.Data.PropertyGroupDescription { }
}
