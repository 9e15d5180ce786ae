' Runs SQL text against SQL Server, or against an Access database through OLE DB. Each statement
' is sorted by its first word: a non-query reports affected rows, and a query returns a filled
' DataSet. Results come back through ByRef arguments: msgString holds a success text or the full
' exception text, and ReturnRecords holds the count, or -1 on a caught database error. ExecuteSQL,
' ExecuteImgSQL and ExecuteAccess each open and close their own connection per call. _Begin,
' Province_ExecuteSQL and _End instead share one connection held in fields and must be called in
' that order.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Drawing
Imports System.Management
Imports System.IO
Imports System.Net.Sockets

Public Class Class_DataOpt
    Protected Const ConnectionErrorMessage As String = "请确定SQL服务器连接是否正常及数据库名称是否正确！"
    Dim SQLConnString As String     'SQL Server数据库连接字符串
    ''' <summary>
    ''' Token buffer used only by Province_ExecuteSQL; the other methods split into their own local
    ''' arrays.
    ''' </summary>
    Dim sTokens() As String         'SQL 语句

    ''' <summary>
    ''' These fields serve the _Begin/Province_ExecuteSQL/_End sequence; ExecuteSQL, ExecuteImgSQL
    ''' and ExecuteAccess declare locals of the same names that shadow them.
    ''' </summary>
    Dim dbConnection As SqlConnection = Nothing     '连接局部变量
    Dim cmd As SqlCommand = Nothing, _              'SQL语句执行命令集局部变量
        da As SqlDataAdapter = Nothing, _           '数据适配器局部变量
        daSet As DataSet = Nothing                  '数据集局部变量

    Public Property SqlConnectionString() As String
        Get
            Return SQLConnString

        End Get

        Set(ByVal value As String)             '数据库连接字符串属性
            SQLConnString = value
        End Set

    End Property

    Public Sub New(ByVal connString As String)  '新建一个连接连接
        SqlConnectionString = connString
    End Sub

    Public Function ExecuteSQL(ByVal strSQL As String, ByRef msgString As String, ByRef ReturnRecords As Integer) _
         As DataSet
        'SQL语句执行函数
        '出错时msgString变量为所发生的错误信息,
        'strSQL为SQL语句，若该语句为动作语句（Update、Delete、Insert）等，ReturnRecords为所影响的记录数；
        '若为查询语句(Select)，返回查询到的数据集

        Dim dbConnection As SqlConnection = Nothing         '连接局部变量
        Dim cmd As SqlCommand = Nothing, _                  'SQL语句执行命令集局部变量
            da As SqlDataAdapter = Nothing, _               '数据适配器局部变量
            daSet As DataSet = Nothing                      '数据集局部变量
        Try
            '新建一个与数据库的连接
            dbConnection = New SqlConnection(SQLConnString)
            '以空格分隔SQL语句，将SQL语句的第一个关键字放到第一个数组变量中，
            '语句中其它的参数依次放在下标所加一的数组变量中
            Dim sTokens() As String
            ' Only the text before the first space decides the branch. "update T set a=1" gives
            ' "UPDATE", which InStr finds in the list, so it runs as a non-query; "select * from
            ' T" is not found and goes through the adapter.
            sTokens = Split(strSQL, " ")
            'UCase-将字符串转为大写,根据SQL语句中的第一个关键字判断是否为动作语句还是查询语句
            If (InStr("INSERT,DELETE,UPDATE", UCase(sTokens(0))) <> 0) Then
                '若为动作语句
                cmd = New SqlCommand(strSQL, dbConnection)      '将SQL语句给command对象
                ' The non-query path opens the connection itself; the query path leaves it closed
                ' because Fill opens and closes a closed connection on its own.
                dbConnection.Open()                             '打开连接
                ReturnRecords = cmd.ExecuteNonQuery()           '执行该语句，返回所影响的记录数
                msgString = "执行成功！"
                Return Nothing                                  '因为为动作语句，所以不返回数据集
            Else
                cmd = New SqlCommand(strSQL, dbConnection)      '将SQL语句给command对象
                da = New SqlDataAdapter(cmd)                    '新建一个数据适配器来执行command对象所携带的语句

                daSet = New DataSet                             '新建一个数据集，用来存放返回的记录
                msgString = "执行成功！"
                da.Fill(daSet)                                  '将数据适配器所返回的记录填充到数据集中
                ' Only rows of the first result table are counted; no result set counts zero.
                ReturnRecords = If(daSet.Tables.Count > 0, daSet.Tables(0).Rows.Count, 0)      '返回所影响的记录数
                Return daSet                                    '返回查询到的数据集
            End If
        Catch sqlExcept As SqlException
            msgString = sqlExcept.ToString()
            ReturnRecords = -1
            Return Nothing
        Finally
            ' Runs on every exit, including the Return statements above, so the connection is
            ' closed whether the call succeeded or failed.
            If Not (dbConnection Is Nothing) Then dbConnection.Close()
            If Not (cmd Is Nothing) Then cmd.Dispose()
            If Not (da Is Nothing) Then da.Dispose()
            If Not (daSet Is Nothing) Then daSet.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Opens the shared connection used by Province_ExecuteSQL. On any exception it passes the
    ''' exception to the caller, so it returns only after Open has succeeded.
    ''' </summary>
    Public Sub _Begin()                     '打开连接
        Try
            dbConnection = New SqlConnection(SQLConnString)
            dbConnection.Open()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Closes the connection opened by _Begin and disposes the command, adapter and DataSet held in
    ''' the fields. Province_ExecuteSQL overwrites those fields on each call, so only the last
    ''' call's objects are disposed here.
    ''' </summary>
    Public Sub _End()                       '关闭连接
        If Not (dbConnection Is Nothing) Then dbConnection.Close()
        If Not (cmd Is Nothing) Then cmd.Dispose()
        If Not (da Is Nothing) Then da.Dispose()
        If Not (daSet Is Nothing) Then daSet.Dispose()
    End Sub

    ''' <summary>
    ''' Same classification and outputs as ExecuteSQL, but it runs on the field connection from
    ''' _Begin and releases nothing per call; the Finally block is empty, so cleanup waits for _End.
    ''' </summary>
    Public Function Province_ExecuteSQL(ByVal strSQL As String, ByRef msgString As String, ByRef ReturnRecords As Integer) _
         As DataSet
        '使用_Begin打开的连接执行SQL语句
        '出错时msgString变量为所发生的错误信息,
        'strSQL为SQL语句，若该语句为动作语句（Update、Delete、Insert）等，ReturnRecords为所影响的记录数；
        '若为查询语句(Select)，返回查询到的数据集

        Try
            '以空格分隔SQL语句，将SQL语句的第一个关键字放到第一个数组变量中，
            '语句中其它的参数依次放在下标所加一的数组变量中
            sTokens = Split(strSQL, " ")
            'UCase-将字符串转为大写,根据SQL语句中的第一个关键字判断是否为动作语句还是查询语句
            If (InStr("INSERT,DELETE,UPDATE", UCase(sTokens(0))) <> 0) Then
                '若为动作语句
                cmd = New SqlCommand(strSQL, dbConnection)      '将SQL语句给command对象
                ' There is no Open here, so this path needs the connection already opened by
                ' _Begin. Otherwise ExecuteNonQuery throws an exception that is not a
                ' SqlException, and it passes to the caller.
                ReturnRecords = cmd.ExecuteNonQuery()           '执行该语句，返回所影响的记录数
                msgString = "执行成功！"
                Return Nothing                                  '因为为动作语句，所以不返回数据集
            Else
                cmd = New SqlCommand(strSQL, dbConnection)      '将SQL语句给command对象
                da = New SqlDataAdapter(cmd)                    '新建一个数据适配器来执行command对象所携带的语句
                daSet = New DataSet                             '新建一个数据集，用来存放返回的记录
                msgString = "执行成功！"
                da.Fill(daSet)                                  '将数据适配器所返回的记录填充到数据集中
                ReturnRecords = If(daSet.Tables.Count > 0, daSet.Tables(0).Rows.Count, 0)      '返回所影响的记录数
                Return daSet                                    '返回查询到的数据集
            End If
        Catch sqlExcept As SqlException
            msgString = sqlExcept.ToString()
            ReturnRecords = -1
            Return Nothing
        Finally
        End Try
    End Function

    '统计分析中所调用的SQL语句执行函数，
    Public Function ExecuteImgSQL(ByVal strSQL As String, ByRef imgBitmap As Bitmap, ByRef msgString As String, ByRef ReturnRecords As Int16) _
         As DataSet
        'SQL语句执行函数，将图片作为参数@imgDataT写入数据库
        '出错时msgString变量为所发生的错误信息,
        'ReturnRecords为所影响的记录数

        Dim dbConnection As SqlConnection = Nothing         '连接局部变量
        Dim cmd As SqlCommand = Nothing, _                  'SQL语句执行命令集局部变量
            da As SqlDataAdapter = Nothing, _               '数据适配器局部变量
            daSet As DataSet = Nothing                      '数据集局部变量
        Try
            '新建一个与数据库的连接
            dbConnection = New SqlConnection(SQLConnString)
            Dim imgDataT() As Byte      '统计表格数据
            Dim ms As New IO.MemoryStream()
            ' The bitmap is encoded as JPEG whatever its source format, and the stream is rewound
            ' so Read copies from the first byte.
            imgBitmap.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg)
            ms.Position = 0
            ReDim imgDataT(ms.Length)
            ms.Read(imgDataT, 0, System.Convert.ToInt32(ms.Length))
            ms.Flush()

            '若为动作语句
            cmd = New SqlCommand(strSQL, dbConnection)      '将SQL语句给command对象
            ' The SQL text must refer to @imgDataT; the bytes are bound as an input VarBinary
            ' sized to the stream length, so no image bytes go into the SQL string itself.
            Dim param As SqlParameter = New SqlParameter("@imgDataT", SqlDbType.VarBinary, ms.Length, ParameterDirection.Input, False, 0, 0, "", DataRowVersion.Current, imgDataT)
            cmd.Parameters.Add(param)
            dbConnection.Open()
            ' This method never returns a DataSet: every statement runs as a non-query, and the
            ' adapter and DataSet locals checked in Finally are never created here.
            ReturnRecords = cmd.ExecuteNonQuery()           '执行该语句，返回所影响的记录数
            ms.Close()
            msgString = "执行成功！"
            Return Nothing
        Catch sqlExcept As SqlException
            msgString = sqlExcept.ToString()
            ReturnRecords = -1
            Return Nothing
        Finally
            If Not (dbConnection Is Nothing) Then dbConnection.Close()
            If Not (cmd Is Nothing) Then cmd.Dispose()
            If Not (da Is Nothing) Then da.Dispose()
            If Not (daSet Is Nothing) Then daSet.Dispose()
        End Try
    End Function

    '--------------------------------------
    '描述：ACCESS数据库动作函数
    '参数：strSQL-Access执行的语句
    '返回：查询语句返回数据集，其余情况返回Nothing
    Public Function ExecuteAccess(ByVal strSQL As String, ByRef msgString As String, _
            ByRef ReturnRecords As Int16) As DataSet
        'Access库进行操作函数
        '出错时msgString变量为所发生的错误信息,
        'strSQL为SQL语句，若该语句为动作语句（Update、Delete、Insert）等，ReturnRecords为所影响的记录数；
        '若为查询语句(Select)，返回查询到的数据集

        Dim dbConnection As OleDbConnection = Nothing       '连接局部变量
        Dim cmd As OleDbCommand = Nothing, _                  'SQL语句执行命令集局部变量
            da As OleDbDataAdapter = Nothing, _              '数据适配器局部变量
            daSet As DataSet = Nothing                      '数据集局部变量
        Try
            '新建一个与数据库的连接
            dbConnection = New OleDbConnection(SQLConnString)
            '以空格分隔SQL语句，将SQL语句的第一个关键字放到第一个数组变量中，
            '语句中其它的参数依次放在下标所加一的数组变量中
            Dim sTokens() As String
            sTokens = Split(strSQL, " ")
            'UCase-将字符串转为大写,根据SQL语句中的第一个关键字判断是否为动作语句还是查询语句
            If (InStr("INSERT,DELETE,UPDATE", UCase(sTokens(0))) <> 0) Then
                '若为动作语句
                cmd = New OleDbCommand(strSQL, dbConnection)        '将SQL语句给command对象
                dbConnection.Open()                             '打开连接
                ReturnRecords = cmd.ExecuteNonQuery()           '执行该语句，返回所影响的记录数
                msgString = "执行成功！"
                Return Nothing                                  '因为为动作语句，所以不返回数据集
            Else
                cmd = New OleDbCommand(strSQL, dbConnection)        '将SQL语句给command对象
                da = New OleDbDataAdapter(cmd)                      '新建一个数据适配器来执行command对象所携带的语句
                daSet = New DataSet                             '新建一个数据集，用来存放返回的记录
                msgString = "执行成功！"
                da.Fill(daSet)                                  '将数据适配器所返回的记录填充到数据集中
                ' The count is capped to fit Int16: 40000 rows give 32767, and no result table
                ' gives 0.
                ReturnRecords = If(daSet.Tables.Count > 0, CShort(Math.Min(daSet.Tables(0).Rows.Count, Int16.MaxValue)), 0S)      '返回所影响的记录数
                Return daSet                                    '返回查询到的数据集
            End If
        Catch sqlExcept As OleDbException
            msgString = sqlExcept.ToString()
            ReturnRecords = -1
            Return Nothing
        Finally
            If Not (dbConnection Is Nothing) Then dbConnection.Close()
            If Not (cmd Is Nothing) Then cmd.Dispose()
            If Not (da Is Nothing) Then da.Dispose()
            If Not (daSet Is Nothing) Then daSet.Dispose()
        End Try
    End Function
End Class
