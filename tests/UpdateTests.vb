Imports System.Net
Imports System.Net.Sockets

' Version.Main and DownloadNewVersion against the update-site stand-in, served from a folder of the
' test's own and reached as the HTTP proxy, as the program reaches it.
Public Class UpdateTests
    Implements IDisposable
    Private ReadOnly Site As String = Path.Combine(Path.GetTempPath(), "thatip-tests-site")
    Private ReadOnly Downloads As String = Path.Combine(Site, "downloads", "ThatIP")
    Private ReadOnly AppData As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Velverix_Tech_LLC")
    Private ReadOnly Listener As New TcpListener(IPAddress.Loopback, 0)
    Private ReadOnly Proxy As IWebProxy = WebRequest.DefaultWebProxy

    Sub New()
        ' The folder that the settings make when they are first saved.
        Directory.CreateDirectory(AppData)
        Directory.CreateDirectory(Downloads)
        Listener.Start()
        Task.Run(Sub() Stubs.UpdateSite.Serve(Listener, Site))
        WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", CType(Listener.LocalEndpoint, IPEndPoint).Port)
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        Listener.Stop()
        WebRequest.DefaultWebProxy = Proxy
    End Sub

    ' Runs the update check against the given version, answering its questions, and returns them.
    Private Function Check(ByVal version As String, ByVal answer As DialogResult) As List(Of String)
        File.WriteAllText(Path.Combine(Downloads, "version.html"), version)
        Using dialogs As New Dialogs(answer)
            Global.ThatIP.Version.Main()
            Return dialogs.Texts
        End Using
    End Function

    <Fact>
    Sub AHigherVersionIsWrittenDownAndOffered()
        Assert.Equal({"Would you like to download and install the new version?"}, Check("1.0.1.0", DialogResult.No))
        Assert.Equal("1.0.1.0", File.ReadAllText(Path.Combine(AppData, "thatip_version.txt")))
    End Sub

    <Fact>
    Sub AVersionThatIsNotHigherAsksNothing()
        Assert.Empty(Check("1.0.0.0", DialogResult.No))
    End Sub

    <Fact>
    Sub WithTheSiteStoppedTheConnectionErrorShows()
        Listener.Stop()
        Assert.Equal({"Error establishing connection to update website."}, Check("1.0.1.0", DialogResult.OK))
    End Sub

    <Fact>
    Sub YesDownloadsTheInstallerIntoTheTempFolder()
        Dim installer = Path.Combine(Path.GetTempPath(), "ThatIP Installer.zip")
        File.Delete(installer)
        File.WriteAllText(Path.Combine(Downloads, "ThatIP Installer.zip"), "installer")
        Check("1.0.1.0", DialogResult.Yes)
        Assert.Equal("installer", File.ReadAllText(installer))
    End Sub
End Class
