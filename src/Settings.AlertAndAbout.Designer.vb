Partial Class Settings
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich. Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Settings))
        '
        'lblVE7CC
        '
        lblVE7CC.Text = "Label14"
        lblVE7CC.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblVE7CCState
        '
        lblVE7CCState.Dock = DockStyle.Fill
        lblVE7CCState.Font = New Font("Segoe UI Semilight", 22.0!, FontStyle.Bold)
        lblVE7CCState.ForeColor = Color.Red
        lblVE7CCState.Location = New Point(190, 0)
        lblVE7CCState.Name = "lblVE7CCState"
        lblVE7CCState.Size = New Size(35, 37)
        lblVE7CCState.TabIndex = 14
        lblVE7CCState.Text = "●"
        lblVE7CCState.TextAlign = ContentAlignment.MiddleCenter
        '
        'DXAlert
        '
        DXAlert.Controls.Add(TableLayoutPanel22)
        DXAlert.Location = New Point(4, 26)
        DXAlert.Name = "DXAlert"
        DXAlert.Size = New Size(567, 504)
        DXAlert.TabIndex = 4
        DXAlert.Text = "DX-Alarm"
        DXAlert.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel22
        '
        TableLayoutPanel22.ColumnCount = 1
        TableLayoutPanel22.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
        TableLayoutPanel22.Controls.Add(gbAlertSettings, 0, 0)
        TableLayoutPanel22.Dock = DockStyle.Fill
        TableLayoutPanel22.Location = New Point(0, 0)
        TableLayoutPanel22.Name = "TableLayoutPanel22"
        TableLayoutPanel22.RowCount = 1
        TableLayoutPanel22.RowStyles.Add(New RowStyle(SizeType.Percent, 50.0!))
        TableLayoutPanel22.Size = New Size(567, 504)
        TableLayoutPanel22.TabIndex = 0
        '
        'gbAlertSettings
        '
        gbAlertSettings.Controls.Add(TableLayoutPanel17)
        gbAlertSettings.Dock = DockStyle.Fill
        gbAlertSettings.Location = New Point(3, 3)
        gbAlertSettings.Name = "gbAlertSettings"
        gbAlertSettings.Size = New Size(561, 498)
        gbAlertSettings.TabIndex = 1
        gbAlertSettings.TabStop = False
        gbAlertSettings.Text = "DX-Alarm ..."
        '
        'TableLayoutPanel17
        '
        TableLayoutPanel17.ColumnCount = 1
        TableLayoutPanel17.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
        TableLayoutPanel17.Controls.Add(chkDXAlarmEnabled, 0, 0)
        TableLayoutPanel17.Controls.Add(dgvDXAlert, 0, 1)
        TableLayoutPanel17.Controls.Add(TableLayoutPanel18, 0, 2)
        TableLayoutPanel17.Controls.Add(lblDXKindOfAlert, 0, 3)
        TableLayoutPanel17.Controls.Add(tblLayoutAlert, 0, 4)
        TableLayoutPanel17.Dock = DockStyle.Fill
        TableLayoutPanel17.Location = New Point(3, 21)
        TableLayoutPanel17.Name = "TableLayoutPanel17"
        TableLayoutPanel17.RowCount = 5
        TableLayoutPanel17.RowStyles.Add(New RowStyle(SizeType.Percent, 6.637168!))
        TableLayoutPanel17.RowStyles.Add(New RowStyle(SizeType.Percent, 40.220387!))
        TableLayoutPanel17.RowStyles.Add(New RowStyle(SizeType.Percent, 12.552301!))
        TableLayoutPanel17.RowStyles.Add(New RowStyle(SizeType.Percent, 5.2301254!))
        TableLayoutPanel17.RowStyles.Add(New RowStyle(SizeType.Percent, 35.53719!))
        TableLayoutPanel17.Size = New Size(555, 474)
        TableLayoutPanel17.TabIndex = 0
        '
        'chkDXAlarmEnabled
        '
        chkDXAlarmEnabled.AutoSize = True
        chkDXAlarmEnabled.Dock = DockStyle.Fill
        chkDXAlarmEnabled.Location = New Point(3, 3)
        chkDXAlarmEnabled.Name = "chkDXAlarmEnabled"
        chkDXAlarmEnabled.Size = New Size(549, 25)
        chkDXAlarmEnabled.TabIndex = 0
        chkDXAlarmEnabled.Text = "Activate Alert Function"
        chkDXAlarmEnabled.UseVisualStyleBackColor = True
        '
        'dgvDXAlert
        '
        dgvDXAlert.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dgvDXAlert.Dock = DockStyle.Fill
        dgvDXAlert.Location = New Point(3, 34)
        dgvDXAlert.Name = "dgvDXAlert"
        dgvDXAlert.Size = New Size(549, 184)
        dgvDXAlert.TabIndex = 1
        '
        'TableLayoutPanel18
        '
        TableLayoutPanel18.ColumnCount = 4
        TableLayoutPanel18.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 25.0!))
        TableLayoutPanel18.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 25.0!))
        TableLayoutPanel18.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 25.0!))
        TableLayoutPanel18.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 25.0!))
        TableLayoutPanel18.Controls.Add(btnTestPush, 3, 0)
        TableLayoutPanel18.Controls.Add(btnDelete, 2, 0)
        TableLayoutPanel18.Controls.Add(btnChange, 1, 0)
        TableLayoutPanel18.Controls.Add(btnNew, 0, 0)
        TableLayoutPanel18.Dock = DockStyle.Fill
        TableLayoutPanel18.Location = New Point(3, 224)
        TableLayoutPanel18.Name = "TableLayoutPanel18"
        TableLayoutPanel18.RowCount = 1
        TableLayoutPanel18.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
        TableLayoutPanel18.Size = New Size(549, 53)
        TableLayoutPanel18.TabIndex = 2
        '
        'btnTestPush
        '
        btnTestPush.BackColor = Color.Yellow
        btnTestPush.Dock = DockStyle.Fill
        btnTestPush.Font = New Font("Segoe UI Semibold", 9.0F, FontStyle.Bold)
        btnTestPush.Location = New Point(414, 3)
        btnTestPush.Name = "btnTestPush"
        btnTestPush.Size = New Size(132, 47)
        btnTestPush.TabIndex = 3
        btnTestPush.Text = "Test"
        btnTestPush.UseVisualStyleBackColor = False
        '
        'btnDelete
        '
        btnDelete.BackColor = Color.Red
        btnDelete.Dock = DockStyle.Fill
        btnDelete.Font = New Font("Segoe UI Semibold", 9.0F, FontStyle.Bold)
        btnDelete.ForeColor = SystemColors.ButtonHighlight
        btnDelete.Location = New Point(277, 3)
        btnDelete.Name = "btnDelete"
        btnDelete.Size = New Size(131, 47)
        btnDelete.TabIndex = 2
        btnDelete.Text = "Delete"
        btnDelete.UseVisualStyleBackColor = False
        '
        'btnChange
        '
        btnChange.Dock = DockStyle.Fill
        btnChange.Font = New Font("Segoe UI Semibold", 9.0F, FontStyle.Bold)
        btnChange.Location = New Point(140, 3)
        btnChange.Name = "btnChange"
        btnChange.Size = New Size(131, 47)
        btnChange.TabIndex = 1
        btnChange.Text = "Change"
        btnChange.UseVisualStyleBackColor = True
        '
        'btnNew
        '
        btnNew.BackColor = Color.Lime
        btnNew.Dock = DockStyle.Fill
        btnNew.Font = New Font("Segoe UI Semibold", 9.0F, FontStyle.Bold)
        btnNew.Location = New Point(3, 3)
        btnNew.Name = "btnNew"
        btnNew.Size = New Size(131, 47)
        btnNew.TabIndex = 0
        btnNew.Text = "New"
        btnNew.UseVisualStyleBackColor = False
        '
        'lblDXKindOfAlert
        '
        lblDXKindOfAlert.AutoSize = True
        lblDXKindOfAlert.Dock = DockStyle.Fill
        lblDXKindOfAlert.Location = New Point(3, 280)
        lblDXKindOfAlert.Name = "lblDXKindOfAlert"
        lblDXKindOfAlert.Size = New Size(549, 24)
        lblDXKindOfAlert.TabIndex = 3
        lblDXKindOfAlert.Text = "Kind of Alert"
        lblDXKindOfAlert.TextAlign = ContentAlignment.MiddleLeft
        '
        'tblLayoutAlert
        '
        tblLayoutAlert.ColumnCount = 2
        tblLayoutAlert.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 90.71038!))
        tblLayoutAlert.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 9.289618!))
        tblLayoutAlert.Controls.Add(lblDXOnlyIfHidden, 0, 4)
        tblLayoutAlert.Controls.Add(lblDXInfoPushToPhone, 0, 3)
        tblLayoutAlert.Controls.Add(lblDXInfoVoiceIfActive, 0, 2)
        tblLayoutAlert.Controls.Add(lblDXInfoMSGB, 0, 1)
        tblLayoutAlert.Controls.Add(chkDXSignalSound, 1, 0)
        tblLayoutAlert.Controls.Add(chkDXMessageBox, 1, 1)
        tblLayoutAlert.Controls.Add(chkDXVoiceMessage, 1, 2)
        tblLayoutAlert.Controls.Add(chkDXPushToPhone, 1, 3)
        tblLayoutAlert.Controls.Add(lblDXInfoSignal, 0, 0)
        tblLayoutAlert.Controls.Add(tbDXCancelDoulbleAlert, 1, 5)
        tblLayoutAlert.Controls.Add(lblDXInfoIgnoreDoubleAlerts, 0, 5)
        tblLayoutAlert.Controls.Add(chkAlarmOnlyIfClusteristHidden, 1, 4)
        tblLayoutAlert.Dock = DockStyle.Fill
        tblLayoutAlert.Location = New Point(3, 307)
        tblLayoutAlert.Name = "tblLayoutAlert"
        tblLayoutAlert.RowCount = 6
        tblLayoutAlert.RowStyles.Add(New RowStyle(SizeType.Percent, 20.0!))
        tblLayoutAlert.RowStyles.Add(New RowStyle(SizeType.Percent, 20.0!))
        tblLayoutAlert.RowStyles.Add(New RowStyle(SizeType.Percent, 20.0!))
        tblLayoutAlert.RowStyles.Add(New RowStyle(SizeType.Percent, 20.0!))
        tblLayoutAlert.RowStyles.Add(New RowStyle(SizeType.Percent, 20.0!))
        tblLayoutAlert.RowStyles.Add(New RowStyle(SizeType.Absolute, 20.0!))
        tblLayoutAlert.Size = New Size(549, 164)
        tblLayoutAlert.TabIndex = 4
        '
        'lblDXOnlyIfHidden
        '
        lblDXOnlyIfHidden.AutoSize = True
        lblDXOnlyIfHidden.BackColor = SystemColors.ControlLight
        lblDXOnlyIfHidden.Dock = DockStyle.Fill
        lblDXOnlyIfHidden.ImageAlign = ContentAlignment.MiddleLeft
        lblDXOnlyIfHidden.Location = New Point(3, 112)
        lblDXOnlyIfHidden.Name = "lblDXOnlyIfHidden"
        lblDXOnlyIfHidden.Size = New Size(492, 28)
        lblDXOnlyIfHidden.TabIndex = 11
        lblDXOnlyIfHidden.Text = "Alert only if DX-Cluster is  hidden"
        lblDXOnlyIfHidden.TextAlign = ContentAlignment.MiddleLeft
        '
        'lblDXInfoPushToPhone
        '
        lblDXInfoPushToPhone.AutoSize = True
        lblDXInfoPushToPhone.Dock = DockStyle.Fill
        lblDXInfoPushToPhone.ImageAlign = ContentAlignment.MiddleLeft
        lblDXInfoPushToPhone.Location = New Point(3, 84)
        lblDXInfoPushToPhone.Name = "lblDXInfoPushToPhone"
        lblDXInfoPushToPhone.Size = New Size(492, 28)
        lblDXInfoPushToPhone.TabIndex = 8
        lblDXInfoPushToPhone.Text = "Push notification to a cell phone"
        lblDXInfoPushToPhone.TextAlign = ContentAlignment.MiddleLeft
        '
        'lblDXInfoVoiceIfActive
        '
        lblDXInfoVoiceIfActive.AutoSize = True
        lblDXInfoVoiceIfActive.BackColor = SystemColors.ControlLight
        lblDXInfoVoiceIfActive.Dock = DockStyle.Fill
        lblDXInfoVoiceIfActive.ImageAlign = ContentAlignment.MiddleLeft
        lblDXInfoVoiceIfActive.Location = New Point(3, 56)
        lblDXInfoVoiceIfActive.Name = "lblDXInfoVoiceIfActive"
        lblDXInfoVoiceIfActive.Size = New Size(492, 28)
        lblDXInfoVoiceIfActive.TabIndex = 7
        lblDXInfoVoiceIfActive.Text = "Voice"
        lblDXInfoVoiceIfActive.TextAlign = ContentAlignment.MiddleLeft
        '
        'lblDXInfoMSGB
        '
        lblDXInfoMSGB.AutoSize = True
        lblDXInfoMSGB.Dock = DockStyle.Fill
        lblDXInfoMSGB.ImageAlign = ContentAlignment.MiddleLeft
        lblDXInfoMSGB.Location = New Point(3, 28)
        lblDXInfoMSGB.Name = "lblDXInfoMSGB"
        lblDXInfoMSGB.Size = New Size(492, 28)
        lblDXInfoMSGB.TabIndex = 6
        lblDXInfoMSGB.Text = "Message Box"
        lblDXInfoMSGB.TextAlign = ContentAlignment.MiddleLeft
        '
        'chkDXSignalSound
        '
        chkDXSignalSound.AutoSize = True
        chkDXSignalSound.BackColor = Color.Transparent
        chkDXSignalSound.CheckAlign = ContentAlignment.MiddleCenter
        chkDXSignalSound.Dock = DockStyle.Fill
        chkDXSignalSound.Location = New Point(501, 3)
        chkDXSignalSound.Name = "chkDXSignalSound"
        chkDXSignalSound.Size = New Size(45, 22)
        chkDXSignalSound.TabIndex = 0
        chkDXSignalSound.UseVisualStyleBackColor = False
        '
        'chkDXMessageBox
        '
        chkDXMessageBox.AutoSize = True
        chkDXMessageBox.CheckAlign = ContentAlignment.MiddleCenter
        chkDXMessageBox.Dock = DockStyle.Fill
        chkDXMessageBox.Location = New Point(501, 31)
        chkDXMessageBox.Name = "chkDXMessageBox"
        chkDXMessageBox.Size = New Size(45, 22)
        chkDXMessageBox.TabIndex = 1
        chkDXMessageBox.UseVisualStyleBackColor = True
        '
        'chkDXVoiceMessage
        '
        chkDXVoiceMessage.AutoSize = True
        chkDXVoiceMessage.BackColor = Color.Transparent
        chkDXVoiceMessage.CheckAlign = ContentAlignment.MiddleCenter
        chkDXVoiceMessage.Dock = DockStyle.Fill
        chkDXVoiceMessage.Location = New Point(501, 59)
        chkDXVoiceMessage.Name = "chkDXVoiceMessage"
        chkDXVoiceMessage.Size = New Size(45, 22)
        chkDXVoiceMessage.TabIndex = 2
        chkDXVoiceMessage.UseVisualStyleBackColor = False
        '
        'chkDXPushToPhone
        '
        chkDXPushToPhone.AutoSize = True
        chkDXPushToPhone.CheckAlign = ContentAlignment.MiddleCenter
        chkDXPushToPhone.Dock = DockStyle.Fill
        chkDXPushToPhone.Location = New Point(501, 87)
        chkDXPushToPhone.Name = "chkDXPushToPhone"
        chkDXPushToPhone.Size = New Size(45, 22)
        chkDXPushToPhone.TabIndex = 3
        chkDXPushToPhone.UseVisualStyleBackColor = True
        '
        'lblDXInfoSignal
        '
        lblDXInfoSignal.AutoSize = True
        lblDXInfoSignal.BackColor = SystemColors.ControlLight
        lblDXInfoSignal.Dock = DockStyle.Fill
        lblDXInfoSignal.ImageAlign = ContentAlignment.MiddleLeft
        lblDXInfoSignal.Location = New Point(3, 0)
        lblDXInfoSignal.Name = "lblDXInfoSignal"
        lblDXInfoSignal.Size = New Size(492, 28)
        lblDXInfoSignal.TabIndex = 5
        lblDXInfoSignal.Text = "Sound"
        lblDXInfoSignal.TextAlign = ContentAlignment.MiddleLeft
        '
        'tbDXCancelDoulbleAlert
        '
        tbDXCancelDoulbleAlert.Dock = DockStyle.Fill
        tbDXCancelDoulbleAlert.Location = New Point(501, 143)
        tbDXCancelDoulbleAlert.Name = "tbDXCancelDoulbleAlert"
        tbDXCancelDoulbleAlert.Size = New Size(45, 25)
        tbDXCancelDoulbleAlert.TabIndex = 4
        tbDXCancelDoulbleAlert.Text = "15"
        tbDXCancelDoulbleAlert.TextAlign = HorizontalAlignment.Center
        '
        'lblDXInfoIgnoreDoubleAlerts
        '
        lblDXInfoIgnoreDoubleAlerts.AutoSize = True
        lblDXInfoIgnoreDoubleAlerts.Dock = DockStyle.Fill
        lblDXInfoIgnoreDoubleAlerts.ImageAlign = ContentAlignment.MiddleLeft
        lblDXInfoIgnoreDoubleAlerts.Location = New Point(3, 140)
        lblDXInfoIgnoreDoubleAlerts.Name = "lblDXInfoIgnoreDoubleAlerts"
        lblDXInfoIgnoreDoubleAlerts.Size = New Size(492, 24)
        lblDXInfoIgnoreDoubleAlerts.TabIndex = 9
        lblDXInfoIgnoreDoubleAlerts.Text = "Supress duplicate alarms within:"
        lblDXInfoIgnoreDoubleAlerts.TextAlign = ContentAlignment.MiddleLeft
        '
        'chkAlarmOnlyIfClusteristHidden
        '
        chkAlarmOnlyIfClusteristHidden.AutoSize = True
        chkAlarmOnlyIfClusteristHidden.BackColor = Color.Transparent
        chkAlarmOnlyIfClusteristHidden.CheckAlign = ContentAlignment.MiddleCenter
        chkAlarmOnlyIfClusteristHidden.Dock = DockStyle.Fill
        chkAlarmOnlyIfClusteristHidden.Location = New Point(501, 115)
        chkAlarmOnlyIfClusteristHidden.Name = "chkAlarmOnlyIfClusteristHidden"
        chkAlarmOnlyIfClusteristHidden.Size = New Size(45, 22)
        chkAlarmOnlyIfClusteristHidden.TabIndex = 10
        chkAlarmOnlyIfClusteristHidden.UseVisualStyleBackColor = False
        '
        'About
        '
        About.Controls.Add(TableLayoutPanel25)
        About.Font = New Font("Segoe UI Semibold", 9.0F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        About.Location = New Point(4, 26)
        About.Name = "About"
        About.Size = New Size(567, 504)
        About.TabIndex = 5
        About.Text = "About"
        About.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel25
        '
        TableLayoutPanel25.ColumnCount = 2
        TableLayoutPanel25.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 35.449734!))
        TableLayoutPanel25.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 64.55026!))
        TableLayoutPanel25.Controls.Add(TableLayoutPanel26, 0, 0)
        TableLayoutPanel25.Controls.Add(pbWorldisnotenough, 1, 0)
        TableLayoutPanel25.Dock = DockStyle.Fill
        TableLayoutPanel25.Location = New Point(0, 0)
        TableLayoutPanel25.Name = "TableLayoutPanel25"
        TableLayoutPanel25.RowCount = 1
        TableLayoutPanel25.RowStyles.Add(New RowStyle(SizeType.Percent, 25.793652!))
        TableLayoutPanel25.Size = New Size(567, 504)
        TableLayoutPanel25.TabIndex = 0
        '
        'TableLayoutPanel26
        '
        TableLayoutPanel26.ColumnCount = 1
        TableLayoutPanel26.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
        TableLayoutPanel26.Controls.Add(llHomepage, 0, 3)
        TableLayoutPanel26.Controls.Add(lbAboutCopyright, 0, 2)
        TableLayoutPanel26.Controls.Add(lbAboutVersion, 0, 1)
        TableLayoutPanel26.Controls.Add(lbAboutTitle, 0, 0)
        TableLayoutPanel26.Controls.Add(lblStatemnet, 0, 4)
        TableLayoutPanel26.Dock = DockStyle.Fill
        TableLayoutPanel26.Location = New Point(3, 3)
        TableLayoutPanel26.Name = "TableLayoutPanel26"
        TableLayoutPanel26.RowCount = 5
        TableLayoutPanel26.RowStyles.Add(New RowStyle(SizeType.Absolute, 25.0!))
        TableLayoutPanel26.RowStyles.Add(New RowStyle(SizeType.Absolute, 25.0!))
        TableLayoutPanel26.RowStyles.Add(New RowStyle(SizeType.Absolute, 25.0!))
        TableLayoutPanel26.RowStyles.Add(New RowStyle(SizeType.Absolute, 25.0!))
        TableLayoutPanel26.RowStyles.Add(New RowStyle(SizeType.Absolute, 20.0!))
        TableLayoutPanel26.Size = New Size(195, 498)
        TableLayoutPanel26.TabIndex = 4
        '
        'llHomepage
        '
        llHomepage.AutoSize = True
        llHomepage.Dock = DockStyle.Top
        llHomepage.Location = New Point(3, 75)
        llHomepage.Name = "llHomepage"
        llHomepage.Size = New Size(189, 15)
        llHomepage.TabIndex = 3
        llHomepage.TabStop = True
        llHomepage.Text = "www.homepage.example"
        llHomepage.TextAlign = ContentAlignment.MiddleLeft
        '
        'lbAboutCopyright
        '
        lbAboutCopyright.AutoSize = True
        lbAboutCopyright.Dock = DockStyle.Fill
        lbAboutCopyright.Location = New Point(3, 50)
        lbAboutCopyright.Name = "lbAboutCopyright"
        lbAboutCopyright.Size = New Size(189, 25)
        lbAboutCopyright.TabIndex = 2
        lbAboutCopyright.Text = "© 2026 by PRIBETRO"
        lbAboutCopyright.TextAlign = ContentAlignment.MiddleLeft
        '
        'lbAboutVersion
        '
        lbAboutVersion.AutoSize = True
        lbAboutVersion.Dock = DockStyle.Fill
        lbAboutVersion.Font = New Font("Arial Rounded MT Bold", 9.0F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        lbAboutVersion.Location = New Point(3, 25)
        lbAboutVersion.Name = "lbAboutVersion"
        lbAboutVersion.Size = New Size(189, 25)
        lbAboutVersion.TabIndex = 1
        lbAboutVersion.Text = "Version: "
        lbAboutVersion.TextAlign = ContentAlignment.MiddleLeft
        '
        'lbAboutTitle
        '
        lbAboutTitle.AutoSize = True
        lbAboutTitle.Dock = DockStyle.Fill
        lbAboutTitle.Location = New Point(3, 0)
        lbAboutTitle.Name = "lbAboutTitle"
        lbAboutTitle.Size = New Size(189, 25)
        lbAboutTitle.TabIndex = 0
        lbAboutTitle.Text = "QuickLog"
        lbAboutTitle.TextAlign = ContentAlignment.MiddleLeft
        '
        'lblStatemnet
        '
        lblStatemnet.AutoSize = True
        lblStatemnet.Dock = DockStyle.Fill
        lblStatemnet.Location = New Point(3, 100)
        lblStatemnet.Name = "lblStatemnet"
        lblStatemnet.Size = New Size(189, 398)
        lblStatemnet.TabIndex = 4
        lblStatemnet.Text = "Professional Amateur Radio Logbook"
        '
        'pbWorldisnotenough
        '
        pbWorldisnotenough.Image = CType(resources.GetObject("pbWorldisnotenough.Image"), Image)
        pbWorldisnotenough.Location = New Point(204, 3)
        pbWorldisnotenough.Name = "pbWorldisnotenough"
        pbWorldisnotenough.Size = New Size(360, 360)
        pbWorldisnotenough.SizeMode = PictureBoxSizeMode.StretchImage
        pbWorldisnotenough.TabIndex = 5
        pbWorldisnotenough.TabStop = False
        '
        'Settings
        '
        AutoScaleDimensions = New SizeF(7.0!, 15.0!)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(575, 534)
        Controls.Add(TabControl1)
        Controls.Add(TableLayoutPanel1)
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        KeyPreview = True
        MaximumSize = New Size(591, 573)
        Name = "Settings"
        Text = "Settings"
        TableLayoutPanel1.ResumeLayout(False)
        TableLayoutPanel3.ResumeLayout(False)
        TableLayoutPanel4.ResumeLayout(False)
        gbLevels.ResumeLayout(False)
        TabControl1.ResumeLayout(False)
        Basic.ResumeLayout(False)
        TableLayoutPanel19.ResumeLayout(False)
        TableLayoutPanel19.PerformLayout()
        CType(tbarVolume, ComponentModel.ISupportInitialize).EndInit()
        CType(tbarSpeedRate, ComponentModel.ISupportInitialize).EndInit()
        CATIF.ResumeLayout(False)
        TableLayoutPanel21.ResumeLayout(False)
        grpCatSettings.ResumeLayout(False)
        TableLayoutPanel9.ResumeLayout(False)
        TableLayoutPanel6.ResumeLayout(False)
        TableLayoutPanel6.PerformLayout()
        CType(numRigPort, ComponentModel.ISupportInitialize).EndInit()
        CType(numPollInterval, ComponentModel.ISupportInitialize).EndInit()
        grpRadio.ResumeLayout(False)
        TableLayoutPanel8.ResumeLayout(False)
        TableLayoutPanel8.PerformLayout()
        tabQAC.ResumeLayout(False)
        tabQACSettings.ResumeLayout(False)
        tabQACGeneral.ResumeLayout(False)
        TableLayoutPanel27.ResumeLayout(False)
        TableLayoutPanel27.PerformLayout()
        gbTBW.ResumeLayout(False)
        TableLayoutPanel32.ResumeLayout(False)
        TableLayoutPanel32.PerformLayout()
        tbPanTBW.ResumeLayout(False)
        tbPanTBW.PerformLayout()
        CType(numTBWMEM2, ComponentModel.ISupportInitialize).EndInit()
        CType(numTBWMEM1, ComponentModel.ISupportInitialize).EndInit()
        CType(numTBWMEM3, ComponentModel.ISupportInitialize).EndInit()
        TableLayoutPanel31.ResumeLayout(False)
        TableLayoutPanel31.PerformLayout()
        tabQACFunctions.ResumeLayout(False)
        TableLayoutPanel29.ResumeLayout(False)
        CType(dgvQACFunctions, ComponentModel.ISupportInitialize).EndInit()
        TableLayoutPanel30.ResumeLayout(False)
        CType(PictureBox1, ComponentModel.ISupportInitialize).EndInit()
        XParty.ResumeLayout(False)
        TableLayoutPanel23.ResumeLayout(False)
        gbLogQRZ.ResumeLayout(False)
        TableLayoutPanel10.ResumeLayout(False)
        TableLayoutPanel11.ResumeLayout(False)
        TableLayoutPanel11.PerformLayout()
        gbHAMQTH.ResumeLayout(False)
        TableLayoutPanel5.ResumeLayout(False)
        TableLayoutPanel5.PerformLayout()
        TableLayoutPanel24.ResumeLayout(False)
        TableLayoutPanel24.PerformLayout()
        DXCLUSTER.ResumeLayout(False)
        TableLayoutPanel20.ResumeLayout(False)
        GroupBox1.ResumeLayout(False)
        TableLayoutPanel13.ResumeLayout(False)
        TableLayoutPanel13.PerformLayout()
        GroupBox2.ResumeLayout(False)
        TableLayoutPanel14.ResumeLayout(False)
        TableLayoutPanel14.PerformLayout()
        gbDXClusterSelection.ResumeLayout(False)
        tlpDXClusterSelection.ResumeLayout(False)
        tlpDXClusterSelection.PerformLayout()
        DXAlert.ResumeLayout(False)
        TableLayoutPanel22.ResumeLayout(False)
        gbAlertSettings.ResumeLayout(False)
        TableLayoutPanel17.ResumeLayout(False)
        TableLayoutPanel17.PerformLayout()
        CType(dgvDXAlert, ComponentModel.ISupportInitialize).EndInit()
        TableLayoutPanel18.ResumeLayout(False)
        tblLayoutAlert.ResumeLayout(False)
        tblLayoutAlert.PerformLayout()
        About.ResumeLayout(False)
        TableLayoutPanel25.ResumeLayout(False)
        TableLayoutPanel26.ResumeLayout(False)
        TableLayoutPanel26.PerformLayout()
        CType(pbWorldisnotenough, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)

    End Sub

End Class
