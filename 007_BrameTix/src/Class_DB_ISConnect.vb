' Tests whether the SQL Server in a connection string is reachable, either with a raw TCP probe or
' with a full login. ISServerConnect parses the host and port and passes them to TestConnection
' with a 500 ms wait. IsDBConnect opens and closes a SqlConnection instead. Both report any
' failure as False rather than throwing.
Imports System.Data.SqlClient
Imports System.Net.Sockets

Public Class Class_DB_ISConnect
    Private SQLConnString As String

    Public Property SqlConnectionString() As String
        Get
            Return SQLConnString
        End Get
        Set(ByVal value As String)
            Me.SQLConnString = value
        End Set
    End Property

    Public Sub New(ByVal connString As String)
        Me.SqlConnectionString = connString
    End Sub

    Public Function ISServerConnect() As Boolean
        Try
            Dim connParts As String() = Me.SQLConnString.Split(New [Char]() {";"c})
            ' Only the first pair is read, so the server must come first: "Server=host,1500;..."
            ' yields "host,1500", which ips then splits into host "host" and port "1500".
            Dim ip As String = connParts(0).Split(New [Char]() {"="c})(1)
            Dim port As String = Nothing
            Dim ips As String() = connParts(0).Split(New [Char]() {"="c})(1).Split(New [Char]() {","c})

            If UBound(ips) = 0 Then
                port = "1433"
            Else
                port = ips(1)
                ip = ips(0)
            End If

            ' A non-numeric port makes CDbl throw, and the Catch turns that into False.
            If CDbl(port) >= 65535 Then
                Return False
            End If

            If Me.TestConnection(ip, CType(port, Integer), 500) Then
                Return True
            Else
                Return False
            End If
        Catch exc As Exception
            Return False
        End Try
    End Function

    Function IsDBConnect() As Boolean
        Dim DBConnect As Boolean = True
        Try
            Dim myConnection As New SqlConnection(Me.SQLConnString)
            myConnection.Open()
            myConnection.Close()
            DBConnect = True
        Catch exc As Exception
            Debug.WriteLine(exc.ToString)
            DBConnect = False
        End Try
        Return DBConnect
    End Function

    Public Function TestConnection(host As String, port As Integer, millisecondsTimeout As Integer) As Boolean
        Dim tc As New TcpClient()
        Try
            Dim ar As IAsyncResult = tc.BeginConnect(host, port, Nothing, Nothing)
            ' WaitOne returns once the timeout passes whether or not the connect finished, so
            ' Connected alone decides the result.
            ar.AsyncWaitHandle.WaitOne(millisecondsTimeout)
            Return tc.Connected
        Catch e As Exception
            Throw e
        Finally
            ' Close runs in Finally, so the socket is released after success, timeout or error
            ' alike.
            tc.Close()
        End Try
    End Function
End Class
