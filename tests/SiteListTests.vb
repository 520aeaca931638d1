''' <summary>
''' Checks the main window's site grid: its columns and buttons, how rows are stored through the
''' settings and come back, and what the Enable checkbox, a cell click, the delete buttons and
''' Ctrl+V do to the rows. Helpers.Open empties the six stored string lists unless keepSites is set,
''' so each grid starts with only the rows the test adds. Cells run Enable, Site, IP, mask, gateway,
''' DNS 1 and DNS 2.
''' </summary>
Public Class SiteListTests

    <Fact>
    Sub StartShowsTheGridTheAdapterBoxAndTheButtons()
        Using form = Open()
            Assert.True(form.Visible)
            Assert.Equal({"Enable", "Site", "IP Address", "Subnet Mask", "Default Gateway", "DNS 1", "DNS 2"},
                         form.IpList.Columns.Cast(Of DataGridViewColumn).Select(Function(column) column.HeaderText))
            Assert.True(form.NicComboBox.Visible)
            Assert.Equal({"Add Site", "Set Static IP", "Set DHCP", "Delete Site", "Delete All"},
                         {form.AddSiteButton, form.SetIPButton, form.SetDHCPButton, form.DeleteSiteButton, form.DeleteAllButton}.
                         Where(Function(button) button.Visible).Select(Function(button) button.Text))
        End Using
    End Sub

    <Fact>
    Sub SitesAreSavedWhenTheWindowClosesAndComeBackAtTheNextStart()
        ' As at a first start: nothing stored, so each list comes from its default value.
        For Each name In {"site", "ip", "subnet_mask", "default_gateway", "dns_1", "dns_2"}
            Global.ThatIP.My.Settings(name) = Nothing
        Next
        ' The overridden Save sets every value again so that lists changed in place are written
        ' under Mono. Reload then reads the store back.
        Global.ThatIP.My.Settings.Save()
        Global.ThatIP.My.Settings.Reload()
        Dim form = Open(keepSites:=True)
        form.IpList.Rows.Add(False, "Office", "192.0.2.10", "255.255.255.0", "192.0.2.1", "192.0.2.53", "")
        ' Closing the window is expected to copy the rows into the stored lists.
        form.Close()
        ' The empty DNS 2 cell is expected to be stored as the word blank, and it must come back
        ' as an empty cell after the next start.
        Assert.Equal("blank", Global.ThatIP.My.Settings.dns_2(0))
        Global.ThatIP.My.Settings.Save()
        Global.ThatIP.My.Settings.Reload()
        Using again = Open(keepSites:=True)
            ' Only the Office row comes back.
            Assert.Equal(1, again.IpList.Rows.Count)
            Assert.Equal({False, "Office", "192.0.2.10", "255.255.255.0", "192.0.2.1", "192.0.2.53", ""}, RowValues(again, 0))
        End Using
    End Sub

    <Fact>
    Sub AddSiteAddsAnEmptyRow()
        Using form = Open()
            form.AddSiteButton.PerformClick()
            Assert.Equal(1, form.IpList.Rows.Count)
            ' All seven cells, Enable included, start as Nothing.
            Assert.Equal(New Object() {Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing}, RowValues(form, 0))
        End Using
    End Sub

    <Fact>
    Sub CheckingARowLeavesItAloneCheckedAndEnablesItsButtons()
        Using form = Open()
            form.IpList.Rows.Add(False, "Office", "192.0.2.10", "255.255.255.0")
            ' Lab has no mask, which later keeps Set Static IP disabled.
            form.IpList.Rows.Add(False, "Lab", "192.0.2.20")

            ClickEnable(form, 0)
            ' Only the clicked row is checked.
            Assert.Equal({True, False}, form.IpList.Rows.Cast(Of DataGridViewRow).Select(Function(row) row.Cells(0).Value))
            Assert.True(form.DeleteSiteButton.Enabled)
            Assert.True(form.SetIPButton.Enabled)

            ' Lab has no mask: it may be deleted but not set.
            ClickEnable(form, 1)
            ' Checking Lab unchecks Office.
            Assert.Equal({False, True}, form.IpList.Rows.Cast(Of DataGridViewRow).Select(Function(row) row.Cells(0).Value))
            Assert.True(form.DeleteSiteButton.Enabled)
            Assert.False(form.SetIPButton.Enabled)

            ClickEnable(form, 0)
            ' A second click on the checked row unchecks it, leaving no row checked, so both
            ' buttons turn off.
            ClickEnable(form, 0)
            Assert.False(form.DeleteSiteButton.Enabled)
            Assert.False(form.SetIPButton.Enabled)
        End Using
    End Sub

    <Fact>
    Sub ACellClickClearsCellsThatAreNoIPv4Address()
        Using form = Open()
            form.IpList.Rows.Add(False, "Office", "192.0.2.300", "255.255.0", "192.0.2.1", "dns", "192.0.2.53")
            Using dialogs As New Dialogs(DialogResult.OK)
                Raise(form.IpList, "OnCellClick", New DataGridViewCellEventArgs(1, 0))
                ' Three cells are wrong, but one message is expected, naming the site and the IP.
                Assert.Equal({"Office - IP doesn't follow appropriate format"}, dialogs.Texts)
            End Using
            ' Only the bad cells become empty strings. The valid gateway and DNS 2 stay.
            Assert.Equal({False, "Office", "", "", "192.0.2.1", "", "192.0.2.53"}, RowValues(form, 0))
        End Using
    End Sub

    <Fact>
    Sub DeleteSiteRemovesTheCheckedRowAndDeleteAllEmptiesOnYes()
        Using form = Open()
            form.IpList.Rows.Add(False, "Office", "192.0.2.10", "255.255.255.0")
            form.IpList.Rows.Add(False, "Lab", "192.0.2.20", "255.255.255.0")
            ClickEnable(form, 0)
            form.DeleteSiteButton.PerformClick()
            Assert.Equal("Lab", form.IpList.Rows.Cast(Of DataGridViewRow).Single().Cells(1).Value)
            ' After the delete no row is checked, so Delete Site turns off.
            Assert.False(form.DeleteSiteButton.Enabled)

            ' A stored site name makes it visible whether Delete All also empties the stored list.
            Global.ThatIP.My.Settings.site.Add("Lab")
            Using New Dialogs(DialogResult.No)
                form.DeleteAllButton.PerformClick()
            End Using
            ' Answering No keeps the row.
            Assert.Equal(1, form.IpList.Rows.Count)
            Using dialogs As New Dialogs(DialogResult.Yes)
                form.DeleteAllButton.PerformClick()
                Assert.Equal({"Delete all entries?"}, dialogs.Texts)
            End Using
            Assert.Equal(0, form.IpList.Rows.Count)
            Assert.Empty(Global.ThatIP.My.Settings.site)
        End Using
    End Sub

    <Fact>
    Sub CtrlVPastesClipboardLinesFromTheSelectedCellOn()
        Using form = Open()
            form.IpList.Rows.Add()
            form.IpList.Rows.Add()
            ' The paste starts at the Site cell of the first row.
            form.IpList.CurrentCell = form.IpList.Rows(0).Cells(1)
            ' A tab separates cells and a line break separates rows.
            Clipboard.SetText("Office" & vbTab & "192.0.2.10" & Environment.NewLine & "Lab" & vbTab & "192.0.2.20")
            Raise(form.IpList, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.V))
            ' Pasting fills only as many cells as each clipboard line holds. The mask cell stays
            ' Nothing.
            Assert.Equal({"Office", "192.0.2.10", Nothing}, RowValues(form, 0).Skip(1).Take(3))
            Assert.Equal({"Lab", "192.0.2.20", Nothing}, RowValues(form, 1).Skip(1).Take(3))

            ' Copied cells end with a line break: the row below keeps its values.
            Clipboard.SetText("Home" & vbTab & "192.0.2.30" & Environment.NewLine)
            Raise(form.IpList, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.V))
            Assert.Equal("Home", form.IpList.Rows(0).Cells(1).Value)
            ' Only the first row changed.
            Assert.Equal({"Lab", "192.0.2.20", Nothing}, RowValues(form, 1).Skip(1).Take(3))
        End Using
    End Sub
End Class
