' Runs SQL text against SQL Server (ExecuteSQL) or an OLE DB source (ExecuteAccess), using the
' connection string given to the constructor. Both methods follow the same steps. The first word
' decides the path: a non-query returns Nothing with the affected-row count, and anything else is
' filled into a DataSet that is returned with the row count of its first table. Results come back
' through the ByRef msgString and intNo. Provider errors become message text instead of
' exceptions, while other exceptions propagate.
Imports System.Data.SqlClient   'SQL
Imports System.Data.SqlTypes
Imports System.Data.OleDb
Imports System.Data
Public Class Class_DataOpt
    Protected Const ConnectionErrorMessage As String = "请确定SQL服务器连接是否正常及数据库名称是否正确！"
    Private SQLConnString As String
    '连接字符串保存至全局变量 
    Public Property SqlConnectionString() As String
        Get
            Return SQLConnString
        End Get
        Set(ByVal Value As String)
            SQLConnString = Value
        End Set
    End Property
    '数据库连接 
    Public Sub New(ByVal connString As String)
        SqlConnectionString = connString
    End Sub
    '运行参数传递的SQL语句并返回数据集,msgString返回运行结果，intNo对于查询操作时返回行数，其他操作时对行数。
    Public Function ExecuteSQL(ByVal strSQL As String, ByRef msgString As String, ByRef intNo As Short) As DataSet
        Dim sqlCon As SqlConnection         'SQLServer连接 
        Dim sqlCmd As SqlCommand            '非查询操作以及DataReader查询语句 
        Dim sqlDa As SqlDataAdapter         '用于填充DataSet的 
        Dim sqlDs As DataSet                '保存查询获得的数据 
        sqlCon = Nothing
        sqlCmd = Nothing
        sqlDa = Nothing
        sqlDs = Nothing
        Try
            sqlCon = New SqlConnection(SQLConnString)
            '向SQLServer数据库引擎发送命令，对于不返回数据的sql语句调用ExecuteNoQuery，否则用DataReader或 
            'DataAdapter填充数据集对象。 
            Dim strArray As String()
            strArray = Split(strSQL, " ")
            '判断是否是sql查询语句
            If InStr("INSERT,DELETE,UPDATE", UCase(strArray(0))) Then
                sqlCmd = New SqlCommand(strSQL, sqlCon)
                ' Only this branch opens the connection itself; the adapter's Fill below opens and
                ' closes the connection when it finds it closed.
                sqlCon.Open()
                ' The Integer count is narrowed to Short, so more than 32767 affected rows raises
                ' an OverflowException, which the SqlException handler does not catch.
                intNo = sqlCmd.ExecuteNonQuery 
                msgString = "执行成功！"
                Return Nothing
            Else
                sqlCmd = New SqlCommand(strSQL, sqlCon)
                sqlDa = New SqlDataAdapter(sqlCmd)
                sqlDs = New DataSet
                msgString = "执行成功！"
                ' The success text is set before Fill, so a SqlException raised here replaces it
                ' with the error text.
                sqlDa.Fill(sqlDs)
                ' A statement that yields no result set leaves Tables empty and reports a count of zero.
                If sqlDs.Tables.Count > 0 Then
                    ' Math.Min caps the count before CShort, so a table of 40000 rows reports
                    ' 32767 instead of overflowing.
                    intNo = CShort(Math.Min(sqlDs.Tables(0).Rows.Count, Int16.MaxValue))
                Else
                    intNo = 0
                End If
                Return sqlDs                 'sql查询语句，返回数据集 
            End If
           
        Catch sqlH As SqlException
            ' Only provider errors reach this handler; msgString gets the full exception text and
            ' intNo keeps whatever value the caller passed in.
            msgString = sqlH.ToString()
            Return Nothing
        Finally
            ' Runs on success and on failure, so the connection is closed whichever branch
            ' returned.
            If Not (sqlCon Is Nothing) Then
                sqlCon.Close()
            End If
            If Not (sqlCmd Is Nothing) Then
                sqlCmd.Dispose()
            End If
            If Not (sqlDa Is Nothing) Then
                sqlDa.Dispose()
            End If
            If Not (sqlDs Is Nothing) Then
                sqlDs.Dispose()
            End If
        End Try
    End Function
    '运行参数"ExecuteSQL"方法
    '传递的SQL语句并返回数据集,msgString返回运行结果，intNo对于查询操作时返回行数，其他操作时对行数
    Public Function ExecuteAccess(ByVal strSQL As String, ByRef msgString As String, ByRef intNo As Short) As DataSet
        Dim sqlCon As OleDbConnection         'OleDb连接 
        Dim sqlCmd As OleDbCommand            '非查询操作以及DataReader查询语句 
        Dim sqlDa As OleDbDataAdapter         '用于填充DataSet的 
        Dim sqlDs As DataSet                '保存查询获得的数据 
        sqlCon = Nothing
        sqlCmd = Nothing
        sqlDa = Nothing
        sqlDs = Nothing
        Try
            sqlCon = New OleDbConnection(SQLConnString)
            '向数据库引擎发送命令，对于不返回数据的sql语句调用ExecuteNoQuery，否则用DataReader或 
            'DataAdapter填充数据集对象。 
            Dim strArray As String()
            strArray = Split(strSQL, " ")
            '判断是否是sql查询语句
            If InStr("INSERT,DELETE,UPDATE", UCase(strArray(0))) Then
                sqlCmd = New OleDbCommand(strSQL, sqlCon)
                sqlCon.Open()
                intNo = sqlCmd.ExecuteNonQuery
                msgString = "执行成功！"
                Return Nothing
            Else
                sqlCmd = New OleDbCommand(strSQL, sqlCon)
                sqlDa = New OleDbDataAdapter(sqlCmd)
                sqlDs = New DataSet
                msgString = "执行成功！"
                sqlDa.Fill(sqlDs)
                If sqlDs.Tables.Count > 0 Then
                    intNo = CShort(Math.Min(sqlDs.Tables(0).Rows.Count, Int16.MaxValue))
                Else
                    intNo = 0
                End If
                Return sqlDs                 'sql查询语句，返回数据集 
            End If

        Catch sqlH As OleDbException
            msgString = sqlH.ToString()
            Return Nothing
        Finally
            If Not (sqlCon Is Nothing) Then
                sqlCon.Close()
            End If
            If Not (sqlCmd Is Nothing) Then
                sqlCmd.Dispose()
            End If
            If Not (sqlDa Is Nothing) Then
                sqlDa.Dispose()
            End If
            If Not (sqlDs Is Nothing) Then
                sqlDs.Dispose()
            End If
        End Try
    End Function
End Class
