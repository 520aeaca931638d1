<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The steps the tests share: the main window as the program opens it, on an adapters file that the
' WMI stand-in reads, and the answers to the message boxes that the code shows.
Module Helpers
    Public Const Intel As String = "Intel(R) Ethernet Connection I219-LM"
    Public ReadOnly Adapters As String = Path.Combine(Path.GetTempPath(), "thatip-tests-adapters.txt")
    Public ReadOnly SampleAdapters As String() = {
        "Cisco AnyConnect Secure Mobility Client Virtual Miniport Adapter" & vbTab & "00:05:9A:3C:7A:00" & vbTab & "TRUE" & vbTab & "TRUE" & vbTab & vbTab & vbTab & vbTab,
        "Broadcom 802.11ac Network Adapter" & vbTab & "3C:A0:67:44:55:66" & vbTab & "TRUE" & vbTab & "TRUE" & vbTab & vbTab & vbTab & vbTab,
        "Hyper-V Virtual Ethernet Adapter" & vbTab & "00:15:5D:01:02:03" & vbTab & "TRUE" & vbTab & "TRUE" & vbTab & vbTab & vbTab & vbTab,
        Intel & vbTab & "8C:EC:4B:11:22:33" & vbTab & "TRUE" & vbTab & "TRUE" & vbTab & vbTab & vbTab & vbTab}

    ' Opens the main window on the given adapters, answering the update check at its start. Unless
    ' told to keep them, the stored sites are emptied first.
    Function Open(Optional ByVal adapterLines As String() = Nothing, Optional ByVal keepSites As Boolean = False) As ThatIPForm
        File.WriteAllLines(Adapters, If(adapterLines, SampleAdapters))
        Environment.SetEnvironmentVariable("THATIP_ADAPTERS", Adapters)
        If Not keepSites Then
            For Each list In {Global.ThatIP.My.Settings.site, Global.ThatIP.My.Settings.ip, Global.ThatIP.My.Settings.subnet_mask,
                              Global.ThatIP.My.Settings.default_gateway, Global.ThatIP.My.Settings.dns_1, Global.ThatIP.My.Settings.dns_2}
                list.Clear()
            Next
        End If
        Dim form As New ThatIPForm
        Using New Dialogs(DialogResult.No)
            form.Show()
        End Using
        Return form
    End Function

    ' The adapters file as the WMI stand-in left it, one array of fields an adapter.
    Function AdapterFields() As String()()
        Return File.ReadAllLines(Adapters).Select(Function(line) line.Split(ControlChars.Tab)).ToArray()
    End Function

    ' Raises a control's event as a click or a key would, through its protected On... method.
    Sub Raise(ByVal control As Control, ByVal method As String, ByVal args As EventArgs)
        control.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {args})
    End Sub

    ' A click on the Enable box of a row.
    Sub ClickEnable(ByVal form As ThatIPForm, ByVal row As Integer)
        form.IpList.CurrentCell = form.IpList.Rows(row).Cells(0)
        Raise(form.IpList, "OnCellContentClick", New DataGridViewCellEventArgs(0, row))
    End Sub

    Function RowValues(ByVal form As ThatIPForm, ByVal row As Integer) As Object()
        Return form.IpList.Rows(row).Cells.Cast(Of DataGridViewCell).Select(Function(cell) cell.Value).ToArray()
    End Function
End Module

' Answers each message box shown on this thread while it lives, and keeps their texts.
Class Dialogs
    Implements IDisposable
    Public ReadOnly Texts As New List(Of String)
    Private ReadOnly Answer As DialogResult
    Private WithEvents Clock As New Timer With {.Interval = 50, .Enabled = True}

    Sub New(ByVal answer As DialogResult)
        Me.Answer = answer
    End Sub

    Private Sub Clock_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Clock.Tick
        For Each box In Application.OpenForms.Cast(Of Form).Where(Function(form) form.Modal).ToList()
            Texts.Add(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
            box.DialogResult = Answer
        Next
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        Clock.Dispose()
    End Sub
End Class
