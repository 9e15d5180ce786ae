' The typed DataSet its table adapter (LNFLGL_DB_210501DataSetTableAdapters) fills:
' only the View_SJSH_tblCommment table it names; the adapter's fill creates the columns.
Partial Public Class LNFLGL_DB_210501DataSet
    Inherits Global.System.Data.DataSet

    Public Sub New()
        DataSetName = "LNFLGL_DB_210501DataSet"
        Tables.Add(New View_SJSH_tblCommmentDataTable())
    End Sub

    Public Class View_SJSH_tblCommmentDataTable
        Inherits Global.System.Data.DataTable

        Public Sub New()
            TableName = "View_SJSH_tblCommment"
        End Sub
    End Class
End Class
