' Wraps a SQL Server Compact connection string and runs one SQL statement per call against it,
' opening and closing a fresh SqlCeConnection each time. ExecuteSQL picks its path from the
' statement's first word. INSERT, DELETE and UPDATE run as non-queries and return Nothing.
' Anything else is filled into a DataSet, and the row count of its first table is reported.
' Outcome text goes back through the ByRef message argument rather than an exception for SQL
' Compact errors.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Security.Cryptography
Imports System.Printing
Imports System.Management
Imports Microsoft.VisualBasic
Imports System.IO.IsolatedStorage
Imports System.Windows.Threading
Imports System.Data.SqlServerCe
Public Class Local_Class_DataOpt
    ''' <summary>
    ''' 连接GIS数据库的地址
    ''' </summary>
    ''' <remarks></remarks>
    Private SQLConnString As String
    ''' <summary>
    ''' 连接GIS数据库的地址
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SqlConnectionString() As String
        Get
            Return SQLConnString
        End Get
        Set(ByVal value As String)
            SQLConnString = value
        End Set
    End Property
    ''' <summary>
    ''' 建立数据库连接
    ''' </summary>
    ''' <param name="connString"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal connString As String)
        SqlConnectionString = connString
    End Sub
    ''' <summary>
    ''' 执行SQL数据查询
    ''' </summary>
    ''' <param name="strSQL">查询SQL</param>
    ''' <param name="msgString">返回消息</param>
    ''' <returns>返回查询结果集</returns>
    ''' <remarks></remarks>
    Public Function ExecuteSQL(ByVal strSQL As String, ByRef msgString As String, ByRef ReturnRecords As Integer) As DataSet
        Dim cn As New System.Data.SqlServerCe.SqlCeConnection
        Dim mycmd As SqlClient.SqlCommand
        Dim mycomd_ce As System.Data.SqlServerCe.SqlCeCommand
        Dim mydt As DataTable
        Dim myds As DataSet
        mycmd = New SqlClient.SqlCommand
        '实例化连接
        mydt = New DataTable
        myds = New DataSet
        mycomd_ce = Nothing
        Dim adapter As System.Data.SqlServerCe.SqlCeDataAdapter = Nothing

        Try
            ' Every call opens its own connection from the stored string, and the Finally block
            ' closes it, so no connection stays open between calls.
            cn = New System.Data.SqlServerCe.SqlCeConnection(SqlConnectionString)
            cn.Open()
            '实例化SQL语句
            adapter = New System.Data.SqlServerCe.SqlCeDataAdapter

            Dim sArray As String() = Split(strSQL, " ")
            '若是执行插入、删除、更新操作采用SqlCeCommand
            If InStr("INSERT,DELETE,UPDATE", UCase(sArray(0))) Then
                mycomd_ce = New System.Data.SqlServerCe.SqlCeCommand(strSQL, cn)
                mycomd_ce.ExecuteNonQuery()

                msgString = "执行成功！"
                Return Nothing
            Else
                mycomd_ce = cn.CreateCommand
                mycomd_ce.CommandText = strSQL
                adapter.SelectCommand = mycomd_ce
                adapter.Fill(myds)
                ' Only the first table is counted; on the non-query path ReturnRecords is left as
                ' the caller passed it.
                ReturnRecords = myds.Tables(0).Rows.Count

                If ReturnRecords >= 0 Then
                    msgString = "执行成功！"
                Else
                    msgString = "执行失败！"
                End If
                Return myds
            End If
        Catch e As SqlCeException
            msgString = e.ToString()
            ReturnRecords = -1
            msgString = "执行失败！" & msgString
            Return Nothing
        Finally
            ' This cleanup runs on every path, including the early Return in the non-query branch.
            If Not adapter Is Nothing Then
                adapter.Dispose()
            End If
            If Not mycomd_ce Is Nothing Then
                mycomd_ce.Dispose()
            End If
            If Not cn Is Nothing Then

                cn.Close()
            End If
            If Not myds Is Nothing Then
                myds.Dispose()
            End If
        End Try
    End Function
End Class
