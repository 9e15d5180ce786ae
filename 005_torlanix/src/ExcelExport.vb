Imports C1.WPF.Excel
Imports C1.WPF.FlexGrid

Namespace ExcelExport
    ''' <summary>
    ''' Copies what a grid shows into a worksheet: the column headers in the first row, then one row
    ''' per grid item, each cell the value of that column's field.
    ''' </summary>
    Public Class ExcelFilter
        Public Shared Sub Save(ByVal grid As C1FlexGrid, ByVal sheet As XLSheet)
            For c As Integer = 0 To grid.Columns.Count - 1
                sheet(0, c).Value = grid.Columns(c).Header
            Next
            Dim r As Integer = 1
            For Each item As Object In grid.Items
                If TypeOf item Is DataRowView Then
                    For c As Integer = 0 To grid.Columns.Count - 1
                        Dim field As String = grid.Columns(c).SortMemberPath
                        If Not String.IsNullOrEmpty(field) AndAlso CType(item, DataRowView).Row.Table.Columns.Contains(field) Then
                            sheet(r, c).Value = CType(item, DataRowView)(field)
                        End If
                    Next
                    r += 1
                End If
            Next
        End Sub
    End Class
End Namespace
