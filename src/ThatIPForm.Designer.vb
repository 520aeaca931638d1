<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ThatIPForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ThatIPForm))
        Me.IpList = New System.Windows.Forms.DataGridView()
        Me.Column7 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DeleteAllButton = New System.Windows.Forms.Button()
        Me.AddSiteButton = New System.Windows.Forms.Button()
        Me.NicComboBox = New System.Windows.Forms.ComboBox()
        Me.DeleteSiteButton = New System.Windows.Forms.Button()
        Me.SetIPButton = New System.Windows.Forms.Button()
        Me.SetDHCPButton = New System.Windows.Forms.Button()
        Me.RestartNICButton = New System.Windows.Forms.Button()
        Me.WebsiteLinkLabel = New System.Windows.Forms.LinkLabel()
        CType(Me.IpList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'IpList
        '
        Me.IpList.AllowUserToAddRows = False
        Me.IpList.AllowUserToDeleteRows = False
        Me.IpList.AllowUserToResizeRows = False
        Me.IpList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.IpList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.IpList.BackgroundColor = System.Drawing.Color.White
        Me.IpList.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.IpList.ColumnHeadersHeight = 35
        Me.IpList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.IpList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column7, Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column5, Me.Column6})
        Me.IpList.Location = New System.Drawing.Point(12, 39)
        Me.IpList.Name = "IpList"
        Me.IpList.RowHeadersVisible = False
        Me.IpList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.IpList.Size = New System.Drawing.Size(751, 402)
        Me.IpList.TabIndex = 59
        '
        'Column7
        '
        Me.Column7.HeaderText = "Enable"
        Me.Column7.Name = "Column7"
        Me.Column7.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'Column1
        '
        Me.Column1.HeaderText = "Site"
        Me.Column1.Name = "Column1"
        '
        'Column2
        '
        Me.Column2.HeaderText = "IP Address"
        Me.Column2.Name = "Column2"
        '
        'Column3
        '
        Me.Column3.HeaderText = "Subnet Mask"
        Me.Column3.Name = "Column3"
        '
        'Column4
        '
        Me.Column4.HeaderText = "Default Gateway"
        Me.Column4.Name = "Column4"
        '
        'Column5
        '
        Me.Column5.HeaderText = "DNS 1"
        Me.Column5.Name = "Column5"
        '
        'Column6
        '
        Me.Column6.HeaderText = "DNS 2"
        Me.Column6.Name = "Column6"
        '
        'DeleteAllButton
        '
        Me.DeleteAllButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DeleteAllButton.Location = New System.Drawing.Point(694, 12)
        Me.DeleteAllButton.Name = "DeleteAllButton"
        Me.DeleteAllButton.Size = New System.Drawing.Size(69, 21)
        Me.DeleteAllButton.TabIndex = 60
        Me.DeleteAllButton.Text = "Delete All"
        Me.DeleteAllButton.UseVisualStyleBackColor = True
        '
        'AddSiteButton
        '
        Me.AddSiteButton.Location = New System.Drawing.Point(12, 12)
        Me.AddSiteButton.Name = "AddSiteButton"
        Me.AddSiteButton.Size = New System.Drawing.Size(69, 21)
        Me.AddSiteButton.TabIndex = 61
        Me.AddSiteButton.Text = "Add Site"
        Me.AddSiteButton.UseVisualStyleBackColor = True
        '
        'NicComboBox
        '
        Me.NicComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NicComboBox.FormattingEnabled = True
        Me.NicComboBox.Location = New System.Drawing.Point(94, 13)
        Me.NicComboBox.Name = "NicComboBox"
        Me.NicComboBox.Size = New System.Drawing.Size(208, 21)
        Me.NicComboBox.TabIndex = 62
        '
        'DeleteSiteButton
        '
        Me.DeleteSiteButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DeleteSiteButton.Enabled = False
        Me.DeleteSiteButton.Location = New System.Drawing.Point(609, 12)
        Me.DeleteSiteButton.Name = "DeleteSiteButton"
        Me.DeleteSiteButton.Size = New System.Drawing.Size(69, 21)
        Me.DeleteSiteButton.TabIndex = 63
        Me.DeleteSiteButton.Text = "Delete Site"
        Me.DeleteSiteButton.UseVisualStyleBackColor = True
        '
        'SetIPButton
        '
        Me.SetIPButton.Enabled = False
        Me.SetIPButton.Location = New System.Drawing.Point(308, 12)
        Me.SetIPButton.Name = "SetIPButton"
        Me.SetIPButton.Size = New System.Drawing.Size(76, 21)
        Me.SetIPButton.TabIndex = 64
        Me.SetIPButton.Text = "Set Static IP"
        Me.SetIPButton.UseVisualStyleBackColor = True
        '
        'SetDHCPButton
        '
        Me.SetDHCPButton.Location = New System.Drawing.Point(390, 12)
        Me.SetDHCPButton.Name = "SetDHCPButton"
        Me.SetDHCPButton.Size = New System.Drawing.Size(76, 21)
        Me.SetDHCPButton.TabIndex = 65
        Me.SetDHCPButton.Text = "Set DHCP"
        Me.SetDHCPButton.UseVisualStyleBackColor = True
        '
        'RestartNICButton
        '
        Me.RestartNICButton.Enabled = False
        Me.RestartNICButton.Location = New System.Drawing.Point(472, 12)
        Me.RestartNICButton.Name = "RestartNICButton"
        Me.RestartNICButton.Size = New System.Drawing.Size(76, 21)
        Me.RestartNICButton.TabIndex = 66
        Me.RestartNICButton.Text = "Restart NIC"
        Me.RestartNICButton.UseVisualStyleBackColor = True
        Me.RestartNICButton.Visible = False
        '
        'WebsiteLinkLabel
        '
        Me.WebsiteLinkLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WebsiteLinkLabel.AutoSize = True
        Me.WebsiteLinkLabel.Location = New System.Drawing.Point(684, 458)
        Me.WebsiteLinkLabel.Name = "WebsiteLinkLabel"
        Me.WebsiteLinkLabel.Size = New System.Drawing.Size(79, 13)
        Me.WebsiteLinkLabel.TabIndex = 67
        Me.WebsiteLinkLabel.TabStop = True
        Me.WebsiteLinkLabel.Text = "LanmeVio.com"
        '
        'ThatIPForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(775, 480)
        Me.Controls.Add(Me.WebsiteLinkLabel)
        Me.Controls.Add(Me.RestartNICButton)
        Me.Controls.Add(Me.SetDHCPButton)
        Me.Controls.Add(Me.SetIPButton)
        Me.Controls.Add(Me.DeleteSiteButton)
        Me.Controls.Add(Me.NicComboBox)
        Me.Controls.Add(Me.AddSiteButton)
        Me.Controls.Add(Me.DeleteAllButton)
        Me.Controls.Add(Me.IpList)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(791, 519)
        Me.Name = "ThatIPForm"
        Me.Text = "ThatIP"
        CType(Me.IpList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents IpList As System.Windows.Forms.DataGridView
    Friend WithEvents DeleteAllButton As System.Windows.Forms.Button
    Friend WithEvents AddSiteButton As System.Windows.Forms.Button
    Friend WithEvents NicComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents DeleteSiteButton As System.Windows.Forms.Button
    Friend WithEvents Column7 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SetIPButton As System.Windows.Forms.Button
    Friend WithEvents SetDHCPButton As System.Windows.Forms.Button
    Friend WithEvents RestartNICButton As System.Windows.Forms.Button
    Friend WithEvents WebsiteLinkLabel As System.Windows.Forms.LinkLabel

End Class
