Imports System
Imports System.Net
Imports System.IO
Public Class Version
    ''' <summary>
    ''' Check for new version
    ''' </summary>
    Public Shared Sub Main()
        Dim version_url As String = "http://updates.example/downloads/ThatIP/version.html"
        ' Per-user folder under local application data where the downloaded version text is
        ' stored.
        Dim local_app_data_path = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\Velverix_Tech_LLC"
        Try
            Dim request As HttpWebRequest = WebRequest.Create(version_url)
            request.UseDefaultCredentials = True
            request.PreAuthenticate = True
            request.Credentials = CredentialCache.DefaultCredentials
            Dim response As HttpWebResponse = request.GetResponse()
            Dim file_stream As Stream = response.GetResponseStream()
            ' VB sizes arrays by upper bound, so this buffer holds 100001 bytes, and the loop
            ' stops when it is full, cutting off any longer response.
            Dim file_buffer As Byte() = New Byte(100000) {}
            Dim bytes_to_read As Integer = file_buffer.Length
            Dim begin As Integer = 0

            ' Read may return fewer bytes than asked for, so begin counts the bytes held so far
            ' and bytes_to_read the room left; a return of 0 means the stream ended.
            While bytes_to_read > 0
                Dim n = file_stream.Read(file_buffer, begin, bytes_to_read)

                If n = 0 Then
                    Exit While
                End If

                begin += n
                bytes_to_read -= n
            End While

            Directory.CreateDirectory(local_app_data_path)
            ' File.Create empties any earlier copy, so the OpenOrCreate write below leaves no
            ' stale trailing bytes.
            File.Create(local_app_data_path + "\thatip_version.txt").Dispose()

            Dim fs As New FileStream(local_app_data_path + "\thatip_version.txt", FileMode.OpenOrCreate, FileAccess.Write)
            ' Only the first begin bytes hold data; the rest of the buffer stays zero.
            fs.Write(file_buffer, 0, begin)

            file_stream.Close()
            fs.Close()

            Dim reader As New IO.StreamReader(local_app_data_path + "\thatip_version.txt")
            ' A body that does not parse as a dotted version throws and lands in the Catch below.
            Dim new_version As New System.Version(reader.ReadToEnd)
            reader.Close()

            ' Versions compare component by component, so 1.10 counts as newer than 1.9, unlike a
            ' string comparison.
            If new_version > New System.Version(Application.ProductVersion) Then
                Dim result = MessageBox.Show("Would you like to download and install the new version?", "New Version Available", MessageBoxButtons.YesNo)

                If result = DialogResult.No Then
                ElseIf result = DialogResult.Yes Then
                    DownloadNewVersion()
                End If
            End If
        Catch ex As Exception
            ' Every exception in the Try, including file, parse and installer errors, gets this
            ' same message.
            MsgBox("Error establishing connection to update website.")
        End Try
    End Sub
    ''' <summary>
    ''' Runs inside Main's Try, so its failures also end in that message.
    ''' </summary>
    Public Shared Sub DownloadNewVersion()
        Dim client As New WebClient()
        client.UseDefaultCredentials = True
        client.Credentials = CredentialCache.DefaultCredentials
        Dim installer_url As String = "http://updates.example/downloads/ThatIP/ThatIP Installer.zip"
        client.DownloadFile(installer_url, My.Computer.FileSystem.SpecialDirectories.Temp + "\ThatIP Installer.zip")
        Using installer = ZipFile.OpenRead(My.Computer.FileSystem.SpecialDirectories.Temp + "\ThatIP Installer.zip")
            ' Passing True overwrites an installer left in the temp folder by an earlier run.
            installer.GetEntry("ThatIP Installer.exe").ExtractToFile(My.Computer.FileSystem.SpecialDirectories.Temp + "\ThatIP Installer.exe", True)
        End Using
        Process.Start(My.Computer.FileSystem.SpecialDirectories.Temp + "\ThatIP Installer.exe")
        ' Ends the whole process right after the installer starts, so control never returns to
        ' Main.
        Environment.Exit(0)
    End Sub
End Class
