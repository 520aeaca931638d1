' Keeps a list of saved network address profiles in a grid and applies the chosen one to a network
' adapter through WMI. On load, six parallel string lists in the application settings are read
' into the grid, and on closing they are rebuilt from it, with an empty DNS cell stored as a
' marker word. Column 0 of the grid is a checkbox that picks one row, and the Set IP handler
' passes that row's index to SetStaticIP. ReadNICs fills the adapter combo box and records each
' adapter's MAC address in the combo's Tag. SetStaticIP and SetDHCP find the adapter by its
' description, while RestartNIC finds it by that stored MAC address.
Imports System.Text.RegularExpressions
Public Class ThatIPForm

    Private Sub ThatIPForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Version.Main()

        IpList.Rows.Clear()

        ' Each index o reads the same position from all six settings lists, so the lists must stay
        ' the same length; ThatIPForm_Close keeps this by adding one entry to each list for every
        ' grid row.
        For o = 0 To My.Settings.site.Count - 1
            Dim site As String = My.Settings.site(o)
            Dim ip As String = My.Settings.ip(o)
            Dim subnet_mask As String = My.Settings.subnet_mask(o)
            Dim default_gateway As String = My.Settings.default_gateway(o)
            Dim dns_1 As String = ""
            Dim dns_2 As String = ""
            ' Empty DNS cells are saved as the word "blank" and turned back into empty cells here;
            ' this must match the marker written in ThatIPForm_Close.
            If My.Settings.dns_1(o) <> "blank" Then
                dns_1 = My.Settings.dns_1(o)
            End If
            If My.Settings.dns_2(o) <> "blank" Then
                dns_2 = My.Settings.dns_2(o)
            End If

            ' The first cell is the selection checkbox, so every loaded row starts unselected; the
            ' other values fill columns 1 to 6 in the order that ThatIPForm_Close reads them back.
            IpList.Rows.Add(New Object() {False, site, ip, subnet_mask, default_gateway, dns_1, dns_2})

        Next

        ' Fills the adapter list only after the grid is loaded, so a failure in the WMI query
        ' cannot stop the saved sites from showing.
        ReadNICs()

    End Sub

    Private Sub ThatIPForm_Close(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closing

        My.Settings.site.Clear()
        My.Settings.ip.Clear()
        My.Settings.subnet_mask.Clear()
        My.Settings.default_gateway.Clear()
        My.Settings.dns_1.Clear()
        My.Settings.dns_2.Clear()

        ' Rows are written back in grid order, so a row's index here is its index o when the form
        ' next loads.
        For o = 0 To IpList.Rows.Count - 1
            My.Settings.site.Add(IpList.Rows(o).Cells(1).Value)
            My.Settings.ip.Add(IpList.Rows(o).Cells(2).Value)
            My.Settings.subnet_mask.Add(IpList.Rows(o).Cells(3).Value)
            My.Settings.default_gateway.Add(IpList.Rows(o).Cells(4).Value)
            If IpList.Rows(o).Cells(5).Value = "" Then
                My.Settings.dns_1.Add("blank")
            Else
                My.Settings.dns_1.Add(IpList.Rows(o).Cells(5).Value)
            End If
            If IpList.Rows(o).Cells(6).Value = "" Then
                My.Settings.dns_2.Add("blank")
            Else
                My.Settings.dns_2.Add(IpList.Rows(o).Cells(6).Value)
            End If
        Next

    End Sub

    Private Sub AddSiteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddSiteButton.Click
        ' The new row has empty cells, which IpList_IPFormat skips, and its checkbox is unset
        ' until it is clicked.
        IpList.Rows.Add()
    End Sub

    Private Sub DeleteAllButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteAllButton.Click
        Dim response As Integer
        response = MessageBox.Show("Delete all entries?", "Delete All", MessageBoxButtons.YesNo)
        If response = vbYes Then
            ' Clears the stored lists at once; ThatIPForm_Close rebuilds them from the grid anyway.
            My.Settings.site.Clear()
            My.Settings.ip.Clear()
            My.Settings.subnet_mask.Clear()
            My.Settings.default_gateway.Clear()
            My.Settings.dns_1.Clear()
            My.Settings.dns_2.Clear()
            IpList.Rows.Clear()
        ElseIf response = vbNo Then

        End If
    End Sub

    Private Sub IpList_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles IpList.CellContentClick

        If IpList.CurrentCell.ColumnIndex = 0 Then
            ' The checkbox value is read before the loop below forces the clicked row to True, so
            ' enable holds the state the row had before this click.
            Dim enable = IpList.CurrentCell.FormattedValue

            ' Unchecks every other row, so at most one row is selected; SetIPButton_Click and
            ' DeleteSiteButton_Click act on the first checked row they find.
            For r = 0 To IpList.Rows.Count - 1
                If r <> IpList.CurrentCell.RowIndex Then
                    IpList.Rows(r).Cells(0).Value = False
                Else
                    IpList.Rows(r).Cells(0).Value = True
                End If
            Next

            If enable = False Then

                DeleteSiteButton.Enabled = True

                For d = 0 To IpList.Rows.Count - 1
                    If IpList.Rows(d).Cells(0).Value Then

                        ' Set IP is enabled only when the site, IP and subnet mask cells are all
                        ' filled; gateway and DNS may be left empty because SetStaticIP skips them
                        ' when they are.
                        If IpList.Rows(d).Cells(1).Value <> "" And IpList.Rows(d).Cells(2).Value <> "" And IpList.Rows(d).Cells(3).Value <> "" Then
                            SetIPButton.Enabled = True
                        Else
                            SetIPButton.Enabled = False
                        End If

                    End If
                Next

            Else

                DeleteSiteButton.Enabled = False
                SetIPButton.Enabled = False

            End If

        End If

    End Sub

    Function ReadNICs()
        ' Any WMI error makes execution carry on at the next statement, so a failed query leaves
        ' the combo empty rather than raising an error; NicComboBox_Click calls this method again
        ' while the combo is empty.
        On Error Resume Next
        NicComboBox.Items.Clear()
        NicComboBox.Tag = New Hashtable
        Dim objWMIService As Object
        objWMIService = GetObject("winmgmts:{impersonationLevel=impersonate}!\\.\root\cimv2")
        Dim objItems As Object
        objItems = objWMIService.ExecQuery("Select * from Win32_NetworkAdapterConfiguration where IPEnabled=TRUE")

        If objItems.Count > 0 Then
            Dim objItem As Object
            For Each objItem In objItems
                ' Adapters whose description contains a fixed exclusion word are never listed, so
                ' the other WMI methods cannot target them from this form.
                If InStr(objItem.Description, "AnyConnect") <= 0 Then
                    NicComboBox.Items.Add(objItem.Description)
                    ' Tag keeps the MAC address of each adapter added, by description; RestartNIC
                    ' compares against that of the selected one.
                    NicComboBox.Tag(objItem.Description) = objItem.MACAddress
                End If
            Next

            ' The loop runs to the end, so the last matching adapter wins. For example, with items
            ' "Virtual Ethernet" and "Intel Ethernet", only the second passes the
            ' ethernet-but-not-virtual test and is selected; an item containing "broad" later in
            ' the list would replace it.
            For c As Integer = 0 To NicComboBox.Items.Count - 1
                Dim nicName As String = NicComboBox.Items.Item(c).ToString
                If InStr(LCase(nicName), "ethernet") > 0 And InStr(LCase(nicName), "virtual") <= 0 Then
                    NicComboBox.SelectedIndex = c
                ElseIf InStr(LCase(nicName), "broad") > 0 Then
                    NicComboBox.SelectedIndex = c
                End If
            Next

        End If
    End Function

    Private Sub DeleteSiteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteSiteButton.Click
        For d = 0 To IpList.Rows.Count - 1
            If IpList.Rows(d).Cells(0).Value = True Then
                ' Removing a row shifts the indexes of the rows after it, so the loop exits at
                ' once and deletes only the first checked row.
                IpList.Rows.RemoveAt(d)
                DeleteSiteButton.Enabled = False
                Exit For
            End If
        Next
    End Sub

    Private Sub IpList_IPFormat(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles IpList.CellClick

        Dim r As New Regex("^(?:(?:25[0-5]|2[0-4]\d|[01]\d\d|\d?\d)(?(?=\.?\d)\.)){4}$")

        For d = 0 To IpList.Rows.Count - 1

            ' Comparing with "" is also True for a cell whose value is Nothing, so empty new rows
            ' pass through untouched.
            If Not IpList.Rows(d).Cells(2).Value = "" Then
                If Not r.IsMatch(IpList.Rows(d).Cells(2).Value) Then
                    IpList.Rows(d).Cells(2).Value = ""
                    ' Only a bad IP gives a message; bad mask, gateway or DNS values in the cells
                    ' below are cleared without one.
                    MsgBox(IpList.Rows(d).Cells(1).Value & " - IP doesn't follow appropriate format")
                End If
            End If

            If Not IpList.Rows(d).Cells(3).Value = "" Then
                If Not r.IsMatch(IpList.Rows(d).Cells(3).Value) Then
                    IpList.Rows(d).Cells(3).Value = ""
                End If
            End If

            If Not IpList.Rows(d).Cells(4).Value = "" Then
                If Not r.IsMatch(IpList.Rows(d).Cells(4).Value) Then
                    IpList.Rows(d).Cells(4).Value = ""
                End If
            End If

            If Not IpList.Rows(d).Cells(5).Value = "" Then
                If Not r.IsMatch(IpList.Rows(d).Cells(5).Value) Then
                    IpList.Rows(d).Cells(5).Value = ""
                End If
            End If

            If Not IpList.Rows(d).Cells(6).Value = "" Then
                If Not r.IsMatch(IpList.Rows(d).Cells(6).Value) Then
                    IpList.Rows(d).Cells(6).Value = ""
                End If
            End If

        Next

        DeleteSiteButton.Enabled = True

    End Sub

    Private Sub SetDHCPButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetDHCPButton.Click
        SetDHCP()
    End Sub

    Private Sub SetIPButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetIPButton.Click
        If IpList.Rows.Count > 0 Then
            Dim ipSelected As Boolean = False
            Dim selectedIPIndex As Integer = 0
            For h = 0 To IpList.Rows.Count - 1
                If IpList.Rows(h).Cells(0).Value Then
                    ipSelected = True
                    selectedIPIndex = h
                    Exit For
                End If
            Next
            If ipSelected = True Then
                SetStaticIP(selectedIPIndex)
            End If
        End If
    End Sub

    Function SetStaticIP(ByRef selectedIPIndex)

        ' The WMI methods take arrays of strings, so each single value is wrapped in a one-element
        ' array.
        Dim IPAddress() = {IpList.Rows(selectedIPIndex).Cells(2).Value}
        Dim SubnetMask() = {IpList.Rows(selectedIPIndex).Cells(3).Value}
        Dim GateWay() = {IpList.Rows(selectedIPIndex).Cells(4).Value}
        Dim GateWayMetric() = {1}
        Dim dns() = {IpList.Rows(selectedIPIndex).Cells(5).Value, IpList.Rows(selectedIPIndex).Cells(6).Value}.Where(Function(server) server <> "").ToArray()
        Dim objWMIService As Object
        objWMIService = GetObject("winmgmts:{impersonationLevel=impersonate}!\\.\root\cimv2")
        Dim objItems As Object
        objItems = objWMIService.ExecQuery("Select * from Win32_NetworkAdapterConfiguration where IPEnabled=TRUE")

        If objItems.Count > 0 Then
            Dim objItem As Object
            For Each objItem In objItems
                ' Compares against the adapter's description as shown in the combo, so only the
                ' selected adapter is changed.
                If objItem.Description = NicComboBox.SelectedItem Then
                    Try
                        ' WMI reports a failure by its return value: 0 or 1 is success.
                        Dim result = objItem.EnableStatic(IPAddress, SubnetMask)
                        If result > 1 Then Throw New Exception("EnableStatic failed with error " & result & ".")
                        ' The steps run in order, address, then gateway, then DNS, and a failure
                        ' throws into the Catch, so the later steps are skipped and the settings
                        ' already applied stay in place.
                        If Not IpList.Rows(selectedIPIndex).Cells(4).Value = "" Then
                            result = objItem.SetGateways(GateWay)
                            If result > 1 Then Throw New Exception("SetGateways failed with error " & result & ".")
                        End If
                        ' The DNS entries that are filled in are passed whenever either one is.
                        If Not IpList.Rows(selectedIPIndex).Cells(5).Value = "" Or Not IpList.Rows(selectedIPIndex).Cells(6).Value = "" Then
                            result = objItem.SetDNSServerSearchOrder(dns)
                            If result > 1 Then Throw New Exception("SetDNSServerSearchOrder failed with error " & result & ".")
                        End If
                    Catch
                        ' After an exception, Err.Description holds its message, so the text from
                        ' the Throw statements above appears here.
                        MsgBox(Err.Description & " (Make sure you're using a unique static IP and that you're running the app as admin.)")
                    End Try
                End If
            Next
        End If
    End Function

    Function SetDHCP()
        Dim objWMIService As Object
        objWMIService = GetObject("winmgmts:{impersonationLevel=impersonate}!\\.\root\cimv2")
        Dim objItems As Object
        objItems = objWMIService.ExecQuery("Select * from Win32_NetworkAdapterConfiguration where IPEnabled=TRUE")
        If objItems.Count > 0 Then
            Dim objItem As Object
            For Each objItem In objItems
                ' Called with no argument, this clears the static DNS list before addressing
                ' switches back to automatic, on the selected adapter alone.
                If objItem.Description = NicComboBox.SelectedItem Then
                    objItem.SetDNSServerSearchOrder()
                    Dim result = objItem.EnableDHCP()
                    If result > 1 Then MsgBox("EnableDHCP failed with error " & result & ". (Make sure you're running the app as admin.)")
                End If
            Next
        End If
    End Function

    Private Sub RestartNICButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestartNICButton.Click
        RestartNIC()
    End Sub

    Function RestartNIC()
        Dim objWMIService As Object
        objWMIService = GetObject("winmgmts:{impersonationLevel=impersonate}!\\.\root\cimv2")
        Dim objItems As Object
        ' Queries Win32_NetworkAdapter, a different class from the one ReadNICs used, so the MAC
        ' address stored in the Tag is what links the two.
        objItems = objWMIService.ExecQuery("Select * from Win32_NetworkAdapter where NetEnabled=TRUE")

        If objItems.Count > 0 Then
            Dim objItem As Object
            For Each objItem In objItems
                ' The Tag is looked up with the combo's displayed text, so it finds an adapter
                ' only when that text is one of the descriptions ReadNICs stored.
                If NicComboBox.Tag(NicComboBox.Text) = objItem.MACAddress Then
                    ' Only the result of Enable is checked, so a failed Disable shows no message.
                    objItem.Disable()
                    Dim result = objItem.Enable()
                    If result <> 0 Then MsgBox("Enable failed with error " & result & ". (Make sure you're running the app as admin.)")
                End If
            Next
        End If
    End Function

    Private Sub NicComboBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NicComboBox.Click
        ' Shows a prompt text; NicComboBox_LostFocus treats this text still being there as
        ' "nothing chosen".
        NicComboBox.Text = "Select a network adapter"
        If NicComboBox.Items.Count <= 0 Then
            ReadNICs()
        End If
    End Sub

    Private Sub NicComboBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles NicComboBox.LostFocus
        If NicComboBox.Text = "Select a network adapter" Then
            ' Falls back to the first adapter so that the other handlers find a real description
            ' in the combo.
            NicComboBox.SelectedIndex = 0
        End If
    End Sub

    Private Sub KeyPaste(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles IpList.KeyDown
        'Ctrl + V
        If e.KeyCode = Keys.V And e.Control Then
            Paste()
        End If
    End Sub

    Sub Paste()
        PasteData(IpList)
    End Sub

    Sub PasteData(ByRef dgv As DataGridView)

        On Error GoTo LocalHandler

        Dim i, j As Integer
        'get the full data that in the Clipboard
        Dim s As String = Clipboard.GetText
        'split into lines
        Dim lines() As String = s.TrimEnd(ControlChars.Cr, ControlChars.Lf).Split(Environment.NewLine)
        Dim cells() As String
        ' Pasting starts at the first selected cell and fills right and down. For example,
        ' "a<Tab>b" then "c<Tab>d" pasted at row 2, column 1 sets (2,1)=a, (2,2)=b, (3,1)=c and
        ' (3,2)=d.
        Dim row As Integer = dgv.SelectedCells(0).RowIndex
        Dim col As Integer = dgv.SelectedCells(0).ColumnIndex
        Dim currentcol As Integer
        'loop thru each line in Lines
        For i = 0 To lines.Length - 1
            'cells is an array of strings corresponding to each
            'cell in the row
            cells = lines(i).Split(ControlChars.Tab)
            currentcol = col
            'loop thru each cell
            With dgv
                For j = 0 To cells.Length - 1
                    'assign cell value into the gridview
                    With .Item(currentcol, row)
                        ' TrimStart removes leading whitespace left on a cell, such as a line feed
                        ' left over from the line split.
                        .Value = cells(j).TrimStart
                    End With
                    currentcol = currentcol + 1
                Next
            End With
            row = row + 1
        Next

        Return
' Any error, such as writing past the last row or column, jumps here and ends the paste, keeping
' the cells already written.
LocalHandler:
    End Sub

    Private Sub WebsiteLinkLabel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles WebsiteLinkLabel.LinkClicked
        System.Diagnostics.Process.Start("http://lanmevio.com")
    End Sub

End Class
