Imports System.Net
Imports Dorterix.FtpSamples
Imports Microsoft.Win32

''' <summary>A pyftpdlib server on a free loopback port, serving a new folder as user dorterix.</summary>
Public Class FtpServer
    Implements IDisposable

    ''' <summary>
    ''' Each fixture gets its own new folder under the temp directory as the FTP root.
    ''' </summary>
    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Public ReadOnly Port As Integer
    Private ReadOnly _server As Process

    Public Sub New()
        Directory.CreateDirectory(Root)
        ' Port 0 lets the system choose a free port. The listener is closed again so the server
        ' can bind that port.
        Dim listener As New Sockets.TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Port = DirectCast(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        _server = Process.Start(New ProcessStartInfo("/usr/bin/python3",
            String.Format("-m pyftpdlib -i 127.0.0.1 -p {0} -w -d {1} -u dorterix -P secret", Port, Root)) With {
            .UseShellExecute = False, .RedirectStandardError = True})
        ' The redirected error stream is read in the background, so that the server's output
        ' cannot fill the pipe.
        _server.BeginErrorReadLine()
        ' This tries up to 100 times, 100 ms apart, about 10 seconds in all, until the server
        ' accepts connections.
        For i As Integer = 1 To 100
            Try
                Call New Sockets.TcpClient("127.0.0.1", Port).Close()
                Return
            Catch ex As Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _server.Kill()
        Directory.Delete(Root, True)
    End Sub
End Class

''' <summary>Kommunikasjon and Ftp oppsett (ftp) against a loopback FTP server, and LoginInfo.</summary>
Public Class FtpTests
    Inherits FormTest
    Implements IClassFixture(Of FtpServer)

    Private ReadOnly _server As FtpServer
    Private ReadOnly _inn As String

    ''' <summary>
    ''' xUnit shares one FtpServer across the class but runs this constructor for each test. It
    ''' resets the remote inn folder to a single 7007 record, which differs from the five local
    ''' records the base constructor wrote. It also resets local Data.txt and the saved settings in
    ''' the registry.
    ''' </summary>
    Public Sub New(ByVal server As FtpServer)
        _server = server
        _inn = Path.Combine(server.Root, "inn")
        If Directory.Exists(_inn) Then Directory.Delete(_inn, True)
        Directory.CreateDirectory(_inn)
        File.WriteAllText(Path.Combine(_inn, "Vare.txt"), VareLine("7007", "Kniv", "59.00"))
        File.WriteAllText(Folder & "Data.txt", "2002,3" & vbCrLf)
        Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\Dorterix\ht", False)
    End Sub

    ''' <summary>Opens Ftp oppsett from the menu and fills in its fields.</summary>
    Private Function ShowSetup(ByVal menu As Form, ByVal server As String, ByVal port As String, ByVal password As String) As Form
        ' Pressing 6 returns while the setup form is still open, so its fields can be filled in
        ' afterwards.
        Press(menu, Keys.D6)
        Dim setup As Form = Dorterix.My.MyProject.Forms.ftp
        setup.Controls("txtServer").Text = server
        ' Only the "{port}" placeholder is replaced. Other texts such as "port" or "70000" reach
        ' the form unchanged, for the error cases.
        setup.Controls("txtPort").Text = port.Replace("{port}", _server.Port.ToString())
        setup.Controls("txtUserName").Text = "dorterix"
        setup.Controls("txtPassword").Text = password
        setup.Controls("txtFolder").Text = "inn"
        Return setup
    End Function

    ''' <summary>
    ''' A synchronize has moved inn/Vare.txt over the local copy and deleted it on the server. It
    ''' has also moved local Data.txt up into inn.
    ''' </summary>
    Private Sub AssertSynchronized()
        Assert.Equal(VareLine("7007", "Kniv", "59.00"), File.ReadAllText(Folder & "Vare.txt"))
        Assert.False(File.Exists(Path.Combine(_inn, "Vare.txt")))
        Assert.Equal("2002,3" & vbCrLf, File.ReadAllText(Path.Combine(_inn, "Data.txt")))
        Assert.False(File.Exists(Folder & "Data.txt"))
    End Sub

    <Fact>
    Public Sub FtpOppsettSynchronizesAndKeepsSettings()
        Dim menu = ShowMenu()
        Dim setup = ShowSetup(menu, "127.0.0.1", "{port}", "secret")
        Send(setup, &H6, 1) ' WM_ACTIVATE, WA_ACTIVE, as a window manager activates a new window.
        Dim synchronize = DirectCast(setup, Dorterix.ftp).MenuItem2
        ' The queued click runs on the next message pump. Answer(OK) would record any dialog it
        ' raised, so an empty Messages list shows that it started no second transfer.
        setup.BeginInvoke(New MethodInvoker(AddressOf synchronize.PerformClick)) ' a second tap, queued
        Later(Answer(DialogResult.OK))
        synchronize.PerformClick()
        AssertSynchronized()
        Application.DoEvents() ' Whenever the second tap runs, it starts no second transfer.
        Assert.Empty(Messages)
        Assert.Equal("Fullført. Frakoblet.", setup.Controls("txtStatus").Text)
        DirectCast(setup, Dorterix.ftp).MenuItem3.PerformClick()
        ' MenuItem3 only hides the form, so the test disposes it itself.
        Assert.False(setup.Visible)
        Send(setup, &H6, 0) ' WA_INACTIVE, as the window manager activates the menu again.
        setup.Dispose()
        ' As after a restart: the form is made anew and loads the saved settings.
        Press(menu, Keys.D6)
        ' After disposal, My.Forms gives a new instance, which must read the settings the
        ' synchronize saved.
        Dim again As Form = Dorterix.My.MyProject.Forms.ftp
        Assert.Equal({"127.0.0.1", _server.Port.ToString(), "dorterix", "secret", "inn"},
                     {"txtServer", "txtPort", "txtUserName", "txtPassword", "txtFolder"}.Select(Function(n) again.Controls(n).Text))
    End Sub

    <Fact>
    Public Sub KommunikasjonSynchronizesWithSavedSettings()
        ' The settings are saved directly, so pressing 4 runs with them and no setup form has to
        ' be filled in.
        Dim info As New LoginInfo With {.FtpServer = "127.0.0.1", .FtpPort = _server.Port, .UserName = "dorterix",
                                        .Password = "secret", .Folder = "inn"}
        info.SaveConfig()
        ' An existing remote Data.txt makes the synchronize ask before overwriting it. Answering
        ' Yes keeps exactly one .bak copy holding the old content.
        File.WriteAllText(Path.Combine(_inn, "Data.txt"), "old")
        Dim menu = ShowMenu()
        Later(Answer(DialogResult.Yes))
        Press(menu, Keys.D4)
        AssertSynchronized()
        Assert.Equal({"Filen inn/Data.txt finnes. Vil du ta kopi av den som eksister og overføre likevel?"}, Messages)
        Dim backup = Directory.GetFiles(_inn, "Data.txt*.bak").Single()
        Assert.Equal("old", File.ReadAllText(backup))
        Dim sync As Form = Dorterix.My.MyProject.Forms.ftp
        ' When the form is started from the menu, it disables its fields and waits for a key. The
        ' key hides the form and enables the fields again.
        Assert.Equal("Fullført. Frakoblet." & vbCr & "Trykk en tast", sync.Controls("txtStatus").Text)
        Assert.False(sync.Controls("txtServer").Enabled)
        Press(sync, Keys.A)
        Assert.False(sync.Visible)
        Assert.True(sync.Controls("txtServer").Enabled)
    End Sub

    <Theory>
    <InlineData("127.0.0.1", "{port}", "wrong", "An error occurred: ")>
    <InlineData("", "{port}", "secret", "Server må fylles ut")>
    <InlineData("127.0.0.1", "port", "secret", "Invalid Port. An error occurred: ")>
    <InlineData("127.0.0.1", "70000", "secret", "Invalid port number")>
    Public Sub ConnectErrorsStopSynchronize(ByVal server As String, ByVal port As String, ByVal password As String, ByVal message As String)
        Dim setup = ShowSetup(ShowMenu(), server, port, password)
        Later(Answer(DialogResult.OK))
        DirectCast(setup, Dorterix.ftp).MenuItem2.PerformClick()
        Assert.StartsWith(message, Messages.Single())
        Assert.StartsWith("Feil: ", setup.Controls("txtStatus").Text)
        Assert.True(File.Exists(Folder & "Data.txt"))
    End Sub

    <Fact>
    Public Sub LoginInfoSavesAndLoadsEveryValue()
        ' Each property gets a non-default value. The proxy enums are cast from 2 and 1 because
        ' this stub defines only their None member.
        Dim saved As New LoginInfo With {
            .FtpServer = "ftp.example", .FtpPort = 2121, .UserName = "u", .Password = "p", .Folder = "inn",
            .ProxyServer = "proxy.example", .ProxyPort = 3128, .ProxyUser = "pu", .ProxyPassword = "pp",
            .ProxyType = CType(2, Atp.Net.FtpProxyType), .ProxyMethod = CType(1, Atp.Net.FtpProxyHttpConnectAuthMethod),
            .Certificate = "cert", .SecurityMode = Atp.Net.SecurityMode.Tls, .ClearCommandChannel = True}
        saved.SaveConfig()
        ' Util.GetProperty reads the raw stored value, so these checks show the passwords are not
        ' stored as given.
        Assert.NotEqual("p", Util.GetProperty("Password"))
        Assert.NotEqual("pp", Util.GetProperty("ProxyPassword"))
        Dim loaded = LoginInfo.LoadConfig()
        ' Every public property is compared by reflection, so any property that SaveConfig or
        ' LoadConfig leaves out makes this test fail.
        For Each p In GetType(LoginInfo).GetProperties()
            Assert.Equal(p.GetValue(saved), p.GetValue(loaded))
        Next
        ' LoadConfig has to return a stored value that is not encrypted unchanged.
        Util.SaveProperty("Password", "clear") ' as stored before passwords were encrypted
        Assert.Equal("clear", LoginInfo.LoadConfig().Password)
    End Sub
End Class
