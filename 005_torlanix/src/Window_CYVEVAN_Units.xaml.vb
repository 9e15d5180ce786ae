' Lets the user pick a unit belonging to the current detection unit and passes its details to the
' caller through shared fields. On load, the list is fetched once and bound to the grid. The
' search button filters that cached table in memory. The import button copies the selected row's
' values into the shared fields, sets is_insert to 1 and closes the window, so callers read those
' fields after it closes.
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports C1.WPF.Excel
Imports System.Data

Partial Public Class Window_CYVEVAN_Units
    Dim UnitsFile_Basic As DataSet                             '取得基本单位信息
    Public Shared UnitName As String                         '当前优先企业名称
    Public Shared UnitID As String                           '当前优先企业ID
    Public Shared ContactPerson As String                    '当前企业的联系人     
    Public Shared ContactPerson_TEL As String                '当前企业的联系人电话  
    Public Shared GPS_E As String                            '当前企业GPS_E坐标
    Public Shared GPS_N As String                            '当前企业GPS_N坐标
    ''' <summary>
    ''' Only the import button sets this, always to 1; nothing in this class sets it back to 0.
    ''' </summary>
    Public Shared is_insert As Integer = 0                       '是否有导入行（0=未导入；1=导入行）
    Private txtMsg As String
    Private txtAffectRows As Integer = 0                              '返回被影象的行数
    Private the_svc As New SVC.Service1
    Dim sp As Boolean = True
    Private Sub Window_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        StyleValue = Me
        ZT_Style(StyleValue)

        UnitsFile_Basic = the_svc.EXE_SQL_CAL("",
                                            "SELECT * FROM FLDQJC_UnitsFile WHERE (DetectionUnit_Code ='" & Replace(DetectionUnit_Code, "'", "''") & "') AND (UnitName LIKE '%%') ORDER BY SortID DESC",
                                            txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

        ' With no rows the grid stays unbound and nothing is selected, so the import button only
        ' shows its prompt.
        If UnitsFile_Basic.Tables(0).Rows.Count <> 0 Then
            Grid_Main.DataContext = UnitsFile_Basic.Tables(0).DefaultView
            DataGrid_Units.ItemsSource = UnitsFile_Basic.Tables(0).DefaultView
            ' Selecting the first row in advance lets the import button work without a click.
            DataGrid_Units.SelectedIndex = 0
        End If
    End Sub


    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Dim t2 As New DataTable("t2")
        ' Clone copies only the columns, so the cached table stays whole and every search starts
        ' again from the full list.
        t2 = UnitsFile_Basic.Tables(0).Clone()

        Dim row() As DataRow


        ' An empty box or the all option matches every row whose name is not null.
        If ComboBox_units_name.Text = "" Or ComboBox_units_name.Text = "全部" Then
            row = UnitsFile_Basic.Tables(0).Select("UnitName  like " & "'%%'")
        Else
            row = UnitsFile_Basic.Tables(0).Select("UnitName  like " & "'%" & Replace(ComboBox_units_name.Text, "'", "''") & "%'")
        End If

        ' With no match the array is empty and its upper bound is -1, so nothing is imported and
        ' the grid shows an empty table.
        For i = 0 To row.GetUpperBound(0)
            t2.ImportRow(row(i))
        Next
        DataGrid_Units.ItemsSource = t2.DefaultView
    End Sub


    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        If DataGrid_Units.SelectedIndex <> -1 Then
            is_insert = 1
            UnitName = DataGrid_Units.SelectedItem("UnitName").ToString
            ContactPerson_TEL = DataGrid_Units.SelectedItem("SafetyOfficer_TEL").ToString
            GPS_E = DataGrid_Units.SelectedItem("GPS_E").ToString
            GPS_N = DataGrid_Units.SelectedItem("GPS_N").ToString

            UnitID = DataGrid_Units.SelectedItem("UnitID").ToString
            ContactPerson = DataGrid_Units.SelectedItem("SafetyOfficer").ToString
            Me.Close()
        Else
            MsgBox("请先选择要导入的行！！")
        End If
    End Sub

End Class
