Imports System.Net
Imports System.Net.Sockets

' Version.Main and DownloadNewVersion against the update-site stand-in, served from a folder of the
' test's own and reached as the HTTP proxy, as the program reaches it.
Public Class UpdateTests
    Implements IDisposable
    Private ReadOnly Site As String = Path.Combine(Path.GetTempPath(), "thatip-tests-site")
    Private ReadOnly Downloads As String = Path.Combine(Site, "downloads", "ThatIP")
    ''' <summary>
    ''' Kept so that Dispose can restore it.
    ''' </summary>
    Private ReadOnly DataHome As String = Environment.GetEnvironmentVariable("XDG_DATA_HOME")
    Private ReadOnly AppData As String
    ''' <summary>
    ''' Port 0 lets the system choose a free port, which is read back from LocalEndpoint.
    ''' </summary>
    Private ReadOnly Listener As New TcpListener(IPAddress.Loopback, 0)
    Private ReadOnly Proxy As IWebProxy = WebRequest.DefaultWebProxy

    ''' <summary>
    ''' xUnit creates a new instance for each test, so each test gets its own listener, server task
    ''' and data folder.
    ''' </summary>
    Sub New()
        ' As at a first start: the local application data folder holds no folder of the company yet.
        Dim fresh = Path.Combine(Path.GetTempPath(), "thatip-tests-data")
        If Directory.Exists(fresh) Then Directory.Delete(fresh, True)
        ' On Mono, LocalApplicationData follows XDG_DATA_HOME, so this steers the program's data
        ' into the deleted folder.
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", fresh)
        ' Read only after the variable is set, so it names the folder inside the fresh one.
        AppData = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Velverix_Tech_LLC")
        Directory.CreateDirectory(Downloads)
        Listener.Start()
        ' Serve loops forever on a pool thread. Listener.Stop makes its AcceptTcpClient throw,
        ' which ends it.
        Task.Run(Sub() Stubs.UpdateSite.Serve(Listener, Site))
        WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", CType(Listener.LocalEndpoint, IPEndPoint).Port)
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        Listener.Stop()
        WebRequest.DefaultWebProxy = Proxy
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", DataHome)
    End Sub

    ' Runs the update check against the given version, answering its questions, and returns them.
    Private Function Check(ByVal version As String, ByVal answer As DialogResult) As List(Of String)
        File.WriteAllText(Path.Combine(Downloads, "version.html"), version)
        Using dialogs As New Dialogs(answer)
            ' Main shows its boxes modally, and the Dialogs timer answers each one and records its
            ' text while Main waits.
            Global.ThatIP.Version.Main()
            Return dialogs.Texts
        End Using
    End Function

    <Fact>
    Sub AHigherVersionIsWrittenDownAndOffered()
        ' Answered No, so nothing is downloaded.
        Assert.Equal({"Would you like to download and install the new version?"}, Check("1.0.1.0", DialogResult.No))
        ' The constructor left the company folder absent, so this also shows that the check
        ' creates it.
        Assert.Equal("1.0.1.0", File.ReadAllText(Path.Combine(AppData, "thatip_version.txt")))
        ' A version with only two parts is still expected to be offered.
        Assert.Equal({"Would you like to download and install the new version?"}, Check("1.1", DialogResult.No))
    End Sub

    <Fact>
    Sub AVersionThatIsNotHigherAsksNothing()
        Assert.Empty(Check("1.0.0.0", DialogResult.No))
    End Sub

    <Fact>
    Sub WithTheSiteStoppedTheConnectionErrorShows()
        Listener.Stop()
        ' With the listener stopped, the connection through the proxy is refused. OK closes the
        ' error box.
        Assert.Equal({"Error establishing connection to update website."}, Check("1.0.1.0", DialogResult.OK))
    End Sub

    <Fact>
    Sub YesDownloadsTheInstallerAndUnpacksItIntoTheTempFolder()
        Dim installer = Path.Combine(Path.GetTempPath(), "ThatIP Installer.exe")
        ' Removing the old copy means the assert passes only if this run unpacked it.
        File.Delete(installer)
        Dim folder = Directory.CreateDirectory(Path.Combine(Site, "installer")).FullName
        File.WriteAllText(Path.Combine(folder, "ThatIP Installer.exe"), "installer")
        ' CreateFromDirectory throws if the zip already exists, so a previous run's copy is
        ' removed first.
        File.Delete(Path.Combine(Downloads, "ThatIP Installer.zip"))
        Compression.ZipFile.CreateFromDirectory(folder, Path.Combine(Downloads, "ThatIP Installer.zip"))
        Check("1.0.1.0", DialogResult.Yes)
        Assert.Equal("installer", File.ReadAllText(installer))
    End Sub
End Class
