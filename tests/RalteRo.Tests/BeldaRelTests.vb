Imports System.Net

''' <summary>
''' BeldaRel's database rules (live MariaDB), its log, and the listeners' and service check's
''' rules.
''' </summary>
Public Class BeldaRelTests
    Inherits TestSettings

    <Fact>
    Public Sub CheckConnectionSucceedsOnlyForAnExistingDatabase()
        Dim business As New BeldaRel.BeldaRel(True)
        Dim errorDesc As String = Nothing
        ' Server, Database, User and Password come from TestSettings and must reach a live
        ' database for this first assertion to hold.
        Assert.True(business.CheckConnection(Server, Database, User, Password, errorDesc))

        ' A wrong database name fails with a non-empty description whose wording is not fixed
        ' here.
        Assert.False(business.CheckConnection(Server, "no_such_database", User, Password, errorDesc))
        Assert.False(String.IsNullOrEmpty(errorDesc))
        ' A single space counts as an empty server name.
        Assert.False(business.CheckConnection(" ", Database, User, Password, errorDesc))
        Assert.Equal("The server name is empty.", errorDesc)
        ' An empty database name gets the same message as a database that is missing.
        Assert.False(business.CheckConnection(Server, "", User, Password, errorDesc))
        Assert.Equal("The database does not exist or can not be reached.", errorDesc)
    End Sub

    <Fact>
    Public Sub DefaultGroupAndTypeAreCreatedOnceAndReused()
        ' The random suffix keeps these names apart from rows left by earlier runs, so Single
        ' below sees only this run's rows.
        Dim name As String = "Group " & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim first As New BeldaRel.BeldaRel(True) With {.RalbeTorGroup = name, .RalbeTorType = name}
        first.CreateDefaultValues()
        Dim second As New BeldaRel.BeldaRel(True) With {.RalbeTorGroup = name, .RalbeTorType = name}
        ' The same names a second time must reuse the rows. Single throws if either name was
        ' inserted twice.
        second.CreateDefaultValues()

        Using db = Entities()
            Dim group = db.DocGroups.Single(Function(g) g.Name = name)
            Dim type = db.DocTypes.Single(Function(t) t.Name = name)
            Assert.Equal(group.DocGroupID, type.DocGroupID)
        End Using
    End Sub

    <Fact>
    Public Sub ErrorsAreLoggedEvenWithLoggingOff()
        Dim business As New BeldaRel.BeldaRel(True)
        ' Log and LogPath are shared, so Finally restores both for the other tests.
        BeldaRel.BeldaRel.Log = False
        Try
            BeldaRel.BeldaRel.WriteMessageToCurrentLog("plain message")
            ' An unset path is read again from the settings.
            BeldaRel.BeldaRel.LogPath = Nothing
            business.WriteToLog(New InvalidOperationException("failure to log"), "the test")
            Dim text As String = File.ReadAllText(TodaysLogFile)
            Assert.Contains("failure to log", text)
            Assert.Contains("the test", text)
            Assert.DoesNotContain("plain message", text)
        Finally
            BeldaRel.BeldaRel.Log = True
            BeldaRel.BeldaRel.LogPath = Log
        End Try
    End Sub

    <Fact>
    Public Sub DoExitEndsTheTcpAndUdpListening()
        Dim tcp As New BeldaRel.TCPListener()
        tcp.StartListener()
        Dim udp As New BeldaRel.UDPListener()
        udp.StartListener()
        Using client As New Sockets.TcpClient("127.0.0.1", Port)
        End Using

        ' Setting DoExit to True stops the TcpListener and closes the UdpClient at once, so the
        ' connect below is refused and the UDP port can be bound again.
        tcp.DoExit = True
        udp.DoExit = True
        ' Call lets a constructor be used as a statement. The TcpClient constructor connects and
        ' throws when nothing listens.
        Assert.Throws(Of Sockets.SocketException)(Sub() Call New Sockets.TcpClient("127.0.0.1", Port).Dispose())
        ' The port is free again for UDP.
        Using again As New Sockets.UdpClient(New IPEndPoint(IPAddress.Any, Port))
        End Using
    End Sub

    <Fact>
    Public Sub ServiceThatIsNotThereIsNotRunning()
        ' Only Running fails the test, so Unknown on a machine without the service passes, and so
        ' does Stopped.
        Assert.NotEqual(BeldaRel.ServiceControlManager.ServiceState.Running,
                        BeldaRel.ServiceControlManager.GetServiceStatus(BeldaRel.BeldaRel.ServiceName))
    End Sub
End Class
