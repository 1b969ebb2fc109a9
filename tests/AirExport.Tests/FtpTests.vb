''' <summary>
''' Starts Debian's pyftpdlib on 127.0.0.1 with the login bob/secret for the FTP tests.
''' </summary>
Public Class FtpServer
    Implements IDisposable

    ''' <summary>
    ''' Each server gets a fresh temporary folder as its FTP root, which the upload test later
    ''' inspects directly on disk.
    ''' </summary>
    Public ReadOnly Root As String = NewFolder()
    Public ReadOnly Port As Integer
    Private ReadOnly m_server As Process

    Public Sub New()
        ' Binding a listener to port 0 makes the OS choose a free port; the listener is stopped at
        ' once so the server process can bind that same number.
        Dim probe As New System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 0)
        probe.Start()
        Port = CType(probe.LocalEndpoint, System.Net.IPEndPoint).Port
        probe.Stop()
        m_server = Process.Start(New ProcessStartInfo("/usr/bin/python3", String.Format("-m pyftpdlib -i 127.0.0.1 -p {0} -w -d {1} -u bob -P secret", Port, Root)) With {.UseShellExecute = False, .RedirectStandardError = True})
        ' Polls up to 50 times, 100 ms apart (about 5 seconds), until a TCP connect succeeds; if
        ' none succeeds, the constructor still returns without error.
        For attempt As Integer = 1 To 50
            Try
                Using client As New System.Net.Sockets.TcpClient("127.0.0.1", Port)
                    Return
                End Using
            Catch ex As System.Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit shares one class fixture across all tests in FtpTests, so the server is killed
        ' only once they have all run.
        m_server.Kill()
    End Sub
End Class

Public Class FtpTests
    Implements IClassFixture(Of FtpServer)

    Private ReadOnly m_server As FtpServer

    Public Sub New(ByVal server As FtpServer)
        m_server = server
        ' Each test instance points the static ExportSettings at the fixture's server; the
        ' password is left for each test to set.
        AirExport.ExportSettings.ServerName = "127.0.0.1"
        AirExport.ExportSettings.PortNumber = CStr(server.Port)
        AirExport.ExportSettings.AuthMode = AirExport.ExportSettings.AuthModeEnum.Authenticate
        AirExport.ExportSettings.Login = "bob"
        AirExport.ExportSettings.RootFolder = "/galleries/2010"
    End Sub

    <Fact>
    Public Sub DoFTPUploadsTheGalleryUnderRootFolderAndFolderName()
        Dim viewer As New AirExport.SimpleViewer
        Dim progress As Integer = 0
        Dim complete As Boolean = False
        AddHandler viewer.FTPProgress, Sub(percentage) progress = percentage
        AddHandler viewer.FTPComplete, Sub() complete = True
        ExportTwo(viewer)
        ' The password is set after ExportTwo has built the gallery locally and before DoFTP logs
        ' in.
        AirExport.ExportSettings.Password = "secret"

        viewer.DoFTP()

        ' The expected folder joins RootFolder "/galleries/2010" and FolderName "MyTrip" under the
        ' server's root folder.
        Dim uploaded As String = Path.Combine(m_server.Root, "galleries", "2010", "MyTrip")
        For Each name As String In {"gallery.xml", "index.html", "swfobject.js", "viewer.swf", "images/a.jpg", "images/b.jpg", "thumbs/a.jpg", "thumbs/b.jpg"}
            Assert.True(File.Exists(Path.Combine(uploaded, name)), name)
        Next
        ' Progress must reach exactly 100, and the completion event must have been raised.
        Assert.Equal(100, progress)
        Assert.True(complete)
    End Sub

    <Fact>
    Public Sub RefusedLoginStopsWithNotRecognisedMessage()
        Dim viewer As New AirExport.PostcardViewer
        Dim message As String = Nothing
        Dim complete As Boolean = False
        AddHandler viewer.StoppedByException, Sub(text) message = text
        AddHandler viewer.FTPComplete, Sub() complete = True
        ExportTwo(viewer)
        AirExport.ExportSettings.Password = "wrong"

        viewer.DoFTP()

        ' A wrong password must be reported through StoppedByException with a message ending in
        ' the login text, and FTPComplete must not be raised.
        Assert.EndsWith("Your login and password were not recognised.", message)
        Assert.False(complete)
    End Sub

End Class
