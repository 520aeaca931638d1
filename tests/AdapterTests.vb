Public Class AdapterTests

    <Fact>
    Sub TheAdapterBoxListsTheAdaptersAndSelectsTheWiredOne()
        Using form = Open()
            ' The samples hold four adapters, but the box is expected to show only these three,
            ' without the Cisco one, with Intel selected.
            Assert.Equal({"Broadcom 802.11ac Network Adapter", "Hyper-V Virtual Ethernet Adapter", Intel}, form.NicComboBox.Items.Cast(Of String))
            Assert.Equal(Intel, form.NicComboBox.SelectedItem)

            ' A click on the box while it is empty reads the adapters again.
            form.NicComboBox.Items.Clear()
            ' Raise calls the protected OnClick through reflection, as a real click would.
            Raise(form.NicComboBox, "OnClick", EventArgs.Empty)
            Assert.Equal(3, form.NicComboBox.Items.Count)
        End Using
    End Sub

    <Fact>
    Sub SetStaticIPAppliesTheCheckedSiteToTheSelectedAdapterAlone()
        Using form = Open()
            form.IpList.Rows.Add(False, "Office", "192.0.2.10", "255.255.255.0", "192.0.2.1", "192.0.2.53", "192.0.2.54")
            form.IpList.Rows.Add(False, "Lab", "198.51.100.7", "255.255.0.0", "", "", "")
            form.IpList.Rows.Add(False, "Home", "192.168.1.20", "255.255.255.0", "", "192.168.1.1", "")
            form.IpList.Rows.Add(False, "Typo", "192.168.1.300", "255.255.255.0", "", "", "")
            ClickEnable(form, 0)
            form.SetIPButton.PerformClick()
            ' Index 3 is Intel, the selected adapter: its DHCP field turns FALSE and both DNS
            ' servers are joined with a comma.
            Assert.Equal({Intel, "8C:EC:4B:11:22:33", "TRUE", "FALSE", "192.0.2.10", "255.255.255.0", "192.0.2.1", "192.0.2.53,192.0.2.54"}, AdapterFields()(3))
            Assert.Equal(SampleAdapters.Take(3), File.ReadAllLines(Adapters).Take(3))

            ' Lab has no gateway and no DNS: the adapter keeps those of Office.
            ClickEnable(form, 1)
            form.SetIPButton.PerformClick()
            ' Skip(4) leaves address, mask, gateway and DNS.
            Assert.Equal({"198.51.100.7", "255.255.0.0", "192.0.2.1", "192.0.2.53,192.0.2.54"}, AdapterFields()(3).Skip(4))

            ' Home has DNS 1 alone: it becomes the only DNS server.
            ClickEnable(form, 2)
            form.SetIPButton.PerformClick()
            ' The DNS list is replaced rather than merged, while Office's gateway stays.
            Assert.Equal({"192.168.1.20", "255.255.255.0", "192.0.2.1", "192.168.1.1"}, AdapterFields()(3).Skip(4))

            ' An address that WMI refuses is reported, and the adapter keeps its settings.
            ClickEnable(form, 3)
            Using dialogs As New Dialogs(DialogResult.OK)
                form.SetIPButton.PerformClick()
                Assert.Equal({"EnableStatic failed with error 70. (Make sure you're using a unique static IP and that you're running the app as admin.)"}, dialogs.Texts)
            End Using
            Assert.Equal("192.168.1.20", AdapterFields()(3)(4))
        End Using
    End Sub

    <Fact>
    Sub SetDHCPPutsTheSelectedAdapterBackOnDHCP()
        Dim static1 = "Broadcom 802.11ac Network Adapter" & vbTab & "3C:A0:67:44:55:66" & vbTab & "TRUE" & vbTab & "FALSE" & vbTab & "192.0.2.20" & vbTab & "255.255.255.0" & vbTab & "192.0.2.1" & vbTab & "192.0.2.53"
        Dim static2 = Intel & vbTab & "8C:EC:4B:11:22:33" & vbTab & "TRUE" & vbTab & "FALSE" & vbTab & "192.0.2.10" & vbTab & "255.255.255.0" & vbTab & "" & vbTab & "192.0.2.53,192.0.2.54"
        Using form = Open({static1, static2})
            form.SetDHCPButton.PerformClick()
            ' EnableDHCP clears address, mask and gateway. The DNS field is expected to be empty
            ' too, and the Broadcom line is untouched.
            Assert.Equal({static1, Intel & vbTab & "8C:EC:4B:11:22:33" & vbTab & "TRUE" & vbTab & "TRUE" & vbTab & vbTab & vbTab & vbTab}, File.ReadAllLines(Adapters))
        End Using
    End Sub

    <Fact>
    Sub RestartNICDisablesAndEnablesTheSelectedAdapter()
        Using form = Open()
            ' Broadcom is selected and is the only adapter left: it is restarted.
            form.NicComboBox.SelectedIndex = 0
            File.WriteAllLines(Adapters, {SampleAdapters(1)})
            Dim untouched = New DateTime(2000, 1, 1, 0, 0, 0, DateTimeKind.Utc)
            ' A fixed old write time shows whether any Change rewrote the file, even when the
            ' content ends the same.
            File.SetLastWriteTimeUtc(Adapters, untouched)
            form.RestartNIC()
            ' Disable writes FALSE and Enable writes TRUE again, so only the write time tells the
            ' restart happened.
            Assert.NotEqual(untouched, File.GetLastWriteTimeUtc(Adapters))
            Assert.Equal({SampleAdapters(1)}, File.ReadAllLines(Adapters))

            ' The selected adapter is gone: none is touched.
            form.NicComboBox.SelectedIndex = 2
            File.SetLastWriteTimeUtc(Adapters, untouched)
            form.RestartNIC()
            Assert.Equal(untouched, File.GetLastWriteTimeUtc(Adapters))
        End Using
    End Sub
End Class
