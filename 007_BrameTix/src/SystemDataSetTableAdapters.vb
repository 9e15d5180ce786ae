Imports System.Data
Imports System.Data.OleDb

Namespace SystemDataSetTableAdapters

    ''' <summary>
    ''' Reads and writes one table of the configuration database database\SystemDB.mdb (Access,
    ''' through OleDb) for the typed SystemDataSet: Fill loads the rows, Update writes the changed
    ''' rows back with commands built from the table's own SELECT.
    ''' </summary>
    Public MustInherit Class SystemDBTableAdapter
        Private ReadOnly TableName As String

        Protected Sub New(ByVal tableName As String)
            Me.TableName = tableName
        End Sub

        Public Property Connection As OleDbConnection = New OleDbConnection(ConntionString_Access)

        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Return NewAdapter().Fill(dataTable)
        End Function

        Public Function Update(ByVal dataTable As DataTable) As Integer
            Return NewAdapter().Update(dataTable)
        End Function

        Private Function NewAdapter() As OleDbDataAdapter
            Dim adapter As New OleDbDataAdapter("SELECT * FROM [" & TableName & "]", Connection)
            Dim builder As New OleDbCommandBuilder(adapter)
            builder.QuotePrefix = "["
            builder.QuoteSuffix = "]"
            Return adapter
        End Function
    End Class

    ''' <summary> 本地数据库连接设置表 db_connect </summary>
    Public Class db_connectTableAdapter
        Inherits SystemDBTableAdapter
        Public Sub New()
            MyBase.New("db_connect")
        End Sub
    End Class

    ''' <summary> 远程服务器连接设置表 server_db </summary>
    Public Class server_dbTableAdapter
        Inherits SystemDBTableAdapter
        Public Sub New()
            MyBase.New("server_db")
        End Sub
    End Class

End Namespace
