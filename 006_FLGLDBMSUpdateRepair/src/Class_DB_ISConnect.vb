' Checks whether the SQL Server named in the stored connection string can be reached.
' ISServerConnect takes the host and port from the string and passes them to TestConnection, which
' tries a TCP connect for at most 500 ms. IsDBConnect opens and closes a real SqlConnection, so it
' also fails on a wrong login or database name.
Imports System.Data.SqlClient   'SQL
Imports System.Net.NetworkInformation
Imports System.Net.Sockets
Public Class Class_DB_ISConnect
    '检测端口连接是否正常
    Dim SQLConnString As String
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
    '检测端口是否开启(即服务器可连接）
    Public Function ISServerConnect() As Boolean
        Try
            ' Only the text after the first '=' in the first ';' segment is used; "Data
            ' Source=srv,1500;..." gives host "srv" and port "1500", and with no comma the port is
            ' the default 1433.
            Dim SqlConnectionArry1() As String = SQLConnString.Split(";")
            Dim SqlConnectionArry2() As String = SqlConnectionArry1(0).Split("=")
            Dim SqlConnectionServer As String = SqlConnectionArry2(1)
            Dim SqlConnectionArry3() As String = SqlConnectionArry2(1).Split(",")
            Dim ConnectPort As String
            ConnectPort = Nothing
            If UBound(SqlConnectionArry3) = 0 Then
                ConnectPort = "1433"
            Else
                ConnectPort = SqlConnectionArry3(1)
                SqlConnectionServer = SqlConnectionArry3(0)
            End If
            ' The port string is converted to a number for this comparison; a non-numeric port
            ' throws and the Catch returns False.
            If ConnectPort >= 65535 Then
                Return False
            End If
            If TestConnection(SqlConnectionServer, ConnectPort, 500) Then
                Return True
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function
    '检测数据库是否可连接
    Public Function IsDBConnect() As Boolean
        Dim ConnectFlag As Boolean = True
        Try
            Dim sqlCon As New SqlConnection(SQLConnString)
            sqlCon.Open()
            sqlCon.Close()
            ConnectFlag = True
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            ConnectFlag = False
        End Try
        Return ConnectFlag
    End Function

    Public Function TestConnection(host As String, port As Integer, millisecondsTimeout As Integer) As Boolean
        Dim client As New TcpClient()
        Try
            Dim asyncResult As IAsyncResult = client.BeginConnect(host, port, Nothing, Nothing)
            asyncResult.AsyncWaitHandle.WaitOne(millisecondsTimeout)
            ' Connected is True only if the connect finished within the timeout; the Close in
            ' Finally drops an attempt still pending.
            Return client.Connected
        Catch ex As Exception
            Throw ex
        Finally
            client.Close()
        End Try
    End Function
End Class
