' Runs raw SQL text against SQL Server (ExecuteSQL) or an OLE DB source (ExecuteAccess), with the
' same steps in both. The first space-separated word picks the path. INSERT, DELETE or UPDATE runs
' as a non-query, returns Nothing and puts the affected count in intNo. Anything else is filled
' into a DataSet, and the first table's row count goes to intNo. Status text comes back through
' msgString, and a provider exception yields Nothing with the exception text.
Imports System.Data.SqlClient

Public Class Class_DataOpt
    Protected Const ConnectionErrorMessage As String = "请确定SQL服务器连接是否正常及数据库名称是否正确！"
    Public Property SqlConnectionString() As String
    Get
    Return SQLConnString
End Get
Set(ByVal value As String)
Me.SQLConnString = value
End Set
End Property

Private SQLConnString As String
Public Sub New(ByVal connString As String)
Me.SqlConnectionString = connString
End Sub

Public Function ExecuteSQL(ByVal strSQL As String, ByRef msgString As String, ByRef intNo As Short) As DataSet
Dim myConnection As SqlConnection = Nothing
Dim myCommand As SqlCommand = Nothing
Dim myAdapter As SqlDataAdapter = Nothing
Dim myDataset As DataSet = Nothing
Dim arrStr As String()

Try
myConnection = New SqlConnection(SQLConnString)
arrStr = Split(strSQL, " ")

' InStr is a substring test, made case-insensitive by UCase: "update" becomes "UPDATE", is found
' at position 15, and any nonzero result counts as True.
If InStr("INSERT,DELETE,UPDATE", UCase(arrStr(0))) Then
myCommand = New SqlCommand(strSQL, myConnection)
myConnection.Open()
' The Integer count is narrowed to Short, and a count above 32767 raises an overflow that the
' SqlException handler does not catch.
intNo = myCommand.ExecuteNonQuery()
msgString = "执行成功！"
Return Nothing
Else
myCommand = New SqlCommand(strSQL, myConnection)
myAdapter = New SqlDataAdapter(myCommand)
myDataset = New DataSet()
' The message is set before Fill, so a failing Fill leaves the exception text from the Catch in
' msgString instead.
msgString = "执行成功！"
myAdapter.Fill(myDataset)
' A statement that returns no result set reports a count of zero.
If myDataset.Tables.Count > 0 Then
' For example, 40000 rows report 32767.
intNo = CShort(Math.Min(myDataset.Tables(0).Rows.Count, Int16.MaxValue))
Else
intNo = 0
End If
Return myDataset
End If
Catch ex As SqlException

msgString = ex.ToString()
Return Nothing
Finally
If Not myConnection Is Nothing Then
myConnection.Close()
End If
If Not myCommand Is Nothing Then
myCommand.Dispose()
End If
If Not myAdapter Is Nothing Then
myAdapter.Dispose()
End If
' Finally runs after the return value is chosen, so the DataSet being returned is the same one
' disposed here.
If Not myDataset Is Nothing Then
myDataset.Dispose()
End If
End Try

End Function

''' <summary>
''' Repeats ExecuteSQL through OleDb types, so the stored connection string must be in OLE DB form
''' when this method is used.
''' </summary>
Public Function ExecuteAccess(ByVal strSQL As String, ByRef msgString As String, ByRef intNo As Short) As DataSet
Dim myConnection As OleDb.OleDbConnection = Nothing
Dim myCommand As OleDb.OleDbCommand = Nothing
Dim myAdapter As OleDb.OleDbDataAdapter = Nothing
Dim myDataset As DataSet = Nothing
Dim arrStr As String()

Try
myConnection = New OleDb.OleDbConnection(SQLConnString)
arrStr = Split(strSQL, " ")

If InStr("INSERT,DELETE,UPDATE", UCase(arrStr(0))) Then
myCommand = New OleDb.OleDbCommand(strSQL, myConnection)
myConnection.Open()
intNo = myCommand.ExecuteNonQuery()
msgString = "执行成功！"
Return Nothing
Else
myCommand = New OleDb.OleDbCommand(strSQL, myConnection)
myAdapter = New OleDb.OleDbDataAdapter(myCommand)
myDataset = New DataSet()
msgString = "执行成功！"
myAdapter.Fill(myDataset)
If myDataset.Tables.Count > 0 Then
intNo = CShort(Math.Min(myDataset.Tables(0).Rows.Count, Int16.MaxValue))
Else
intNo = 0
End If
Return myDataset
End If
Catch ex As OleDb.OleDbException

' Only OleDbException is handled; other exception types reach the caller.
msgString = ex.ToString()
Return Nothing
Finally
If Not myConnection Is Nothing Then
myConnection.Close()
End If
If Not myCommand Is Nothing Then
myCommand.Dispose()
End If
If Not myAdapter Is Nothing Then
myAdapter.Dispose()
End If
If Not myDataset Is Nothing Then
myDataset.Dispose()
End If
End Try

End Function
End Class
