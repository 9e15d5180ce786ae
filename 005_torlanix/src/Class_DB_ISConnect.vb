' Checks whether the SQL Server named in a connection string can be reached, either by a raw TCP
' connect to the host and port taken from the string's first segment, or by opening and closing a
' real connection. ISServerConnect parses the string and calls TestConnection with a 500 ms limit.
' IsDBConnect works on the same stored string by itself. Both report failure as False instead of
' throwing.
Imports System.Net.Sockets

Public Class Class_DB_ISConnect
    Dim SQLConnString As String     'SQL Server数据库连接字符串
    Public Property SqlConnectionString() As String
        Get
            Return SQLConnString

        End Get

        Set(ByVal value As String)             '数据库连接字符串属性
            SQLConnString = value
        End Set

    End Property

    Public Sub New(ByVal connString As String)
        SqlConnectionString = connString
    End Sub

    Public Function ISServerConnect() As Boolean
        '取出数据库连接配置文件数据库连接字符串
        Try
            Dim connStr As String  '数据库连接字符串
            Dim port, ipadress As String

            connStr = SQLConnString

            Dim isProp() As String
            Dim hostPortParts() As String
            port = Nothing

            ' Only the first "key=value" pair is read, so the server must come first. For example,
            ' "Data Source=host,1500;Initial Catalog=db" gives host "host" and port "1500";
            ' without a comma the port defaults to 1433. A segment with no "=" raises an index
            ' error, which is caught as False.
            isProp = connStr.Split(";")
            isProp = isProp(0).Split("=")
            ipadress = isProp(1) '截取服务器IP地址
            hostPortParts = isProp(1).Split(",")
            If UBound(hostPortParts) = 0 Then
                port = "1433" 'IS数据库端口号
            Else
                port = hostPortParts(1) 'IS数据库端口号
                ipadress = hostPortParts(0)
            End If
            ' port is a string here, so it is converted to a number for the comparison; a
            ' non-numeric port throws and ends in the Catch.
            If port >= 65535 Then
                Return False
            Else
                If TestConnection(ipadress, port, 500) Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    '判断数据库连接是否正常
    Public Function IsDBConnect() As Boolean
        Dim dbConnected As Boolean = True
        Dim dbConnection As SqlClient.SqlConnection
        Try
            dbConnection = New SqlClient.SqlConnection(SQLConnString)
            dbConnection.Open()
            dbConnection.Close()
            dbConnected = True
        Catch ex As Exception
            Debug.WriteLine(ex.ToString())
            dbConnected = False
        End Try
        Return dbConnected
    End Function

    '测试连通性
    Public Function TestConnection(ByVal host As String, ByVal port As Integer, _
    ByVal millisecondsTimeout As Integer) As Boolean
        Dim client As TcpClient = New TcpClient
        Try
            Dim ar As IAsyncResult = client.BeginConnect(host, port, Nothing, Nothing)
            ' WaitOne returns when the connect finishes or the timeout passes. Connected stays
            ' False while the attempt is still pending, and Close in Finally abandons it.
            ar.AsyncWaitHandle.WaitOne(millisecondsTimeout)
            Return client.Connected
        Catch ex As Exception
            Throw ex
        Finally
            client.Close()
        End Try
    End Function
End Class
