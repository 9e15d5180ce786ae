Imports System.Net
Imports System.Net.Sockets
Imports SqlServerStandIn
Imports torlanix
Imports Xunit

' Part 005's core jobs: the operator's password as the login keeps and checks it, SQL through
' Class_DataOpt, and the server reachability check.
Public Class CoreTests

    <Fact>
    Public Sub RememberedPasswordRoundTripsAndHashMatchesAsLoginCompares()
        Dim pw As String = "操作员Pass1"
        ' The stored form must differ from the plain text and must decrypt back to it with the
        ' same Pass_Keys.
        Dim stored As String = EncryptDES(pw, Pass_Keys)
        Assert.NotEqual(pw, stored)
        Assert.Equal(pw, DecryptDES(stored, Pass_Keys))
        Dim hash As String = getMd5Hash("123456")
        ' getMd5Hash yields lower-case hex. verifyMd5Hash still accepts the upper-cased digest, so
        ' its comparison ignores case, and it rejects a different input.
        Assert.Equal("e10adc3949ba59abbe56e057f20f883e", hash)
        Assert.True(verifyMd5Hash("123456", hash.ToUpper()))
        Assert.False(verifyMd5Hash("1234567", hash))
    End Sub

    <Fact>
    Public Sub ExecuteSqlSelectsUpdatesAndReportsErrors()
        Using server As New StandInServer()
            server.Execute("CREATE TABLE Limits_User (ID int, LoginName nvarchar(50), LoginTag nvarchar(1))")
            server.Execute("INSERT INTO Limits_User VALUES (1, 'a', '0'), (2, 'b', '0'), (3, 'c', '1')")
            ' Class_DataOpt takes its connection string in the constructor, here the server's
            ' "FLGL" catalog.
            Dim opt As New Class_DataOpt(server.ConnectionString("FLGL"))
            Dim msg As String = Nothing, rows As Integer
            Dim ds As DataSet = opt.ExecuteSQL("SELECT * FROM Limits_User WHERE LoginTag='0'", msg, rows)
            Assert.Equal(2, rows)
            Assert.Equal("b", ds.Tables(0).Rows(1)("LoginName"))
            ' A statement that returns no rows makes ExecuteSQL return Nothing. rows then holds
            ' the rows changed (2 here) and msg the success text.
            Assert.Null(opt.ExecuteSQL("UPDATE Limits_User SET LoginTag='1' WHERE LoginTag='0'", msg, rows))
            Assert.Equal(2, rows)
            Assert.Equal("执行成功！", msg)
            ' A failing query also returns Nothing, but rows is -1 and msg includes the error text
            ' naming the table.
            Assert.Null(opt.ExecuteSQL("SELECT * FROM NoSuchTable", msg, rows))
            Assert.Equal(-1, rows)
            Assert.Contains("NoSuchTable", msg)
        End Using
    End Sub

    <Fact>
    Public Sub BeginOnAServerThatIsDownThrows()
        ' Nothing listens on loopback port 65535, and Connect Timeout=1 keeps the failing open
        ' short.
        Dim opt As New Class_DataOpt("Data Source=127.0.0.1,65535;Initial Catalog=x;Connect Timeout=1")
        ' ThrowsAny passes for any exception type, since the exact type raised by _Begin is not
        ' fixed here.
        Assert.ThrowsAny(Of Exception)(Sub() opt._Begin())
    End Sub

    <Fact>
    Public Sub ServerConnectSeesOnlyAListeningPortBelow65535()
        ' Port 0 lets the system pick a free port, which is then read back from LocalEndpoint.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        Try
            ' The check succeeds only while the listener accepts on that port.
            Assert.True(New Class_DB_ISConnect("Data Source=127.0.0.1," & port & ";Initial Catalog=x").ISServerConnect())
        Finally
            listener.Stop()
        End Try
        ' Once the listener has stopped, the same port must read as unreachable, as must 65535.
        Assert.False(New Class_DB_ISConnect("Data Source=127.0.0.1," & port & ";Initial Catalog=x").ISServerConnect())
        Assert.False(New Class_DB_ISConnect("Data Source=127.0.0.1,65535;Initial Catalog=x").ISServerConnect())
    End Sub
End Class
