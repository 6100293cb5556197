Partial Class Settings
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Settings))
        Me.TableLayoutPanel6.Controls.Add(Me.lblComPort, 0, 3)
        Me.TableLayoutPanel6.Controls.Add(Me.cmbComPort, 1, 3)
        Me.TableLayoutPanel6.Controls.Add(Me.lblBaudrate, 0, 4)
        Me.TableLayoutPanel6.Controls.Add(Me.cmbBaudrate, 1, 4)
        Me.TableLayoutPanel6.Controls.Add(Me.lblRigHost, 0, 5)
        Me.TableLayoutPanel6.Controls.Add(Me.txtRigHost, 1, 5)
        Me.TableLayoutPanel6.Controls.Add(Me.lblRigPort, 0, 6)
        Me.TableLayoutPanel6.Controls.Add(Me.numRigPort, 1, 6)
        Me.TableLayoutPanel6.Controls.Add(Me.lblPollInterval, 0, 7)
        Me.TableLayoutPanel6.Controls.Add(Me.numPollInterval, 1, 7)
        Me.TableLayoutPanel6.Controls.Add(Me.btnPoserReset, 0, 8)
        Me.TableLayoutPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel6.Location = New System.Drawing.Point(3, 108)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        Me.TableLayoutPanel6.RowCount = 10
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.09091!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.09091!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.09091!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.09091!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.09091!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.09091!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.09091!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.695652!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.89011!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.523809!))
        Me.TableLayoutPanel6.Size = New System.Drawing.Size(543, 357)
        Me.TableLayoutPanel6.TabIndex = 0
        '
        'btnTestCat
        '
        Me.btnTestCat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnTestCat.Location = New System.Drawing.Point(316, 281)
        Me.btnTestCat.Name = "btnTestCat"
        Me.btnTestCat.Size = New System.Drawing.Size(224, 32)
        Me.btnTestCat.TabIndex = 6
        Me.btnTestCat.Text = "Teste CAT"
        Me.btnTestCat.UseVisualStyleBackColor = True
        '
        'btnRefreshComPorts
        '
        Me.btnRefreshComPorts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnRefreshComPorts.Location = New System.Drawing.Point(316, 319)
        Me.btnRefreshComPorts.Name = "btnRefreshComPorts"
        Me.btnRefreshComPorts.Size = New System.Drawing.Size(224, 35)
        Me.btnRefreshComPorts.TabIndex = 8
        Me.btnRefreshComPorts.Text = "Refresh COM-Ports"
        Me.btnRefreshComPorts.UseVisualStyleBackColor = True
        '
        'chkCatEnabled
        '
        Me.chkCatEnabled.AutoSize = True
        Me.chkCatEnabled.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkCatEnabled.Location = New System.Drawing.Point(3, 3)
        Me.chkCatEnabled.Name = "chkCatEnabled"
        Me.chkCatEnabled.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkCatEnabled.Size = New System.Drawing.Size(307, 29)
        Me.chkCatEnabled.TabIndex = 0
        Me.chkCatEnabled.Text = "Activate CAT-Interface" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.chkCatEnabled.UseVisualStyleBackColor = True
        '
        'lblCatConnectionType
        '
        Me.lblCatConnectionType.AutoSize = True
        Me.lblCatConnectionType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCatConnectionType.Location = New System.Drawing.Point(3, 35)
        Me.lblCatConnectionType.Name = "lblCatConnectionType"
        Me.lblCatConnectionType.Size = New System.Drawing.Size(307, 35)
        Me.lblCatConnectionType.TabIndex = 1
        Me.lblCatConnectionType.Text = "Type of Connection:"
        Me.lblCatConnectionType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbCatConnectionType
        '
        Me.cmbCatConnectionType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbCatConnectionType.FormattingEnabled = True
        Me.cmbCatConnectionType.Location = New System.Drawing.Point(316, 38)
        Me.cmbCatConnectionType.Name = "cmbCatConnectionType"
        Me.cmbCatConnectionType.Size = New System.Drawing.Size(224, 25)
        Me.cmbCatConnectionType.TabIndex = 2
        '
        'lblRigModel
        '
        Me.lblRigModel.AutoSize = True
        Me.lblRigModel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRigModel.Location = New System.Drawing.Point(3, 70)
        Me.lblRigModel.Name = "lblRigModel"
        Me.lblRigModel.Size = New System.Drawing.Size(307, 35)
        Me.lblRigModel.TabIndex = 3
        Me.lblRigModel.Text = "Radio:"
        Me.lblRigModel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbRigModel
        '
        Me.cmbRigModel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbRigModel.FormattingEnabled = True
        Me.cmbRigModel.Location = New System.Drawing.Point(316, 73)
        Me.cmbRigModel.Name = "cmbRigModel"
        Me.cmbRigModel.Size = New System.Drawing.Size(224, 25)
        Me.cmbRigModel.TabIndex = 4
        '
        'lblComPort
        '
        Me.lblComPort.AutoSize = True
        Me.lblComPort.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblComPort.Location = New System.Drawing.Point(3, 105)
        Me.lblComPort.Name = "lblComPort"
        Me.lblComPort.Size = New System.Drawing.Size(307, 35)
        Me.lblComPort.TabIndex = 5
        Me.lblComPort.Text = "COM-Port:"
        Me.lblComPort.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbComPort
        '
        Me.cmbComPort.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbComPort.FormattingEnabled = True
        Me.cmbComPort.Location = New System.Drawing.Point(316, 108)
        Me.cmbComPort.Name = "cmbComPort"
        Me.cmbComPort.Size = New System.Drawing.Size(224, 25)
        Me.cmbComPort.TabIndex = 6
        '
        'lblBaudrate
        '
        Me.lblBaudrate.AutoSize = True
        Me.lblBaudrate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblBaudrate.Location = New System.Drawing.Point(3, 140)
        Me.lblBaudrate.Name = "lblBaudrate"
        Me.lblBaudrate.Size = New System.Drawing.Size(307, 35)
        Me.lblBaudrate.TabIndex = 7
        Me.lblBaudrate.Text = "Baudrate:"
        Me.lblBaudrate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbBaudrate
        '
        Me.cmbBaudrate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbBaudrate.FormattingEnabled = True
        Me.cmbBaudrate.Location = New System.Drawing.Point(316, 143)
        Me.cmbBaudrate.Name = "cmbBaudrate"
        Me.cmbBaudrate.Size = New System.Drawing.Size(224, 25)
        Me.cmbBaudrate.TabIndex = 8
        '
        'lblRigHost
        '
        Me.lblRigHost.AutoSize = True
        Me.lblRigHost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRigHost.Location = New System.Drawing.Point(3, 175)
        Me.lblRigHost.Name = "lblRigHost"
        Me.lblRigHost.Size = New System.Drawing.Size(307, 35)
        Me.lblRigHost.TabIndex = 9
        Me.lblRigHost.Text = "Host IP:"
        Me.lblRigHost.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRigHost
        '
        Me.txtRigHost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtRigHost.Location = New System.Drawing.Point(316, 178)
        Me.txtRigHost.Name = "txtRigHost"
        Me.txtRigHost.Size = New System.Drawing.Size(224, 25)
        Me.txtRigHost.TabIndex = 10
        '
        'lblRigPort
        '
        Me.lblRigPort.AutoSize = True
        Me.lblRigPort.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRigPort.Location = New System.Drawing.Point(3, 210)
        Me.lblRigPort.Name = "lblRigPort"
        Me.lblRigPort.Size = New System.Drawing.Size(307, 35)
        Me.lblRigPort.TabIndex = 11
        Me.lblRigPort.Text = "Port:"
        Me.lblRigPort.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'numRigPort
        '
        Me.numRigPort.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numRigPort.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.numRigPort.Location = New System.Drawing.Point(316, 213)
        Me.numRigPort.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.numRigPort.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numRigPort.Name = "numRigPort"
        Me.numRigPort.Size = New System.Drawing.Size(224, 25)
        Me.numRigPort.TabIndex = 12
        Me.numRigPort.Value = New Decimal(New Integer() {4532, 0, 0, 0})
        '
        'lblPollInterval
        '
        Me.lblPollInterval.AutoSize = True
        Me.lblPollInterval.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPollInterval.Location = New System.Drawing.Point(3, 245)
        Me.lblPollInterval.Name = "lblPollInterval"
        Me.lblPollInterval.Size = New System.Drawing.Size(307, 33)
        Me.lblPollInterval.TabIndex = 13
        Me.lblPollInterval.Text = "Polling-Intervall (ms):"
        Me.lblPollInterval.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'numPollInterval
        '
        Me.numPollInterval.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numPollInterval.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.numPollInterval.Location = New System.Drawing.Point(316, 248)
        Me.numPollInterval.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numPollInterval.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.numPollInterval.Name = "numPollInterval"
        Me.numPollInterval.Size = New System.Drawing.Size(224, 25)
        Me.numPollInterval.TabIndex = 14
        Me.numPollInterval.Value = New Decimal(New Integer() {500, 0, 0, 0})
        '
        'btnPoserReset
        '
        Me.btnPoserReset.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnPoserReset.Location = New System.Drawing.Point(3, 281)
        Me.btnPoserReset.Name = "btnPoserReset"
        Me.btnPoserReset.Size = New System.Drawing.Size(307, 32)
        Me.btnPoserReset.TabIndex = 15
        Me.btnPoserReset.Text = "Notfall Poser-Reset"
        Me.btnPoserReset.UseVisualStyleBackColor = True
        Me.btnPoserReset.Visible = False
        '
        'grpRadio
        '
        Me.grpRadio.Controls.Add(Me.TableLayoutPanel8)
        Me.grpRadio.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpRadio.Location = New System.Drawing.Point(3, 3)
        Me.grpRadio.Name = "grpRadio"
        Me.grpRadio.Size = New System.Drawing.Size(543, 99)
        Me.grpRadio.TabIndex = 9
        Me.grpRadio.TabStop = False
        Me.grpRadio.Text = "Transceiver"
        '
        'TableLayoutPanel8
        '
        Me.TableLayoutPanel8.ColumnCount = 2
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 169.0!))
        Me.TableLayoutPanel8.Controls.Add(Me.lblCompany, 0, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.lblDevice, 0, 1)
        Me.TableLayoutPanel8.Controls.Add(Me.cboCompany, 1, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.cboDevice, 1, 1)
        Me.TableLayoutPanel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel8.Location = New System.Drawing.Point(3, 21)
        Me.TableLayoutPanel8.Name = "TableLayoutPanel8"
        Me.TableLayoutPanel8.RowCount = 2
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel8.Size = New System.Drawing.Size(537, 75)
        Me.TableLayoutPanel8.TabIndex = 0
        '
        'lblCompany
        '
        Me.lblCompany.AutoSize = True
        Me.lblCompany.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCompany.Location = New System.Drawing.Point(3, 0)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Size = New System.Drawing.Size(362, 37)
        Me.lblCompany.TabIndex = 0
        Me.lblCompany.Text = "Manufacturer"
        Me.lblCompany.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDevice
        '
        Me.lblDevice.AutoSize = True
        Me.lblDevice.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDevice.Location = New System.Drawing.Point(3, 37)
        Me.lblDevice.Name = "lblDevice"
        Me.lblDevice.Size = New System.Drawing.Size(362, 38)
        Me.lblDevice.TabIndex = 1
        Me.lblDevice.Text = "Device"
        Me.lblDevice.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboCompany
        '
        Me.cboCompany.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboCompany.FormattingEnabled = True
        Me.cboCompany.Location = New System.Drawing.Point(371, 3)
        Me.cboCompany.Name = "cboCompany"
        Me.cboCompany.Size = New System.Drawing.Size(163, 25)
        Me.cboCompany.TabIndex = 2
        '
        'cboDevice
        '
        Me.cboDevice.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboDevice.FormattingEnabled = True
        Me.cboDevice.Location = New System.Drawing.Point(371, 40)
        Me.cboDevice.Name = "cboDevice"
        Me.cboDevice.Size = New System.Drawing.Size(163, 25)
        Me.cboDevice.TabIndex = 3
        '
        'tabQAC
        '
        Me.tabQAC.Controls.Add(Me.tabQACSettings)
        Me.tabQAC.Location = New System.Drawing.Point(4, 26)
        Me.tabQAC.Name = "tabQAC"
        Me.tabQAC.Size = New System.Drawing.Size(567, 504)
        Me.tabQAC.TabIndex = 6
        Me.tabQAC.Text = "QAC"
        Me.tabQAC.UseVisualStyleBackColor = True
        '
        'tabQACSettings
        '
        Me.tabQACSettings.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.tabQACSettings.Controls.Add(Me.tabQACGeneral)
        Me.tabQACSettings.Controls.Add(Me.tabQACFunctions)
        Me.tabQACSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabQACSettings.Location = New System.Drawing.Point(0, 0)
        Me.tabQACSettings.Name = "tabQACSettings"
        Me.tabQACSettings.SelectedIndex = 0
        Me.tabQACSettings.Size = New System.Drawing.Size(567, 504)
        Me.tabQACSettings.TabIndex = 0
        '
        'tabQACGeneral
        '
        Me.tabQACGeneral.Controls.Add(Me.TableLayoutPanel27)
        Me.tabQACGeneral.Location = New System.Drawing.Point(4, 4)
        Me.tabQACGeneral.Name = "tabQACGeneral"
        Me.tabQACGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tabQACGeneral.Size = New System.Drawing.Size(559, 474)
        Me.tabQACGeneral.TabIndex = 0
        Me.tabQACGeneral.Text = "General"
        Me.tabQACGeneral.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel27
        '
        Me.TableLayoutPanel27.ColumnCount = 2
        Me.TableLayoutPanel27.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 59.49367!))
        Me.TableLayoutPanel27.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.50633!))
        Me.TableLayoutPanel27.Controls.Add(Me.chkQACConfirmChanges, 1, 2)
        Me.TableLayoutPanel27.Controls.Add(Me.chkQACAnnounceStartup, 1, 1)
        Me.TableLayoutPanel27.Controls.Add(Me.lblEnableQAC, 0, 0)
        Me.TableLayoutPanel27.Controls.Add(Me.lblAnnounceQAC, 0, 1)
        Me.TableLayoutPanel27.Controls.Add(Me.lblConfirmBySpeech, 0, 2)
        Me.TableLayoutPanel27.Controls.Add(Me.lblQACLanguages, 0, 3)
        Me.TableLayoutPanel27.Controls.Add(Me.chkQACEnabled, 1, 0)
        Me.TableLayoutPanel27.Controls.Add(Me.cbxQACLanguage, 1, 3)
        Me.TableLayoutPanel27.Controls.Add(Me.gbTBW, 0, 4)
        Me.TableLayoutPanel27.Controls.Add(Me.TableLayoutPanel31, 1, 4)
        Me.TableLayoutPanel27.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel27.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel27.Name = "TableLayoutPanel27"
        Me.TableLayoutPanel27.RowCount = 6
        Me.TableLayoutPanel27.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel27.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel27.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel27.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.TableLayoutPanel27.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel27.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel27.Size = New System.Drawing.Size(553, 468)
        Me.TableLayoutPanel27.TabIndex = 0
        '
        'chkQACConfirmChanges
        '
        Me.chkQACConfirmChanges.AutoSize = True
        Me.chkQACConfirmChanges.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkQACConfirmChanges.Location = New System.Drawing.Point(332, 53)
        Me.chkQACConfirmChanges.Name = "chkQACConfirmChanges"
        Me.chkQACConfirmChanges.Size = New System.Drawing.Size(218, 19)
        Me.chkQACConfirmChanges.TabIndex = 6
        Me.chkQACConfirmChanges.UseVisualStyleBackColor = True
        '
        'chkQACAnnounceStartup
        '
        Me.chkQACAnnounceStartup.AutoSize = True
        Me.chkQACAnnounceStartup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkQACAnnounceStartup.Location = New System.Drawing.Point(332, 28)
        Me.chkQACAnnounceStartup.Name = "chkQACAnnounceStartup"
        Me.chkQACAnnounceStartup.Size = New System.Drawing.Size(218, 19)
        Me.chkQACAnnounceStartup.TabIndex = 5
        Me.chkQACAnnounceStartup.UseVisualStyleBackColor = True
        '
        'lblEnableQAC
        '
        Me.lblEnableQAC.AutoSize = True
        Me.lblEnableQAC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblEnableQAC.Location = New System.Drawing.Point(3, 0)
        Me.lblEnableQAC.Name = "lblEnableQAC"
        Me.lblEnableQAC.Size = New System.Drawing.Size(323, 25)
        Me.lblEnableQAC.TabIndex = 0
        Me.lblEnableQAC.Text = "QAC Autostart"
        Me.lblEnableQAC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAnnounceQAC
        '
        Me.lblAnnounceQAC.AutoSize = True
        Me.lblAnnounceQAC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAnnounceQAC.Location = New System.Drawing.Point(3, 25)
        Me.lblAnnounceQAC.Name = "lblAnnounceQAC"
        Me.lblAnnounceQAC.Size = New System.Drawing.Size(323, 25)
        Me.lblAnnounceQAC.TabIndex = 1
        Me.lblAnnounceQAC.Text = "Announce QAC status at startup"
        Me.lblAnnounceQAC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblConfirmBySpeech
        '
        Me.lblConfirmBySpeech.AutoSize = True
        Me.lblConfirmBySpeech.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblConfirmBySpeech.Location = New System.Drawing.Point(3, 50)
        Me.lblConfirmBySpeech.Name = "lblConfirmBySpeech"
        Me.lblConfirmBySpeech.Size = New System.Drawing.Size(323, 25)
        Me.lblConfirmBySpeech.TabIndex = 2
        Me.lblConfirmBySpeech.Text = "Confirm changes by speech"
        Me.lblConfirmBySpeech.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblQACLanguages
        '
        Me.lblQACLanguages.AutoSize = True
        Me.lblQACLanguages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblQACLanguages.Location = New System.Drawing.Point(3, 75)
        Me.lblQACLanguages.Name = "lblQACLanguages"
        Me.lblQACLanguages.Size = New System.Drawing.Size(323, 33)
        Me.lblQACLanguages.TabIndex = 3
        Me.lblQACLanguages.Text = "Language:"
        Me.lblQACLanguages.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkQACEnabled
        '
        Me.chkQACEnabled.AutoSize = True
        Me.chkQACEnabled.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkQACEnabled.Location = New System.Drawing.Point(332, 3)
        Me.chkQACEnabled.Name = "chkQACEnabled"
        Me.chkQACEnabled.Size = New System.Drawing.Size(218, 19)
        Me.chkQACEnabled.TabIndex = 4
        Me.chkQACEnabled.UseVisualStyleBackColor = True
        '
        'cbxQACLanguage
        '
        Me.cbxQACLanguage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbxQACLanguage.FormattingEnabled = True
        Me.cbxQACLanguage.Items.AddRange(New Object() {"German", "English"})
        Me.cbxQACLanguage.Location = New System.Drawing.Point(332, 78)
        Me.cbxQACLanguage.Name = "cbxQACLanguage"
        Me.cbxQACLanguage.Size = New System.Drawing.Size(218, 25)
        Me.cbxQACLanguage.TabIndex = 7
        '
        'gbTBW
        '
        Me.gbTBW.Controls.Add(Me.TableLayoutPanel32)
        Me.gbTBW.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbTBW.Location = New System.Drawing.Point(3, 111)
        Me.gbTBW.Name = "gbTBW"
        Me.gbTBW.Size = New System.Drawing.Size(323, 332)
        Me.gbTBW.TabIndex = 8
        Me.gbTBW.TabStop = False
        Me.gbTBW.Text = "TBW - Tri-Band-Watch"
        '
        'TableLayoutPanel32
        '
        Me.TableLayoutPanel32.ColumnCount = 1
        Me.TableLayoutPanel32.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel32.Controls.Add(Me.tbPanTBW, 0, 0)
        Me.TableLayoutPanel32.Controls.Add(Me.TableLayoutPanel34, 0, 4)
        Me.TableLayoutPanel32.Controls.Add(Me.TableLayoutPanel33, 0, 3)
        Me.TableLayoutPanel32.Controls.Add(Me.cbTBW, 0, 1)
        Me.TableLayoutPanel32.Controls.Add(Me.btnMEMReset, 0, 2)
        Me.TableLayoutPanel32.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel32.Location = New System.Drawing.Point(3, 21)
        Me.TableLayoutPanel32.Name = "TableLayoutPanel32"
        Me.TableLayoutPanel32.RowCount = 7
        Me.TableLayoutPanel32.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 32.828285!))
        Me.TableLayoutPanel32.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.610487!))
        Me.TableLayoutPanel32.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 15.730337!))
        Me.TableLayoutPanel32.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 13.108614!))
        Me.TableLayoutPanel32.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 13.090909!))
        Me.TableLayoutPanel32.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 13.454545!))
        Me.TableLayoutPanel32.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.TableLayoutPanel32.Size = New System.Drawing.Size(317, 308)
        Me.TableLayoutPanel32.TabIndex = 9
        '
        'tbPanTBW
        '
        Me.tbPanTBW.ColumnCount = 4
        Me.tbPanTBW.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 52.898552!))
        Me.tbPanTBW.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 19.565218!))
        Me.tbPanTBW.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 27.536232!))
        Me.tbPanTBW.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.tbPanTBW.Controls.Add(Me.lblMainF, 0, 0)
        Me.tbPanTBW.Controls.Add(Me.lbl2ndF, 0, 1)
        Me.tbPanTBW.Controls.Add(Me.lbl3rdF, 0, 2)
        Me.tbPanTBW.Controls.Add(Me.Label18, 2, 0)
        Me.tbPanTBW.Controls.Add(Me.Label19, 2, 1)
        Me.tbPanTBW.Controls.Add(Me.Label20, 2, 2)
        Me.tbPanTBW.Controls.Add(Me.tbTBWTimeMain, 3, 0)
        Me.tbPanTBW.Controls.Add(Me.tbTBWTime2, 3, 1)
        Me.tbPanTBW.Controls.Add(Me.tbTBWTime3, 3, 2)
        Me.tbPanTBW.Controls.Add(Me.numTBWMEM2, 1, 1)
        Me.tbPanTBW.Controls.Add(Me.numTBWMEM1, 1, 0)
        Me.tbPanTBW.Controls.Add(Me.numTBWMEM3, 1, 2)
        Me.tbPanTBW.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbPanTBW.Location = New System.Drawing.Point(3, 3)
        Me.tbPanTBW.Name = "tbPanTBW"
        Me.tbPanTBW.RowCount = 3
        Me.tbPanTBW.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.tbPanTBW.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.tbPanTBW.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.tbPanTBW.Size = New System.Drawing.Size(311, 85)
        Me.tbPanTBW.TabIndex = 0
        '
        'lblMainF
        '
        Me.lblMainF.AutoSize = True
        Me.lblMainF.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMainF.Location = New System.Drawing.Point(3, 0)
        Me.lblMainF.Name = "lblMainF"
        Me.lblMainF.Size = New System.Drawing.Size(140, 25)
        Me.lblMainF.TabIndex = 0
        Me.lblMainF.Text = "Main Memory"
        Me.lblMainF.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl2ndF
        '
        Me.lbl2ndF.AutoSize = True
        Me.lbl2ndF.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl2ndF.Location = New System.Drawing.Point(3, 25)
        Me.lbl2ndF.Name = "lbl2ndF"
        Me.lbl2ndF.Size = New System.Drawing.Size(140, 25)
        Me.lbl2ndF.TabIndex = 1
        Me.lbl2ndF.Text = "2nd Memory"
        Me.lbl2ndF.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl3rdF
        '
        Me.lbl3rdF.AutoSize = True
        Me.lbl3rdF.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl3rdF.Location = New System.Drawing.Point(3, 50)
        Me.lbl3rdF.Name = "lbl3rdF"
        Me.lbl3rdF.Size = New System.Drawing.Size(140, 35)
        Me.lbl3rdF.TabIndex = 2
        Me.lbl3rdF.Text = "3rd Memory"
        Me.lbl3rdF.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label18.Location = New System.Drawing.Point(203, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(70, 25)
        Me.Label18.TabIndex = 4
        Me.Label18.Text = "Wait in s:"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label19.Location = New System.Drawing.Point(203, 25)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(70, 25)
        Me.Label19.TabIndex = 5
        Me.Label19.Text = "Wait in s:"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label20.Location = New System.Drawing.Point(203, 50)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(70, 35)
        Me.Label20.TabIndex = 6
        Me.Label20.Text = "Wait in s:"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbTBWTimeMain
        '
        Me.tbTBWTimeMain.Location = New System.Drawing.Point(279, 3)
        Me.tbTBWTimeMain.Name = "tbTBWTimeMain"
        Me.tbTBWTimeMain.Size = New System.Drawing.Size(29, 25)
        Me.tbTBWTimeMain.TabIndex = 10
        '
        'tbTBWTime2
        '
        Me.tbTBWTime2.Location = New System.Drawing.Point(279, 28)
        Me.tbTBWTime2.Name = "tbTBWTime2"
        Me.tbTBWTime2.Size = New System.Drawing.Size(29, 25)
        Me.tbTBWTime2.TabIndex = 11
        '
        'tbTBWTime3
        '
        Me.tbTBWTime3.Location = New System.Drawing.Point(279, 53)
        Me.tbTBWTime3.Name = "tbTBWTime3"
        Me.tbTBWTime3.Size = New System.Drawing.Size(29, 25)
        Me.tbTBWTime3.TabIndex = 12
        '
        'numTBWMEM2
        '
        Me.numTBWMEM2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numTBWMEM2.Location = New System.Drawing.Point(149, 28)
        Me.numTBWMEM2.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.numTBWMEM2.Name = "numTBWMEM2"
        Me.numTBWMEM2.Size = New System.Drawing.Size(48, 25)
        Me.numTBWMEM2.TabIndex = 9
        '
        'numTBWMEM1
        '
        Me.numTBWMEM1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numTBWMEM1.Location = New System.Drawing.Point(149, 3)
        Me.numTBWMEM1.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.numTBWMEM1.Name = "numTBWMEM1"
        Me.numTBWMEM1.Size = New System.Drawing.Size(48, 25)
        Me.numTBWMEM1.TabIndex = 13
        Me.numTBWMEM1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'numTBWMEM3
        '
        Me.numTBWMEM3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numTBWMEM3.Location = New System.Drawing.Point(149, 53)
        Me.numTBWMEM3.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.numTBWMEM3.Name = "numTBWMEM3"
        Me.numTBWMEM3.Size = New System.Drawing.Size(48, 25)
        Me.numTBWMEM3.TabIndex = 14
        '
        'TableLayoutPanel34
        '
        Me.TableLayoutPanel34.ColumnCount = 2
        Me.TableLayoutPanel34.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 31.085043!))
        Me.TableLayoutPanel34.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 68.914955!))
        Me.TableLayoutPanel34.Location = New System.Drawing.Point(3, 205)
        Me.TableLayoutPanel34.Name = "TableLayoutPanel34"
        Me.TableLayoutPanel34.RowCount = 1
        Me.TableLayoutPanel34.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel34.Size = New System.Drawing.Size(212, 30)
        Me.TableLayoutPanel34.TabIndex = 5
        '
        'TableLayoutPanel33
        '
        Me.TableLayoutPanel33.ColumnCount = 2
        Me.TableLayoutPanel33.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.933851!))
        Me.TableLayoutPanel33.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 69.06615!))
        Me.TableLayoutPanel33.Location = New System.Drawing.Point(3, 169)
        Me.TableLayoutPanel33.Name = "TableLayoutPanel33"
        Me.TableLayoutPanel33.RowCount = 1
        Me.TableLayoutPanel33.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel33.Size = New System.Drawing.Size(212, 30)
        Me.TableLayoutPanel33.TabIndex = 4
        '
        'cbTBW
        '
        Me.cbTBW.AutoSize = True
        Me.cbTBW.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbTBW.Location = New System.Drawing.Point(3, 94)
        Me.cbTBW.Name = "cbTBW"
        Me.cbTBW.Size = New System.Drawing.Size(311, 26)
        Me.cbTBW.TabIndex = 1
        Me.cbTBW.Text = "Tri-Band-Watch"
        Me.cbTBW.UseVisualStyleBackColor = True
        '
        'btnMEMReset
        '
        Me.btnMEMReset.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnMEMReset.Location = New System.Drawing.Point(3, 126)
        Me.btnMEMReset.Name = "btnMEMReset"
        Me.btnMEMReset.Size = New System.Drawing.Size(311, 37)
        Me.btnMEMReset.TabIndex = 2
        Me.btnMEMReset.Text = "Memory-Reset"
        Me.btnMEMReset.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel31
        '
        Me.TableLayoutPanel31.ColumnCount = 1
        Me.TableLayoutPanel31.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel31.Controls.Add(Me.cbTunerAlwaysOn, 0, 0)
        Me.TableLayoutPanel31.Controls.Add(Me.cbDNRAlwaysOn, 0, 1)
        Me.TableLayoutPanel31.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel31.Location = New System.Drawing.Point(332, 111)
        Me.TableLayoutPanel31.Name = "TableLayoutPanel31"
        Me.TableLayoutPanel31.RowCount = 4
        Me.TableLayoutPanel31.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.068966!))
        Me.TableLayoutPanel31.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.240964!))
        Me.TableLayoutPanel31.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 57.228916!))
        Me.TableLayoutPanel31.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel31.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel31.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel31.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel31.Size = New System.Drawing.Size(218, 332)
        Me.TableLayoutPanel31.TabIndex = 9
        '
        'cbTunerAlwaysOn
        '
        Me.cbTunerAlwaysOn.AutoSize = True
        Me.cbTunerAlwaysOn.Checked = True
        Me.cbTunerAlwaysOn.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbTunerAlwaysOn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbTunerAlwaysOn.Location = New System.Drawing.Point(3, 3)
        Me.cbTunerAlwaysOn.Name = "cbTunerAlwaysOn"
        Me.cbTunerAlwaysOn.Size = New System.Drawing.Size(212, 34)
        Me.cbTunerAlwaysOn.TabIndex = 0
        Me.cbTunerAlwaysOn.Text = "Tuner always on"
        Me.cbTunerAlwaysOn.UseVisualStyleBackColor = True
        '
        'cbDNRAlwaysOn
        '
        Me.cbDNRAlwaysOn.AutoSize = True
        Me.cbDNRAlwaysOn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbDNRAlwaysOn.Location = New System.Drawing.Point(3, 43)
        Me.cbDNRAlwaysOn.Name = "cbDNRAlwaysOn"
        Me.cbDNRAlwaysOn.Size = New System.Drawing.Size(212, 28)
        Me.cbDNRAlwaysOn.TabIndex = 1
        Me.cbDNRAlwaysOn.Text = "DNR always on"
        Me.cbDNRAlwaysOn.UseVisualStyleBackColor = True
        '
        'tabQACFunctions
        '
        Me.tabQACFunctions.Controls.Add(Me.TableLayoutPanel29)
        Me.tabQACFunctions.Location = New System.Drawing.Point(4, 4)
        Me.tabQACFunctions.Name = "tabQACFunctions"
        Me.tabQACFunctions.Size = New System.Drawing.Size(559, 476)
        Me.tabQACFunctions.TabIndex = 2
        Me.tabQACFunctions.Text = "Layout"
        Me.tabQACFunctions.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel29
        '
        Me.TableLayoutPanel29.ColumnCount = 1
        Me.TableLayoutPanel29.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel29.Controls.Add(Me.dgvQACFunctions, 0, 0)
        Me.TableLayoutPanel29.Controls.Add(Me.TableLayoutPanel30, 0, 2)
        Me.TableLayoutPanel29.Controls.Add(Me.lblQACFilterInfo, 0, 1)
        Me.TableLayoutPanel29.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel29.Name = "TableLayoutPanel29"
        Me.TableLayoutPanel29.RowCount = 3
        Me.TableLayoutPanel29.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel29.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel29.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 55.0!))
        Me.TableLayoutPanel29.Size = New System.Drawing.Size(559, 476)
        Me.TableLayoutPanel29.TabIndex = 0
        '
        'dgvQACFunctions
        '
        Me.dgvQACFunctions.AllowUserToAddRows = False
        Me.dgvQACFunctions.AllowUserToDeleteRows = False
        Me.dgvQACFunctions.AllowUserToResizeColumns = False
        Me.dgvQACFunctions.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvQACFunctions.BackgroundColor = System.Drawing.Color.White
        Me.dgvQACFunctions.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvQACFunctions.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvQACFunctions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvQACFunctions.Location = New System.Drawing.Point(3, 3)
        Me.dgvQACFunctions.MultiSelect = False
        Me.dgvQACFunctions.Name = "dgvQACFunctions"
        Me.dgvQACFunctions.RowHeadersVisible = False
        Me.dgvQACFunctions.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvQACFunctions.Size = New System.Drawing.Size(553, 388)
        Me.dgvQACFunctions.TabIndex = 0
        '
        'TableLayoutPanel30
        '
        Me.TableLayoutPanel30.ColumnCount = 6
        Me.TableLayoutPanel30.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.764918!))
        Me.TableLayoutPanel30.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.307414!))
        Me.TableLayoutPanel30.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 17.72152!))
        Me.TableLayoutPanel30.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.79566!))
        Me.TableLayoutPanel30.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 7.594937!))
        Me.TableLayoutPanel30.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.63472!))
        Me.TableLayoutPanel30.Controls.Add(Me.btnDown, 1, 0)
        Me.TableLayoutPanel30.Controls.Add(Me.btnDisableAll, 3, 0)
        Me.TableLayoutPanel30.Controls.Add(Me.btnEnableAll, 2, 0)
        Me.TableLayoutPanel30.Controls.Add(Me.btnUp, 0, 0)
        Me.TableLayoutPanel30.Controls.Add(Me.PictureBox1, 4, 0)
        Me.TableLayoutPanel30.Controls.Add(Me.cbxQACFilter, 5, 0)
        Me.TableLayoutPanel30.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel30.Location = New System.Drawing.Point(3, 424)
        Me.TableLayoutPanel30.Name = "TableLayoutPanel30"
        Me.TableLayoutPanel30.RowCount = 1
        Me.TableLayoutPanel30.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel30.Size = New System.Drawing.Size(553, 49)
        Me.TableLayoutPanel30.TabIndex = 2
        '
        'btnDown
        '
        Me.btnDown.BackgroundImage = CType(resources.GetObject("btnDown.BackgroundImage"), System.Drawing.Image)
        Me.btnDown.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnDown.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnDown.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btnDown.Location = New System.Drawing.Point(57, 3)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(51, 43)
        Me.btnDown.TabIndex = 4
        Me.btnDown.UseVisualStyleBackColor = True
        '
        'btnDisableAll
        '
        Me.btnDisableAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnDisableAll.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.btnDisableAll.Location = New System.Drawing.Point(212, 3)
        Me.btnDisableAll.Name = "btnDisableAll"
        Me.btnDisableAll.Size = New System.Drawing.Size(109, 43)
        Me.btnDisableAll.TabIndex = 3
        Me.btnDisableAll.Text = "&Disable All"
        Me.btnDisableAll.UseVisualStyleBackColor = True
        '
        'btnEnableAll
        '
        Me.btnEnableAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnEnableAll.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.btnEnableAll.Location = New System.Drawing.Point(114, 3)
        Me.btnEnableAll.Name = "btnEnableAll"
        Me.btnEnableAll.Size = New System.Drawing.Size(92, 43)
        Me.btnEnableAll.TabIndex = 2
        Me.btnEnableAll.Text = "&Enable All"
        Me.btnEnableAll.UseVisualStyleBackColor = True
        '
        'btnUp
        '
        Me.btnUp.BackgroundImage = CType(resources.GetObject("btnUp.BackgroundImage"), System.Drawing.Image)
        Me.btnUp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnUp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnUp.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btnUp.Location = New System.Drawing.Point(3, 3)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(48, 43)
        Me.btnUp.TabIndex = 0
        Me.btnUp.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Location = New System.Drawing.Point(327, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(36, 43)
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = False
        '
        'cbxQACFilter
        '
        Me.cbxQACFilter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbxQACFilter.DropDownHeight = 400
        Me.cbxQACFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxQACFilter.Font = New System.Drawing.Font("Segoe UI Semilight", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxQACFilter.FormattingEnabled = True
        Me.cbxQACFilter.IntegralHeight = False
        Me.cbxQACFilter.Location = New System.Drawing.Point(369, 3)
        Me.cbxQACFilter.Name = "cbxQACFilter"
        Me.cbxQACFilter.Size = New System.Drawing.Size(181, 29)
        Me.cbxQACFilter.TabIndex = 6
        '
        'lblQACFilterInfo
        '
        Me.lblQACFilterInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblQACFilterInfo.Location = New System.Drawing.Point(3, 394)
        Me.lblQACFilterInfo.Name = "lblQACFilterInfo"
        Me.lblQACFilterInfo.Size = New System.Drawing.Size(553, 27)
        Me.lblQACFilterInfo.TabIndex = 3
        Me.lblQACFilterInfo.Text = "Info"
        Me.lblQACFilterInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'XParty
        '
        Me.XParty.Controls.Add(Me.TableLayoutPanel23)
        Me.XParty.Location = New System.Drawing.Point(4, 26)
        Me.XParty.Name = "XParty"
        Me.XParty.Size = New System.Drawing.Size(567, 504)
        Me.XParty.TabIndex = 2
        Me.XParty.Text = "3rd Party"
        Me.XParty.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel23
        '
        Me.TableLayoutPanel23.ColumnCount = 2
        Me.TableLayoutPanel23.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 45.0!))
        Me.TableLayoutPanel23.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 55.0!))
        Me.TableLayoutPanel23.Controls.Add(Me.gbLogQRZ, 1, 0)
        Me.TableLayoutPanel23.Controls.Add(Me.gbHAMQTH, 0, 0)
        Me.TableLayoutPanel23.Controls.Add(Me.TableLayoutPanel24, 1, 1)
        Me.TableLayoutPanel23.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel23.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel23.Name = "TableLayoutPanel23"
        Me.TableLayoutPanel23.RowCount = 5
        Me.TableLayoutPanel23.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 39.3736!))
        Me.TableLayoutPanel23.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 60.6264!))
        Me.TableLayoutPanel23.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel23.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel23.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel23.Size = New System.Drawing.Size(567, 504)
        Me.TableLayoutPanel23.TabIndex = 0
        '
        'gbLogQRZ
        '
        Me.gbLogQRZ.Controls.Add(Me.TableLayoutPanel10)
        Me.gbLogQRZ.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbLogQRZ.Location = New System.Drawing.Point(258, 3)
        Me.gbLogQRZ.Name = "gbLogQRZ"
        Me.gbLogQRZ.Size = New System.Drawing.Size(306, 168)
    End Sub

End Class
