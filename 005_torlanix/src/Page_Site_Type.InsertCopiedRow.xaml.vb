' Inserts a copy of a chosen test-item row directly after it in one of two grids, then renumbers
' the rows below it. Each routine builds a new DataRow from the backing DataSet table and copies
' the descriptive and charge columns from the grid's SelectedItem. It stores "0" in place of
' database nulls in the optional columns and gives the copy a fresh TestItemID. The row is
' inserted into the table's Rows collection at the index equal to the selected SequenceNumber.
' Every grid item after it then has its SequenceNumber raised by one. View_PP and View_PPN work on
' the private grid and daset_private, and View_PP22 on the public grid and daset_public.
Imports C1.WPF.FlexGrid
Imports C1.WPF
Imports C1.WPF.Excel
Imports System.Runtime.InteropServices
Imports System
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Net.Mail
Imports System.Xml.XPath
Imports C1.WPF.DataGrid
Imports C1.WPF.C1Chart
Imports C1.WPF.C1Chart.Extended
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient

Partial Public Class Page_Site_Type
    Inherits System.Windows.Window

    ''' <summary>
    ''' Event handler for the private grid: duplicates the selected row, or the last row when
    ''' nothing is selected, and stamps the copy with the current report type, time and license
    ''' number.
    ''' </summary>
    Private Sub View_PP(sender As Object, e As RoutedEventArgs)
        Me.DataGrid_private.SelectedIndex = Me.DataGrid_private.SelectedIndex
        ' With no selection the last item is chosen; on an empty grid SelectedItem stays Nothing
        ' and the type check below ends the handler without changes.
        If Me.DataGrid_private.SelectedIndex = -1 Then
            Me.DataGrid_private.SelectedIndex = Me.DataGrid_private.Items.Count - 1
        Else
            Me.DataGrid_private.SelectedIndex = Me.DataGrid_private.SelectedIndex
        End If
        ' Only DataRowView items can be copied, so any other grid item, such as the new-item
        ' placeholder, aborts the copy.
        If Not TypeOf Me.DataGrid_private.SelectedItem Is DataRowView Then Exit Sub
        Dim newrow0 As System.Data.DataRow = daset_private.Tables(0).NewRow()
        Dim drview As DataRowView = Nothing
        ' The copy takes the next sequence number, e.g. a selected 3 gives 4; Integer.Parse throws
        ' if the selected SequenceNumber is empty or not a whole number.
        newrow0("SequenceNumber") = (Integer.Parse(Me.DataGrid_private.SelectedItem("SequenceNumber").ToString()) + 1).ToString

        ' These columns are copied without a null check; a DBNull value becomes an empty string
        ' through ToString.
        newrow0("ItemCategory2") = Me.DataGrid_private.SelectedItem("ItemCategory2").ToString()
        newrow0("TestItem") = Me.DataGrid_private.SelectedItem("TestItem").ToString()
        newrow0("TestStandard") = Me.DataGrid_private.SelectedItem("TestStandard").ToString()
        newrow0("MeasureValue") = Me.DataGrid_private.SelectedItem("MeasureValue").ToString()
        newrow0("TestItemUnit") = Me.DataGrid_private.SelectedItem("TestItemUnit").ToString()

        ' Optional flag and charge columns fall back to "0" when the source is DBNull, so the copy
        ' never carries a null in them.
        If Not IsDBNull(Me.DataGrid_private.SelectedItem("ChargeTag")) Then
            newrow0("ChargeTag") = Me.DataGrid_private.SelectedItem("ChargeTag").ToString()
        Else
            newrow0("ChargeTag") = "0"
        End If
        newrow0("ChargeItem") = Me.DataGrid_private.SelectedItem("ChargeItem").ToString()
        newrow0("ChargeUnit") = Me.DataGrid_private.SelectedItem("ChargeUnit").ToString()
        If Not IsDBNull(Me.DataGrid_private.SelectedItem("IsCalculatedHeight")) Then
            newrow0("IsCalculatedHeight") = Me.DataGrid_private.SelectedItem("IsCalculatedHeight").ToString()
        Else
            newrow0("IsCalculatedHeight") = "0"
        End If

        newrow0("TestItemHeight") = Me.DataGrid_private.SelectedItem("TestItemHeight").ToString()

        If Not IsDBNull(Me.DataGrid_private.SelectedItem("IsCalculatedEnvironment")) Then
            newrow0("IsCalculatedEnvironment") = Me.DataGrid_private.SelectedItem("IsCalculatedEnvironment").ToString()
        Else
            newrow0("IsCalculatedEnvironment") = "0"
        End If

        If Not IsDBNull(Me.DataGrid_private.SelectedItem("ItemEnvironment")) Then
            ' ItemEnvironment is parsed as an integer before being stored, so a non-numeric value
            ' here raises an exception instead of being copied as text.
            newrow0("ItemEnvironment") = (Integer.Parse(Me.DataGrid_private.SelectedItem("ItemEnvironment"))).ToString
        Else
            newrow0("ItemEnvironment") = "0"
        End If

        If Not IsDBNull(Me.DataGrid_private.SelectedItem("ChargeStandard")) Then
            newrow0("ChargeStandard") = Me.DataGrid_private.SelectedItem("ChargeStandard").ToString()
        Else
            newrow0("ChargeStandard") = "0"
        End If

        If Not IsDBNull(Me.DataGrid_private.SelectedItem("ChargeStandardID")) Then
            newrow0("ChargeStandardID") = Me.DataGrid_private.SelectedItem("ChargeStandardID").ToString()
        Else
            newrow0("ChargeStandardID") = "0"
        End If

        If Not IsDBNull(Me.DataGrid_private.SelectedItem("ChargeUnitPrice")) Then
            newrow0("ChargeUnitPrice") = Me.DataGrid_private.SelectedItem("ChargeUnitPrice").ToString()
        Else
            newrow0("ChargeUnitPrice") = "0"
        End If

        ' A new TestItemID keeps the copy distinct from its source; TemplateTag is reset to "0"
        ' rather than copied.
        newrow0("TestItemID") = Guid.NewGuid().ToString()
        newrow0("TemplateTag") = "0"
        ' Unlike the public handler, the private copy starts its own group with a new GroupID.
        newrow0("GroupID") = Guid.NewGuid.ToString()
        newrow0("ReportTypeID") = Page_TypeSet.the_reporttype_id
        ' Creation time is stored as text in year-month-day, 24-hour form, taken from the local
        ' clock.
        newrow0("GreatTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")
        newrow0("ReportTypeName") = Page_TypeSet.the_reporttype_name
        newrow0("LicenseNumber") = MainModule.LicenseNumber

        ' Inserting at the selected SequenceNumber puts the copy right after the selected row only
        ' when sequence numbers start at 1 and follow row order; for SequenceNumber 3 at index 2
        ' the copy lands at index 3.
        daset_private.Tables(0).Rows.InsertAt(newrow0, Int32.Parse(Me.DataGrid_private.SelectedItem("SequenceNumber").ToString()))

        ' Items after the copy are shifted by one so their numbers follow the copy's: rows
        ' formerly numbered 4 and 5 become 5 and 6. The start is read from the selected row, whose
        ' own number is unchanged. This relies on the grid's Items reflecting the table in the
        ' same order right after the insert.
        For i As Integer = Int32.Parse(Me.DataGrid_private.SelectedItem("SequenceNumber").ToString()) + 1 To Me.DataGrid_private.Items.Count - 1
            drview = Me.DataGrid_private.Items(i)
            ' BeginEdit and EndEdit commit each renumbering as a separate edit on the row view.
            drview.BeginEdit()
            drview("SequenceNumber") = (Integer.Parse(drview("SequenceNumber").ToString()) + 1).ToString
            drview.EndEdit()
        Next
    End Sub

    ''' <summary>
    ''' Same copy-and-renumber step for the public grid and daset_public; here the copy keeps the
    ''' source's GroupID and no ReportTypeName is set.
    ''' </summary>
    Private Sub View_PP22(sender As Object, e As RoutedEventArgs)
        Me.DataGrid_public.SelectedIndex = Me.DataGrid_public.SelectedIndex
        If Me.DataGrid_public.SelectedIndex = -1 Then
            Me.DataGrid_public.SelectedIndex = Me.DataGrid_public.Items.Count - 1
        Else
            Me.DataGrid_public.SelectedIndex = Me.DataGrid_public.SelectedIndex
        End If
        If Not TypeOf Me.DataGrid_public.SelectedItem Is DataRowView Then Exit Sub
        Dim newrow0 As System.Data.DataRow = daset_public.Tables(0).NewRow()
        Dim drview As DataRowView = Nothing
        newrow0("SequenceNumber") = (Integer.Parse(Me.DataGrid_public.SelectedItem("SequenceNumber").ToString()) + 1).ToString

        newrow0("ItemCategory2") = Me.DataGrid_public.SelectedItem("ItemCategory2").ToString()
        newrow0("TestItem") = Me.DataGrid_public.SelectedItem("TestItem").ToString()
        newrow0("TestStandard") = Me.DataGrid_public.SelectedItem("TestStandard").ToString()
        newrow0("MeasureValue") = Me.DataGrid_public.SelectedItem("MeasureValue").ToString()
        newrow0("TestItemUnit") = Me.DataGrid_public.SelectedItem("TestItemUnit").ToString()

        If Not IsDBNull(Me.DataGrid_public.SelectedItem("ChargeTag")) Then
            newrow0("ChargeTag") = Me.DataGrid_public.SelectedItem("ChargeTag").ToString()
        Else
            newrow0("ChargeTag") = "0"
        End If
        newrow0("ChargeItem") = Me.DataGrid_public.SelectedItem("ChargeItem").ToString()
        newrow0("ChargeUnit") = Me.DataGrid_public.SelectedItem("ChargeUnit").ToString()
        If Not IsDBNull(Me.DataGrid_public.SelectedItem("IsCalculatedHeight")) Then
            newrow0("IsCalculatedHeight") = Me.DataGrid_public.SelectedItem("IsCalculatedHeight").ToString()
        Else
            newrow0("IsCalculatedHeight") = "0"
        End If

        newrow0("TestItemHeight") = Me.DataGrid_public.SelectedItem("TestItemHeight").ToString()

        If Not IsDBNull(Me.DataGrid_public.SelectedItem("IsCalculatedEnvironment")) Then
            newrow0("IsCalculatedEnvironment") = Me.DataGrid_public.SelectedItem("IsCalculatedEnvironment").ToString()
        Else
            newrow0("IsCalculatedEnvironment") = "0"
        End If

        If Not IsDBNull(Me.DataGrid_public.SelectedItem("ItemEnvironment")) Then
            newrow0("ItemEnvironment") = (Integer.Parse(Me.DataGrid_public.SelectedItem("ItemEnvironment"))).ToString
        Else
            newrow0("ItemEnvironment") = "0"
        End If

        If Not IsDBNull(Me.DataGrid_public.SelectedItem("ChargeStandard")) Then
            newrow0("ChargeStandard") = Me.DataGrid_public.SelectedItem("ChargeStandard").ToString()
        Else
            newrow0("ChargeStandard") = "0"
        End If

        If Not IsDBNull(Me.DataGrid_public.SelectedItem("ChargeStandardID")) Then
            newrow0("ChargeStandardID") = Me.DataGrid_public.SelectedItem("ChargeStandardID").ToString()
        Else
            newrow0("ChargeStandardID") = "0"
        End If

        If Not IsDBNull(Me.DataGrid_public.SelectedItem("ChargeUnitPrice")) Then
            newrow0("ChargeUnitPrice") = Me.DataGrid_public.SelectedItem("ChargeUnitPrice").ToString()
        Else
            newrow0("ChargeUnitPrice") = "0"
        End If

        newrow0("TestItemID") = Guid.NewGuid().ToString()
        newrow0("TemplateTag") = "0"
        ' GroupID is copied, so the new row stays in the same group as the row it was made from.
        newrow0("GroupID") = Me.DataGrid_public.SelectedItem("GroupID").ToString()
        newrow0("ReportTypeID") = Page_TypeSet.the_reporttype_id
        newrow0("GreatTime") = Format(Now, "yyyy-MM-dd HH:mm:ss")
        newrow0("LicenseNumber") = MainModule.LicenseNumber

        ' Same placement rule as the private handler: the insert index is the selected
        ' SequenceNumber, which puts the copy after the selected row when numbering starts at 1
        ' and follows row order.
        daset_public.Tables(0).Rows.InsertAt(newrow0, Int32.Parse(Me.DataGrid_public.SelectedItem("SequenceNumber").ToString()))

        For i As Integer = Int32.Parse(Me.DataGrid_public.SelectedItem("SequenceNumber").ToString()) + 1 To Me.DataGrid_public.Items.Count - 1
            drview = Me.DataGrid_public.Items(i)
            drview.BeginEdit()
            drview("SequenceNumber") = (Integer.Parse(drview("SequenceNumber").ToString()) + 1).ToString
            drview.EndEdit()
        Next
    End Sub

    ''' <summary>
    ''' Copies the private grid's current selection into the FLDQJC_TestItem table at index item_n,
    ''' with SequenceNumber item_n + 1. No selection check is made, so a DataRowView must already be
    ''' selected. GroupID, report type, time and license number are left unset.
    ''' </summary>
    Private Sub View_PPN(item_n As Integer)
        Dim newrow0 As System.Data.DataRow = daset_private.Tables("FLDQJC_TestItem").NewRow() '创建一个新行
        Dim drview As DataRowView = Nothing
        ' The caller supplies the position: item_n 3 inserts at index 3 numbered 4, matching
        ' View_PP when item_n equals the selected SequenceNumber.
        newrow0("SequenceNumber") = (item_n + 1).ToString

        newrow0("ItemCategory2") = DataGrid_private.SelectedItem("ItemCategory2").ToString()
        newrow0("TestItem") = DataGrid_private.SelectedItem("TestItem").ToString()
        newrow0("TestStandard") = DataGrid_private.SelectedItem("TestStandard").ToString()
        newrow0("MeasureValue") = DataGrid_private.SelectedItem("MeasureValue").ToString()
        newrow0("TestItemUnit") = DataGrid_private.SelectedItem("TestItemUnit").ToString()

        If Not IsDBNull(DataGrid_private.SelectedItem("ChargeTag")) Then
            newrow0("ChargeTag") = DataGrid_private.SelectedItem("ChargeTag").ToString()
        Else
            newrow0("ChargeTag") = "0"
        End If
        newrow0("ChargeItem") = DataGrid_private.SelectedItem("ChargeItem").ToString()
        newrow0("ChargeUnit") = DataGrid_private.SelectedItem("ChargeUnit").ToString()
        If Not IsDBNull(DataGrid_private.SelectedItem("IsCalculatedHeight")) Then
            newrow0("IsCalculatedHeight") = DataGrid_private.SelectedItem("IsCalculatedHeight").ToString()
        Else
            newrow0("IsCalculatedHeight") = "0"
        End If

        newrow0("TestItemHeight") = DataGrid_private.SelectedItem("TestItemHeight").ToString()

        If Not IsDBNull(DataGrid_private.SelectedItem("IsCalculatedEnvironment")) Then
            newrow0("IsCalculatedEnvironment") = DataGrid_private.SelectedItem("IsCalculatedEnvironment").ToString()
        Else
            newrow0("IsCalculatedEnvironment") = "0"
        End If

        If Not IsDBNull(DataGrid_private.SelectedItem("ItemEnvironment")) Then
            newrow0("ItemEnvironment") = (Integer.Parse(DataGrid_private.SelectedItem("ItemEnvironment"))).ToString
        Else
            newrow0("ItemEnvironment") = "0"
        End If

        If Not IsDBNull(DataGrid_private.SelectedItem("ChargeStandard")) Then
            newrow0("ChargeStandard") = DataGrid_private.SelectedItem("ChargeStandard").ToString()
        Else
            newrow0("ChargeStandard") = "0"
        End If

        If Not IsDBNull(DataGrid_private.SelectedItem("ChargeStandardID")) Then
            newrow0("ChargeStandardID") = DataGrid_private.SelectedItem("ChargeStandardID").ToString()
        Else
            newrow0("ChargeStandardID") = "0"
        End If

        If Not IsDBNull(DataGrid_private.SelectedItem("ChargeUnitPrice")) Then
            newrow0("ChargeUnitPrice") = DataGrid_private.SelectedItem("ChargeUnitPrice").ToString()
        Else
            newrow0("ChargeUnitPrice") = "0"
        End If

        newrow0("TestItemID") = Guid.NewGuid().ToString()
        newrow0("TemplateTag") = "0"
        daset_private.Tables("FLDQJC_TestItem").Rows.InsertAt(newrow0, item_n) '在新行插入数据

        ' Renumbers grid items from item_n + 1 onward, which are the rows that now sit below the
        ' inserted copy.
        For i As Integer = item_n + 1 To DataGrid_private.Items.Count - 1
            drview = Me.DataGrid_private.Items(i)
            drview.BeginEdit()
            drview("SequenceNumber") = (Integer.Parse(drview("SequenceNumber").ToString()) + 1).ToString
            drview.EndEdit()
        Next
    End Sub


End Class
