Partial Class Settings
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Settings))
            gbLogQRZ.TabIndex = 10
            gbLogQRZ.TabStop = False
            gbLogQRZ.Text = "QRZ.com Interface ..."
            '
            'TableLayoutPanel10
            '
            TableLayoutPanel10.ColumnCount = 1
            TableLayoutPanel10.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
            TableLayoutPanel10.Controls.Add(btnSaveQRZLOGIN, 0, 1)
            TableLayoutPanel10.Controls.Add(TableLayoutPanel11, 0, 0)
            TableLayoutPanel10.Dock = DockStyle.Fill
            TableLayoutPanel10.Location = New Point(3, 21)
            TableLayoutPanel10.Name = "TableLayoutPanel10"
            TableLayoutPanel10.RowCount = 2
            TableLayoutPanel10.RowStyles.Add(New RowStyle(SizeType.Percent, 67.66917!))
            TableLayoutPanel10.RowStyles.Add(New RowStyle(SizeType.Percent, 32.3308258!))
            TableLayoutPanel10.Size = New Size(300, 144)
            TableLayoutPanel10.TabIndex = 0
            '
            'btnSaveQRZLOGIN
            '
            btnSaveQRZLOGIN.Dock = DockStyle.Fill
            btnSaveQRZLOGIN.Font = New Font("Microsoft Sans Serif", 9.0!)
            btnSaveQRZLOGIN.Location = New Point(3, 100)
            btnSaveQRZLOGIN.Name = "btnSaveQRZLOGIN"
            btnSaveQRZLOGIN.Size = New Size(294, 41)
            btnSaveQRZLOGIN.TabIndex = 0
            btnSaveQRZLOGIN.Text = "Save Settings"
            btnSaveQRZLOGIN.UseVisualStyleBackColor = True
            '
            'TableLayoutPanel11
            '
            TableLayoutPanel11.ColumnCount = 3
            TableLayoutPanel11.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 35.76389!))
            TableLayoutPanel11.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 49.65278!))
            TableLayoutPanel11.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 14.1818181!))
            TableLayoutPanel11.Controls.Add(Label1, 0, 0)
            TableLayoutPanel11.Controls.Add(Label2, 0, 1)
            TableLayoutPanel11.Controls.Add(Label3, 0, 2)
            TableLayoutPanel11.Controls.Add(tbQRZCALLSIGN, 1, 0)
            TableLayoutPanel11.Controls.Add(tbQRAPIKEY, 1, 1)
            TableLayoutPanel11.Controls.Add(tbQRZPASSWORD, 1, 2)
            TableLayoutPanel11.Controls.Add(btnShowQRZQOMPW, 2, 2)
            TableLayoutPanel11.Controls.Add(btnShowAPIKEY, 2, 1)
            TableLayoutPanel11.Dock = DockStyle.Fill
            TableLayoutPanel11.Location = New Point(3, 3)
            TableLayoutPanel11.Name = "TableLayoutPanel11"
            TableLayoutPanel11.RowCount = 3
            TableLayoutPanel11.RowStyles.Add(New RowStyle(SizeType.Percent, 33.3333321!))
            TableLayoutPanel11.RowStyles.Add(New RowStyle(SizeType.Percent, 33.3333321!))
            TableLayoutPanel11.RowStyles.Add(New RowStyle(SizeType.Percent, 34.52381!))
            TableLayoutPanel11.Size = New Size(294, 91)
            TableLayoutPanel11.TabIndex = 1
            '
            'Label1
            '
            Label1.AutoSize = True
            Label1.Dock = DockStyle.Fill
            Label1.Font = New Font("Microsoft Sans Serif", 9.0!)
            Label1.Location = New Point(3, 0)
            Label1.Name = "Label1"
            Label1.Size = New Size(99, 29)
            Label1.TabIndex = 2
            Label1.Text = "QRZ Callsign"
            Label1.TextAlign = ContentAlignment.MiddleLeft
            '
            'Label2
            '
            Label2.AutoSize = True
            Label2.Dock = DockStyle.Fill
            Label2.Font = New Font("Microsoft Sans Serif", 9.0!)
            Label2.Location = New Point(3, 29)
            Label2.Name = "Label2"
            Label2.Size = New Size(99, 29)
            Label2.TabIndex = 3
            Label2.Text = "API-Key:"
            Label2.TextAlign = ContentAlignment.MiddleLeft
            '
            'Label3
            '
            Label3.AutoSize = True
            Label3.Dock = DockStyle.Fill
            Label3.Font = New Font("Microsoft Sans Serif", 9.0!)
            Label3.Location = New Point(3, 58)
            Label3.Name = "Label3"
            Label3.Size = New Size(99, 33)
            Label3.TabIndex = 4
            Label3.Text = "QRZ Password:"
            Label3.TextAlign = ContentAlignment.MiddleLeft
            '
            'tbQRZCALLSIGN
            '
            tbQRZCALLSIGN.CharacterCasing = CharacterCasing.Upper
            tbQRZCALLSIGN.Dock = DockStyle.Fill
            tbQRZCALLSIGN.Location = New Point(108, 3)
            tbQRZCALLSIGN.Name = "tbQRZCALLSIGN"
            tbQRZCALLSIGN.Size = New Size(140, 25)
            tbQRZCALLSIGN.TabIndex = 5
            tbQRZCALLSIGN.TextAlign = HorizontalAlignment.Center
            '
            'tbQRAPIKEY
            '
            tbQRAPIKEY.Dock = DockStyle.Fill
            tbQRAPIKEY.Location = New Point(108, 32)
            tbQRAPIKEY.Name = "tbQRAPIKEY"
            tbQRAPIKEY.Size = New Size(140, 25)
            tbQRAPIKEY.TabIndex = 6
            '
            'tbQRZPASSWORD
            '
            tbQRZPASSWORD.Dock = DockStyle.Fill
            tbQRZPASSWORD.Location = New Point(108, 61)
            tbQRZPASSWORD.Name = "tbQRZPASSWORD"
            tbQRZPASSWORD.Size = New Size(140, 25)
            tbQRZPASSWORD.TabIndex = 7
            tbQRZPASSWORD.TextAlign = HorizontalAlignment.Center
            '
            'btnShowQRZQOMPW
            '
            btnShowQRZQOMPW.BackgroundImage = CType(resources.GetObject("btnShowQRZQOMPW.BackgroundImage"), Image)
            btnShowQRZQOMPW.BackgroundImageLayout = ImageLayout.Zoom
            btnShowQRZQOMPW.Dock = DockStyle.Fill
            btnShowQRZQOMPW.FlatStyle = FlatStyle.Popup
            btnShowQRZQOMPW.Location = New Point(254, 61)
            btnShowQRZQOMPW.Name = "btnShowQRZQOMPW"
            btnShowQRZQOMPW.Size = New Size(37, 27)
            btnShowQRZQOMPW.TabIndex = 8
            btnShowQRZQOMPW.UseVisualStyleBackColor = True
            '
            'btnShowAPIKEY
            '
            btnShowAPIKEY.BackgroundImage = CType(resources.GetObject("btnShowAPIKEY.BackgroundImage"), Image)
            btnShowAPIKEY.BackgroundImageLayout = ImageLayout.Zoom
            btnShowAPIKEY.Dock = DockStyle.Fill
            btnShowAPIKEY.FlatStyle = FlatStyle.Popup
            btnShowAPIKEY.Location = New Point(254, 32)
            btnShowAPIKEY.Name = "btnShowAPIKEY"
            btnShowAPIKEY.Size = New Size(37, 23)
            btnShowAPIKEY.TabIndex = 9
            btnShowAPIKEY.UseVisualStyleBackColor = True
            '
            'gbHAMQTH
            '
            gbHAMQTH.Controls.Add(TableLayoutPanel5)
            gbHAMQTH.Dock = DockStyle.Fill
            gbHAMQTH.Location = New Point(3, 3)
            gbHAMQTH.Name = "gbHAMQTH"
            gbHAMQTH.Size = New Size(249, 168)
            gbHAMQTH.TabIndex = 7
            gbHAMQTH.TabStop = False
            gbHAMQTH.Text = "HAMQTH-Interface ..."
            '
            'TableLayoutPanel5
            '
            TableLayoutPanel5.ColumnCount = 2
            TableLayoutPanel5.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 83.3333359!))
            TableLayoutPanel5.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 16.666666!))
            TableLayoutPanel5.Controls.Add(tbHAMQTHUSER, 0, 0)
            TableLayoutPanel5.Controls.Add(tbPW1, 0, 1)
            TableLayoutPanel5.Controls.Add(tbPW2, 0, 2)
            TableLayoutPanel5.Controls.Add(btnInfo, 1, 0)
            TableLayoutPanel5.Controls.Add(btnSaveHAMQTHSettings, 0, 3)
            TableLayoutPanel5.Controls.Add(btnShowPW, 1, 2)
            TableLayoutPanel5.Dock = DockStyle.Fill
            TableLayoutPanel5.Location = New Point(3, 21)
            TableLayoutPanel5.Name = "TableLayoutPanel5"
            TableLayoutPanel5.RowCount = 4
            TableLayoutPanel5.RowStyles.Add(New RowStyle(SizeType.Percent, 22.60274!))
            TableLayoutPanel5.RowStyles.Add(New RowStyle(SizeType.Percent, 20.547945!))
            TableLayoutPanel5.RowStyles.Add(New RowStyle(SizeType.Percent, 25.7142849!))
            TableLayoutPanel5.RowStyles.Add(New RowStyle(SizeType.Percent, 30.0!))
            TableLayoutPanel5.Size = New Size(243, 144)
            TableLayoutPanel5.TabIndex = 0
            '
            'tbHAMQTHUSER
            '
            tbHAMQTHUSER.CharacterCasing = CharacterCasing.Upper
            tbHAMQTHUSER.Dock = DockStyle.Fill
            tbHAMQTHUSER.Font = New Font("Microsoft Sans Serif", 9.0!)
            tbHAMQTHUSER.Location = New Point(3, 3)
            tbHAMQTHUSER.Name = "tbHAMQTHUSER"
            tbHAMQTHUSER.Size = New Size(196, 21)
            tbHAMQTHUSER.TabIndex = 0
            tbHAMQTHUSER.Text = "USER-NAME"
            tbHAMQTHUSER.TextAlign = HorizontalAlignment.Center
            '
            'tbPW1
            '
            tbPW1.Dock = DockStyle.Fill
            tbPW1.Location = New Point(3, 35)
            tbPW1.Name = "tbPW1"
            tbPW1.PasswordChar = "°"c
            tbPW1.Size = New Size(196, 25)
            tbPW1.TabIndex = 1
            tbPW1.Text = "Passwort"
            '
            'tbPW2
            '
            tbPW2.Dock = DockStyle.Fill
            tbPW2.Location = New Point(3, 64)
            tbPW2.Name = "tbPW2"
            tbPW2.PasswordChar = "°"c
            tbPW2.Size = New Size(196, 25)
            tbPW2.TabIndex = 2
            tbPW2.Text = "Passwort wiederholen"
            '
            'btnInfo
            '
            btnInfo.Dock = DockStyle.Fill
            btnInfo.FlatStyle = FlatStyle.Flat
            btnInfo.Location = New Point(205, 3)
            btnInfo.Name = "btnInfo"
            btnInfo.Size = New Size(35, 26)
            btnInfo.TabIndex = 3
            btnInfo.Text = "i"
            btnInfo.UseVisualStyleBackColor = True
            '
            'btnSaveHAMQTHSettings
            '
            btnSaveHAMQTHSettings.Dock = DockStyle.Fill
            btnSaveHAMQTHSettings.FlatStyle = FlatStyle.Flat
            btnSaveHAMQTHSettings.Font = New Font("Microsoft Sans Serif", 9.0!)
            btnSaveHAMQTHSettings.Location = New Point(3, 101)
            btnSaveHAMQTHSettings.Name = "btnSaveHAMQTHSettings"
            btnSaveHAMQTHSettings.Size = New Size(196, 40)
            btnSaveHAMQTHSettings.TabIndex = 5
            btnSaveHAMQTHSettings.Text = "Save Settings"
            btnSaveHAMQTHSettings.UseVisualStyleBackColor = True
            '
            'btnShowPW
            '
            btnShowPW.BackgroundImage = CType(resources.GetObject("btnShowPW.BackgroundImage"), Image)
            btnShowPW.BackgroundImageLayout = ImageLayout.Zoom
            btnShowPW.Dock = DockStyle.Fill
            btnShowPW.FlatStyle = FlatStyle.Popup
            btnShowPW.Location = New Point(205, 64)
            btnShowPW.Name = "btnShowPW"
            btnShowPW.Size = New Size(35, 31)
            btnShowPW.TabIndex = 4
            btnShowPW.UseVisualStyleBackColor = True
            '
            'TableLayoutPanel24
            '
            TableLayoutPanel24.ColumnCount = 2
            TableLayoutPanel24.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 84.5!))
            TableLayoutPanel24.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 15.5!))
            TableLayoutPanel24.Controls.Add(btnInfoSubscriber, 1, 3)
            TableLayoutPanel24.Controls.Add(btnQRZ_Widget, 0, 0)
            TableLayoutPanel24.Controls.Add(tbQRZ_Widget, 0, 1)
            TableLayoutPanel24.Controls.Add(cbEnableQRZ, 0, 2)
            TableLayoutPanel24.Controls.Add(cbQRZAutoReg, 0, 3)
            TableLayoutPanel24.Dock = DockStyle.Fill
            TableLayoutPanel24.Location = New Point(258, 177)
            TableLayoutPanel24.Name = "TableLayoutPanel24"
            TableLayoutPanel24.RowCount = 5
            TableLayoutPanel24.RowStyles.Add(New RowStyle(SizeType.Absolute, 50.0!))
            TableLayoutPanel24.RowStyles.Add(New RowStyle(SizeType.Absolute, 50.0!))
            TableLayoutPanel24.RowStyles.Add(New RowStyle(SizeType.Absolute, 50.0!))
            TableLayoutPanel24.RowStyles.Add(New RowStyle(SizeType.Absolute, 36.0!))
            TableLayoutPanel24.RowStyles.Add(New RowStyle(SizeType.Absolute, 34.0!))
            TableLayoutPanel24.Size = New Size(306, 263)
            TableLayoutPanel24.TabIndex = 11
            '
            'btnQRZ_Widget
            '
            btnQRZ_Widget.Dock = DockStyle.Fill
            btnQRZ_Widget.Font = New Font("Microsoft Sans Serif", 9.0!)
            btnQRZ_Widget.Location = New Point(3, 3)
            btnQRZ_Widget.Name = "btnQRZ_Widget"
            btnQRZ_Widget.Size = New Size(252, 44)
            btnQRZ_Widget.TabIndex = 8
            btnQRZ_Widget.Text = "Build QRZ.com Widget"
            btnQRZ_Widget.UseVisualStyleBackColor = True
            '
            'tbQRZ_Widget
            '
            tbQRZ_Widget.BackColor = SystemColors.ControlLightLight
            tbQRZ_Widget.BorderStyle = BorderStyle.None
            tbQRZ_Widget.Dock = DockStyle.Fill
            tbQRZ_Widget.Location = New Point(3, 53)
            tbQRZ_Widget.Multiline = True
            tbQRZ_Widget.Name = "tbQRZ_Widget"
            tbQRZ_Widget.ReadOnly = True
            tbQRZ_Widget.Size = New Size(252, 44)
            tbQRZ_Widget.TabIndex = 9
            '
            'cbEnableQRZ
            '
            cbEnableQRZ.AutoSize = True
            cbEnableQRZ.Dock = DockStyle.Fill
            cbEnableQRZ.Font = New Font("Microsoft Sans Serif", 9.0!)
            cbEnableQRZ.Location = New Point(3, 103)
            cbEnableQRZ.Name = "cbEnableQRZ"
            cbEnableQRZ.Size = New Size(252, 44)
            cbEnableQRZ.TabIndex = 10
            cbEnableQRZ.Text = "Enable QRZ Online Widget"
            cbEnableQRZ.UseVisualStyleBackColor = True
            '
            'cbQRZAutoReg
            '
            cbQRZAutoReg.AutoSize = True
            cbQRZAutoReg.Dock = DockStyle.Fill
            cbQRZAutoReg.Font = New Font("Microsoft Sans Serif", 9.0!)
            cbQRZAutoReg.Location = New Point(3, 153)
            cbQRZAutoReg.Name = "cbQRZAutoReg"
            cbQRZAutoReg.Size = New Size(252, 30)
            cbQRZAutoReg.TabIndex = 12
            cbQRZAutoReg.Text = "Write QSOs to QRZ.com "
            cbQRZAutoReg.UseVisualStyleBackColor = True
            '
            'DXCLUSTER
            '
            DXCLUSTER.Controls.Add(TableLayoutPanel20)
            DXCLUSTER.Location = New Point(4, 26)
            DXCLUSTER.Name = "DXCLUSTER"
            DXCLUSTER.Size = New Size(567, 504)
            DXCLUSTER.TabIndex = 3
            DXCLUSTER.Text = "DX-Cluster"
            DXCLUSTER.UseVisualStyleBackColor = True
            '
            'TableLayoutPanel20
            '
            TableLayoutPanel20.ColumnCount = 2
            TableLayoutPanel20.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
            TableLayoutPanel20.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 240.0!))
            TableLayoutPanel20.Controls.Add(TableLayoutPanel15, 0, 1)
            TableLayoutPanel20.Controls.Add(GroupBox1, 0, 0)
            TableLayoutPanel20.Controls.Add(GroupBox2, 1, 0)
            TableLayoutPanel20.Controls.Add(gbDXClusterSelection, 1, 1)
            TableLayoutPanel20.Dock = DockStyle.Fill
            TableLayoutPanel20.Location = New Point(0, 0)
            TableLayoutPanel20.Name = "TableLayoutPanel20"
            TableLayoutPanel20.RowCount = 2
            TableLayoutPanel20.RowStyles.Add(New RowStyle(SizeType.Percent, 50.0!))
            TableLayoutPanel20.RowStyles.Add(New RowStyle(SizeType.Percent, 50.0!))
            TableLayoutPanel20.Size = New Size(567, 504)
            TableLayoutPanel20.TabIndex = 1
            '
            'TableLayoutPanel15
            '
            TableLayoutPanel15.ColumnCount = 1
            TableLayoutPanel15.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
            TableLayoutPanel15.Dock = DockStyle.Fill
            TableLayoutPanel15.Location = New Point(3, 255)
            TableLayoutPanel15.Name = "TableLayoutPanel15"
            TableLayoutPanel15.RowCount = 1
            TableLayoutPanel15.RowStyles.Add(New RowStyle(SizeType.Percent, 93.84615!))
            TableLayoutPanel15.Size = New Size(321, 246)
            TableLayoutPanel15.TabIndex = 16
            '
            'GroupBox1
            '
            GroupBox1.Controls.Add(TableLayoutPanel13)
            GroupBox1.Dock = DockStyle.Fill
            GroupBox1.Location = New Point(3, 3)
            GroupBox1.Name = "GroupBox1"
            GroupBox1.Size = New Size(321, 246)
            GroupBox1.TabIndex = 14
            GroupBox1.TabStop = False
            GroupBox1.Text = "Band && Mode ..."
            '
            'TableLayoutPanel13
            '
            TableLayoutPanel13.ColumnCount = 3
            TableLayoutPanel13.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.33333!))
            TableLayoutPanel13.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.3333359!))
            TableLayoutPanel13.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.3333359!))
            TableLayoutPanel13.Controls.Add(chkDXDIGI, 2, 5)
            TableLayoutPanel13.Controls.Add(chkDXSSB, 1, 5)
            TableLayoutPanel13.Controls.Add(chkDXCW, 0, 5)
            TableLayoutPanel13.Controls.Add(chkDXLF, 2, 4)
            TableLayoutPanel13.Controls.Add(chkDX160m, 1, 4)
            TableLayoutPanel13.Controls.Add(chkDX80m, 0, 4)
            TableLayoutPanel13.Controls.Add(chkDX60m, 2, 3)
            TableLayoutPanel13.Controls.Add(chkDX40m, 1, 3)
            TableLayoutPanel13.Controls.Add(chkDX30m, 0, 3)
            TableLayoutPanel13.Controls.Add(chkDX20m, 2, 2)
            TableLayoutPanel13.Controls.Add(chkDX17m, 1, 2)
            TableLayoutPanel13.Controls.Add(chkDX15m, 0, 2)
            TableLayoutPanel13.Controls.Add(chkDX12m, 2, 1)
            TableLayoutPanel13.Controls.Add(chkDX10m, 1, 1)
            TableLayoutPanel13.Controls.Add(chkDX6m, 0, 1)
            TableLayoutPanel13.Controls.Add(chkDX4m, 2, 0)
            TableLayoutPanel13.Controls.Add(chkDX2m, 1, 0)
            TableLayoutPanel13.Controls.Add(chkDX70cm, 0, 0)
            TableLayoutPanel13.Dock = DockStyle.Fill
            TableLayoutPanel13.Location = New Point(3, 21)
            TableLayoutPanel13.Name = "TableLayoutPanel13"
            TableLayoutPanel13.RowCount = 6
            TableLayoutPanel13.RowStyles.Add(New RowStyle(SizeType.Percent, 16.6666679!))
            TableLayoutPanel13.RowStyles.Add(New RowStyle(SizeType.Percent, 16.6666679!))
            TableLayoutPanel13.RowStyles.Add(New RowStyle(SizeType.Percent, 16.6666679!))
            TableLayoutPanel13.RowStyles.Add(New RowStyle(SizeType.Percent, 16.6666679!))
            TableLayoutPanel13.RowStyles.Add(New RowStyle(SizeType.Percent, 16.6666679!))
            TableLayoutPanel13.RowStyles.Add(New RowStyle(SizeType.Percent, 16.6666679!))
            TableLayoutPanel13.Size = New Size(315, 222)
            TableLayoutPanel13.TabIndex = 0
            '
            'chkDXDIGI
            '
            chkDXDIGI.AutoSize = True
            chkDXDIGI.BackColor = Color.Transparent
            chkDXDIGI.Dock = DockStyle.Fill
            chkDXDIGI.Location = New Point(212, 183)
            chkDXDIGI.Name = "chkDXDIGI"
            chkDXDIGI.Size = New Size(100, 36)
            chkDXDIGI.TabIndex = 17
            chkDXDIGI.Text = "DIGI"
            chkDXDIGI.UseVisualStyleBackColor = False
            '
            'chkDXSSB
            '
            chkDXSSB.AutoSize = True
            chkDXSSB.BackColor = Color.Transparent
            chkDXSSB.Dock = DockStyle.Fill
            chkDXSSB.Location = New Point(107, 183)
            chkDXSSB.Name = "chkDXSSB"
            chkDXSSB.Size = New Size(99, 36)
            chkDXSSB.TabIndex = 16
            chkDXSSB.Text = "Phonie"
            chkDXSSB.UseVisualStyleBackColor = False
            '
            'chkDXCW
            '
            chkDXCW.AutoSize = True
            chkDXCW.BackColor = Color.Transparent
            chkDXCW.Dock = DockStyle.Fill
            chkDXCW.Location = New Point(3, 183)
            chkDXCW.Name = "chkDXCW"
            chkDXCW.Size = New Size(98, 36)
            chkDXCW.TabIndex = 15
            chkDXCW.Text = "CW"
            chkDXCW.UseVisualStyleBackColor = False
            '
            'chkDXLF
            '
            chkDXLF.AutoSize = True
            chkDXLF.Dock = DockStyle.Fill
            chkDXLF.Location = New Point(212, 147)
            chkDXLF.Name = "chkDXLF"
            chkDXLF.Size = New Size(100, 30)
            chkDXLF.TabIndex = 14
            chkDXLF.Text = "LF"
            chkDXLF.UseVisualStyleBackColor = True
            '
            'chkDX160m
            '
            chkDX160m.AutoSize = True
            chkDX160m.Dock = DockStyle.Fill
            chkDX160m.Location = New Point(107, 147)
            chkDX160m.Name = "chkDX160m"
            chkDX160m.Size = New Size(99, 30)
            chkDX160m.TabIndex = 13
            chkDX160m.Text = "160 m"
            chkDX160m.UseVisualStyleBackColor = True
            '
            'chkDX80m
            '
            chkDX80m.AutoSize = True
            chkDX80m.Dock = DockStyle.Fill
            chkDX80m.Location = New Point(3, 147)
            chkDX80m.Name = "chkDX80m"
            chkDX80m.Size = New Size(98, 30)
            chkDX80m.TabIndex = 12
            chkDX80m.Text = "80 m"
            chkDX80m.UseVisualStyleBackColor = True
            '
            'chkDX60m
            '
            chkDX60m.AutoSize = True
            chkDX60m.Dock = DockStyle.Fill
            chkDX60m.Location = New Point(212, 111)
            chkDX60m.Name = "chkDX60m"
            chkDX60m.Size = New Size(100, 30)
            chkDX60m.TabIndex = 11
            chkDX60m.Text = "60 m"
            chkDX60m.UseVisualStyleBackColor = True
            '
            'chkDX40m
            '
            chkDX40m.AutoSize = True
            chkDX40m.Dock = DockStyle.Fill
            chkDX40m.Location = New Point(107, 111)
            chkDX40m.Name = "chkDX40m"
            chkDX40m.Size = New Size(99, 30)
            chkDX40m.TabIndex = 10
            chkDX40m.Text = "40 m"
            chkDX40m.UseVisualStyleBackColor = True
            '
            'chkDX30m
            '
            chkDX30m.AutoSize = True
            chkDX30m.Dock = DockStyle.Fill
            chkDX30m.Location = New Point(3, 111)
            chkDX30m.Name = "chkDX30m"
            chkDX30m.Size = New Size(98, 30)
            chkDX30m.TabIndex = 9
            chkDX30m.Text = "30 m"
            chkDX30m.UseVisualStyleBackColor = True
            '
            'chkDX20m
            '
            chkDX20m.AutoSize = True
            chkDX20m.Dock = DockStyle.Fill
            chkDX20m.Location = New Point(212, 75)
            chkDX20m.Name = "chkDX20m"
            chkDX20m.Size = New Size(100, 30)
            chkDX20m.TabIndex = 8
            chkDX20m.Text = "20 m"
            chkDX20m.UseVisualStyleBackColor = True
            '
            'chkDX17m
            '
            chkDX17m.AutoSize = True
            chkDX17m.Dock = DockStyle.Fill
            chkDX17m.Location = New Point(107, 75)
            chkDX17m.Name = "chkDX17m"
            chkDX17m.Size = New Size(99, 30)
            chkDX17m.TabIndex = 7
            chkDX17m.Text = "17 m"
            chkDX17m.UseVisualStyleBackColor = True
            '
            'chkDX15m
            '
            chkDX15m.AutoSize = True
            chkDX15m.Dock = DockStyle.Fill
            chkDX15m.Location = New Point(3, 75)
            chkDX15m.Name = "chkDX15m"
            chkDX15m.Size = New Size(98, 30)
            chkDX15m.TabIndex = 6
            chkDX15m.Text = "15 m"
            chkDX15m.UseVisualStyleBackColor = True
            '
            'chkDX12m
            '
            chkDX12m.AutoSize = True
            chkDX12m.Dock = DockStyle.Fill
            chkDX12m.Location = New Point(212, 39)
            chkDX12m.Name = "chkDX12m"
            chkDX12m.Size = New Size(100, 30)
            chkDX12m.TabIndex = 5
            chkDX12m.Text = "12 m"
            chkDX12m.UseVisualStyleBackColor = True
            '
            'chkDX10m
            '
            chkDX10m.AutoSize = True
            chkDX10m.Dock = DockStyle.Fill
            chkDX10m.Location = New Point(107, 39)
            chkDX10m.Name = "chkDX10m"
            chkDX10m.Size = New Size(99, 30)
            chkDX10m.TabIndex = 4
            chkDX10m.Text = "10 m"
            chkDX10m.UseVisualStyleBackColor = True
            '
            'chkDX6m
            '
            chkDX6m.AutoSize = True
            chkDX6m.Dock = DockStyle.Fill
            chkDX6m.Location = New Point(3, 39)
            chkDX6m.Name = "chkDX6m"
            chkDX6m.Size = New Size(98, 30)
            chkDX6m.TabIndex = 3
            chkDX6m.Text = "6 m"
            chkDX6m.UseVisualStyleBackColor = True
            '
            'chkDX4m
            '
            chkDX4m.AutoSize = True
            chkDX4m.Dock = DockStyle.Fill
            chkDX4m.Location = New Point(212, 3)
            chkDX4m.Name = "chkDX4m"
            chkDX4m.Size = New Size(100, 30)
            chkDX4m.TabIndex = 2
            chkDX4m.Text = "4 m"
            chkDX4m.UseVisualStyleBackColor = True
            '
            'chkDX2m
            '
            chkDX2m.AutoSize = True
            chkDX2m.Dock = DockStyle.Fill
            chkDX2m.Location = New Point(107, 3)
            chkDX2m.Name = "chkDX2m"
            chkDX2m.Size = New Size(99, 30)
            chkDX2m.TabIndex = 1
            chkDX2m.Text = "2 m"
            chkDX2m.UseVisualStyleBackColor = True
            '
            'chkDX70cm
            '
            chkDX70cm.AutoSize = True
            chkDX70cm.Dock = DockStyle.Fill
            chkDX70cm.Location = New Point(3, 3)
            chkDX70cm.Name = "chkDX70cm"
            chkDX70cm.Size = New Size(98, 30)
            chkDX70cm.TabIndex = 0
            chkDX70cm.Text = "70 cm"
            chkDX70cm.UseVisualStyleBackColor = True
            '
            'GroupBox2
            '
            GroupBox2.Controls.Add(TableLayoutPanel14)
            GroupBox2.Dock = DockStyle.Fill
            GroupBox2.Location = New Point(330, 3)
            GroupBox2.Name = "GroupBox2"
            GroupBox2.Size = New Size(234, 246)
            GroupBox2.TabIndex = 17
            GroupBox2.TabStop = False
            GroupBox2.Text = "Functions ..."
            '
            'TableLayoutPanel14
            '
            TableLayoutPanel14.ColumnCount = 1
            TableLayoutPanel14.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
            TableLayoutPanel14.Controls.Add(chkVisitByDoubleClick, 0, 2)
            TableLayoutPanel14.Controls.Add(chkshowFlags, 0, 1)
            TableLayoutPanel14.Controls.Add(chkactivateCluster, 0, 0)
            TableLayoutPanel14.Controls.Add(chkQSODetails, 0, 3)
            TableLayoutPanel14.Dock = DockStyle.Fill
            TableLayoutPanel14.Location = New Point(3, 21)
            TableLayoutPanel14.Name = "TableLayoutPanel14"
            TableLayoutPanel14.RowCount = 5
            TableLayoutPanel14.RowStyles.Add(New RowStyle(SizeType.Absolute, 30.0!))
            TableLayoutPanel14.RowStyles.Add(New RowStyle(SizeType.Absolute, 30.0!))
            TableLayoutPanel14.RowStyles.Add(New RowStyle(SizeType.Absolute, 30.0!))
            TableLayoutPanel14.RowStyles.Add(New RowStyle(SizeType.Absolute, 30.0!))
            TableLayoutPanel14.RowStyles.Add(New RowStyle(SizeType.Absolute, 20.0!))
            TableLayoutPanel14.Size = New Size(228, 222)
            TableLayoutPanel14.TabIndex = 14
            '
            'chkVisitByDoubleClick
            '
            chkVisitByDoubleClick.AutoSize = True
            chkVisitByDoubleClick.Dock = DockStyle.Fill
            chkVisitByDoubleClick.Location = New Point(3, 63)
            chkVisitByDoubleClick.Name = "chkVisitByDoubleClick"
            chkVisitByDoubleClick.Size = New Size(222, 24)
            chkVisitByDoubleClick.TabIndex = 18
            chkVisitByDoubleClick.Text = "Visit Frequency by Doubleclick"
            chkVisitByDoubleClick.UseVisualStyleBackColor = True
            '
            'chkshowFlags
            '
            chkshowFlags.AutoSize = True
            chkshowFlags.Dock = DockStyle.Fill
            chkshowFlags.Location = New Point(3, 33)
            chkshowFlags.Name = "chkshowFlags"
            chkshowFlags.Size = New Size(222, 24)
            chkshowFlags.TabIndex = 17
            chkshowFlags.Text = "Show Flags"
            chkshowFlags.UseVisualStyleBackColor = True
            '
            'chkactivateCluster
            '
            chkactivateCluster.AutoSize = True
            chkactivateCluster.Dock = DockStyle.Fill
            chkactivateCluster.Location = New Point(3, 3)
            chkactivateCluster.Name = "chkactivateCluster"
            chkactivateCluster.Size = New Size(222, 24)
            chkactivateCluster.TabIndex = 16
            chkactivateCluster.Text = "Activate Cluster"
            chkactivateCluster.UseVisualStyleBackColor = True
            '
            'chkQSODetails
            '
            chkQSODetails.AutoSize = True
            chkQSODetails.Dock = DockStyle.Fill
            chkQSODetails.Location = New Point(3, 93)
            chkQSODetails.Name = "chkQSODetails"
            chkQSODetails.Size = New Size(222, 24)
            chkQSODetails.TabIndex = 19
            chkQSODetails.Text = "QSO-Details by Doubleclick"
            chkQSODetails.UseVisualStyleBackColor = True
            '
            'gbDXClusterSelection
            '
            gbDXClusterSelection.Controls.Add(tlpDXClusterSelection)
            gbDXClusterSelection.Dock = DockStyle.Fill
            gbDXClusterSelection.Location = New Point(330, 255)
            gbDXClusterSelection.Name = "gbDXClusterSelection"
            gbDXClusterSelection.Size = New Size(234, 246)
            gbDXClusterSelection.TabIndex = 18
            gbDXClusterSelection.TabStop = False
            gbDXClusterSelection.Text = "DX-Cluster Selection"
            '
            'tlpDXClusterSelection
            '
            tlpDXClusterSelection.ColumnCount = 3
            tlpDXClusterSelection.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 51.754387!))
            tlpDXClusterSelection.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 48.245613!))
            tlpDXClusterSelection.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 40.0!))
            tlpDXClusterSelection.Controls.Add(lblHamServeState, 2, 4)
            tlpDXClusterSelection.Controls.Add(lblARState, 2, 3)
            tlpDXClusterSelection.Controls.Add(lblEA7JXHState, 2, 2)
            tlpDXClusterSelection.Controls.Add(lblDXSpiderState, 2, 1)
            tlpDXClusterSelection.Controls.Add(lblHamService, 1, 4)
            tlpDXClusterSelection.Controls.Add(lblAR, 1, 3)
            tlpDXClusterSelection.Controls.Add(lblcbEA7JXH, 1, 2)
            tlpDXClusterSelection.Controls.Add(lblDXSpider, 1, 1)
            tlpDXClusterSelection.Controls.Add(cbHamServe, 0, 4)
            tlpDXClusterSelection.Controls.Add(cbAR, 0, 3)
            tlpDXClusterSelection.Controls.Add(cbEA7JXH, 0, 2)
            tlpDXClusterSelection.Controls.Add(cbDXSpider, 0, 1)
            tlpDXClusterSelection.Controls.Add(cbVE7CC, 0, 0)
            tlpDXClusterSelection.Controls.Add(lblVE7CC, 1, 0)
            tlpDXClusterSelection.Controls.Add(lblVE7CCState, 2, 0)
            tlpDXClusterSelection.Dock = DockStyle.Fill
            tlpDXClusterSelection.Location = New Point(3, 21)
            tlpDXClusterSelection.Name = "tlpDXClusterSelection"
            tlpDXClusterSelection.RowCount = 6
            tlpDXClusterSelection.RowStyles.Add(New RowStyle(SizeType.Percent, 16.666666!))
            tlpDXClusterSelection.RowStyles.Add(New RowStyle(SizeType.Percent, 16.666666!))
            tlpDXClusterSelection.RowStyles.Add(New RowStyle(SizeType.Percent, 16.666666!))
            tlpDXClusterSelection.RowStyles.Add(New RowStyle(SizeType.Percent, 16.666666!))
            tlpDXClusterSelection.RowStyles.Add(New RowStyle(SizeType.Percent, 16.666666!))
            tlpDXClusterSelection.RowStyles.Add(New RowStyle(SizeType.Percent, 16.666666!))
            tlpDXClusterSelection.Size = New Size(228, 222)
            tlpDXClusterSelection.TabIndex = 0
            '
            'lblHamServeState
            '
            lblHamServeState.Dock = DockStyle.Fill
            lblHamServeState.Font = New Font("Segoe UI Semilight", 22.0!, FontStyle.Bold)
            lblHamServeState.ForeColor = Color.Red
            lblHamServeState.Location = New Point(190, 148)
            lblHamServeState.Name = "lblHamServeState"
            lblHamServeState.Size = New Size(35, 37)
            lblHamServeState.TabIndex = 18
            lblHamServeState.Text = "●"
            lblHamServeState.TextAlign = ContentAlignment.MiddleCenter
            '
            'lblARState
            '
            lblARState.Dock = DockStyle.Fill
            lblARState.Font = New Font("Segoe UI Semilight", 22.0!, FontStyle.Bold)
            lblARState.ForeColor = Color.Red
            lblARState.Location = New Point(190, 111)
            lblARState.Name = "lblARState"
            lblARState.Size = New Size(35, 37)
            lblARState.TabIndex = 17
            lblARState.Text = "●"
            lblARState.TextAlign = ContentAlignment.MiddleCenter
            '
            'lblEA7JXHState
            '
            lblEA7JXHState.Dock = DockStyle.Fill
            lblEA7JXHState.Font = New Font("Segoe UI Semilight", 22.0!, FontStyle.Bold)
            lblEA7JXHState.ForeColor = Color.Red
            lblEA7JXHState.Location = New Point(190, 74)
            lblEA7JXHState.Name = "lblEA7JXHState"
            lblEA7JXHState.Size = New Size(35, 37)
            lblEA7JXHState.TabIndex = 16
            lblEA7JXHState.Text = "●"
            lblEA7JXHState.TextAlign = ContentAlignment.MiddleCenter
            '
            'lblDXSpiderState
            '
            lblDXSpiderState.Dock = DockStyle.Fill
            lblDXSpiderState.Font = New Font("Segoe UI Semilight", 22.0!, FontStyle.Bold)
            lblDXSpiderState.ForeColor = Color.Red
            lblDXSpiderState.Location = New Point(190, 37)
            lblDXSpiderState.Name = "lblDXSpiderState"
            lblDXSpiderState.Size = New Size(35, 37)
            lblDXSpiderState.TabIndex = 15
            lblDXSpiderState.Text = "●"
            lblDXSpiderState.TextAlign = ContentAlignment.MiddleCenter
            '
            'lblHamService
            '
            lblHamService.AutoSize = True
            lblHamService.Dock = DockStyle.Fill
            lblHamService.Location = New Point(100, 148)
            lblHamService.Name = "lblHamService"
            lblHamService.Size = New Size(84, 37)
            lblHamService.TabIndex = 13
            lblHamService.Text = "Label18"
            lblHamService.TextAlign = ContentAlignment.MiddleCenter
            '
            'lblAR
            '
            lblAR.AutoSize = True
            lblAR.Dock = DockStyle.Fill
            lblAR.Location = New Point(100, 111)
            lblAR.Name = "lblAR"
            lblAR.Size = New Size(84, 37)
            lblAR.TabIndex = 12
            lblAR.Text = "Label17"
            lblAR.TextAlign = ContentAlignment.MiddleCenter
            '
            'lblcbEA7JXH
            '
            lblcbEA7JXH.AutoSize = True
            lblcbEA7JXH.Dock = DockStyle.Fill
            lblcbEA7JXH.Location = New Point(100, 74)
            lblcbEA7JXH.Name = "lblcbEA7JXH"
            lblcbEA7JXH.Size = New Size(84, 37)
            lblcbEA7JXH.TabIndex = 11
            lblcbEA7JXH.Text = "Label16"
            lblcbEA7JXH.TextAlign = ContentAlignment.MiddleCenter
            '
            'lblDXSpider
            '
            lblDXSpider.AutoSize = True
            lblDXSpider.Dock = DockStyle.Fill
            lblDXSpider.Location = New Point(100, 37)
            lblDXSpider.Name = "lblDXSpider"
            lblDXSpider.Size = New Size(84, 37)
            lblDXSpider.TabIndex = 10
            lblDXSpider.Text = "Label15"
            lblDXSpider.TextAlign = ContentAlignment.MiddleCenter
            '
            'cbHamServe
            '
            cbHamServe.AutoSize = True
            cbHamServe.Dock = DockStyle.Fill
            cbHamServe.Location = New Point(3, 151)
            cbHamServe.Name = "cbHamServe"
            cbHamServe.Size = New Size(91, 31)
            cbHamServe.TabIndex = 8
            cbHamServe.Text = "HamServe"
            cbHamServe.UseVisualStyleBackColor = True
            '
            'cbAR
            '
            cbAR.AutoSize = True
            cbAR.Dock = DockStyle.Fill
            cbAR.Location = New Point(3, 114)
            cbAR.Name = "cbAR"
            cbAR.Size = New Size(91, 31)
            cbAR.TabIndex = 6
            cbAR.Text = "AR"
            cbAR.UseVisualStyleBackColor = True
            '
            'cbEA7JXH
            '
            cbEA7JXH.AutoSize = True
            cbEA7JXH.Dock = DockStyle.Fill
            cbEA7JXH.Location = New Point(3, 77)
            cbEA7JXH.Name = "cbEA7JXH"
            cbEA7JXH.Size = New Size(91, 31)
            cbEA7JXH.TabIndex = 4
            cbEA7JXH.Text = "EA7JXH"
            cbEA7JXH.UseVisualStyleBackColor = True
            '
            'cbDXSpider
            '
            cbDXSpider.AutoSize = True
            cbDXSpider.Dock = DockStyle.Fill
            cbDXSpider.Location = New Point(3, 40)
            cbDXSpider.Name = "cbDXSpider"
            cbDXSpider.Size = New Size(91, 31)
            cbDXSpider.TabIndex = 2
            cbDXSpider.Text = "DXSpider"
            cbDXSpider.UseVisualStyleBackColor = True
            '
            'cbVE7CC
            '
            cbVE7CC.AutoSize = True
            cbVE7CC.Dock = DockStyle.Fill
            cbVE7CC.Location = New Point(3, 3)
            cbVE7CC.Name = "cbVE7CC"
            cbVE7CC.Size = New Size(91, 31)
            cbVE7CC.TabIndex = 0
            cbVE7CC.Text = "VE7CC"
            cbVE7CC.UseVisualStyleBackColor = True
            '
            'lblVE7CC
            '
            lblVE7CC.AutoSize = True
            lblVE7CC.Dock = DockStyle.Fill
            lblVE7CC.Location = New Point(100, 0)
            lblVE7CC.Name = "lblVE7CC"
            lblVE7CC.Size = New Size(84, 37)
            lblVE7CC.TabIndex = 9
        End Sub

End Class
