' Loads the settings form's controls from My.Settings and writes them back: DX-cluster band, mode
' and cluster filters, personal data, HAMQTH and QRZ logins, speech output, autostart and the CAT
' radio connection. While personal and CAT values load, isVisualLoading is set so change handlers
' don't save half-filled state back; the DX-cluster handler checks isLoading instead. CAT edits
' are persisted at once by SaveAllCatSettings, which raises CatSettingsChanged, and DX checkbox
' edits go through DXSettingsChanged, which saves and then pushes the change to the open Form1.
' Key shortcuts back up or restore the user profile, and F11 saves everything and closes the form.
Imports System.Globalization
Imports System.Speech.Synthesis

Partial Public Class Settings
    Inherits Form

    ''' <summary>
    ''' Mirror of SaveDXClusterSettings: each checkbox maps to one setting, so a new band or cluster
    ''' needs a line in both methods and in the Handles list of DXSettingsChanged. Each assignment
    ''' that changes a box raises CheckedChanged and so runs DXSettingsChanged, which saves unless
    ''' isLoading is True.
    ''' </summary>
    Private Sub LoadDXClusterSettings()
        chkDX70cm.Checked = My.Settings.myDX70cm
        chkDX2m.Checked = My.Settings.myDX2m
        chkDX4m.Checked = My.Settings.myDX4m
        chkDX6m.Checked = My.Settings.myDX6m
        chkDX10m.Checked = My.Settings.myDX10m
        chkDX12m.Checked = My.Settings.myDX12m
        chkDX15m.Checked = My.Settings.myDX15m
        chkDX17m.Checked = My.Settings.myDX17m
        chkDX20m.Checked = My.Settings.myDX20m
        chkDX30m.Checked = My.Settings.myDX30m
        chkDX40m.Checked = My.Settings.myDX40m
        chkDX60m.Checked = My.Settings.myDX60m
        chkDX80m.Checked = My.Settings.myDX80m
        chkDX160m.Checked = My.Settings.myDX160m
        chkDXLF.Checked = My.Settings.myDXLF
        chkDXCW.Checked = My.Settings.myDXCW
        chkDXSSB.Checked = My.Settings.myDXSSB
        chkDXDIGI.Checked = My.Settings.myDXDIGI
        chkactivateCluster.Checked = My.Settings.myDXClusterVisible
        chkshowFlags.Checked = My.Settings.myDXShowFlags
        chkVisitByDoubleClick.Checked = My.Settings.myDXAutoTuneEnabled
        cbVE7CC.Checked = My.Settings.myDXClusterVE7CC
        cbDXSpider.Checked = My.Settings.myDXClusterDXSpider
        cbEA7JXH.Checked = My.Settings.myDXClusterEA7JXH
        cbAR.Checked = My.Settings.myDXClusterAR
        cbHamServe.Checked = My.Settings.myDXClusterHamServe
    End Sub

    ''' <summary>
    ''' Writes every DX checkbox back in one pass, not just the one that changed, so the stored
    ''' filters always match the whole form.
    ''' </summary>
    Private Sub SaveDXClusterSettings()
        My.Settings.myDX70cm = chkDX70cm.Checked
        My.Settings.myDX2m = chkDX2m.Checked
        My.Settings.myDX4m = chkDX4m.Checked
        My.Settings.myDX6m = chkDX6m.Checked
        My.Settings.myDX10m = chkDX10m.Checked
        My.Settings.myDX12m = chkDX12m.Checked
        My.Settings.myDX15m = chkDX15m.Checked
        My.Settings.myDX17m = chkDX17m.Checked
        My.Settings.myDX20m = chkDX20m.Checked
        My.Settings.myDX30m = chkDX30m.Checked
        My.Settings.myDX40m = chkDX40m.Checked
        My.Settings.myDX60m = chkDX60m.Checked
        My.Settings.myDX80m = chkDX80m.Checked
        My.Settings.myDX160m = chkDX160m.Checked
        My.Settings.myDXLF = chkDXLF.Checked
        My.Settings.myDXCW = chkDXCW.Checked
        My.Settings.myDXSSB = chkDXSSB.Checked
        My.Settings.myDXDIGI = chkDXDIGI.Checked
        My.Settings.myDXClusterVisible = chkactivateCluster.Checked
        My.Settings.myDXShowFlags = chkshowFlags.Checked
        My.Settings.myDXAutoTuneEnabled = chkVisitByDoubleClick.Checked
        My.Settings.myDXClusterVE7CC = cbVE7CC.Checked
        My.Settings.myDXClusterDXSpider = cbDXSpider.Checked
        My.Settings.myDXClusterEA7JXH = cbEA7JXH.Checked
        My.Settings.myDXClusterAR = cbAR.Checked
        My.Settings.myDXClusterHamServe = cbHamServe.Checked
        ' Persists the user-scoped settings; without it the values live only until the process
        ' ends.
        My.Settings.Save()
    End Sub
    ' ******************** CAT-Einstellungen - START ********************
    Private Sub cboCompany_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCompany.SelectedIndexChanged
        ' The model list always belongs to the current manufacturer, so it is emptied first; with
        ' no manufacturer selected it stays empty.
        cboDevice.Items.Clear()
        If cboCompany.SelectedItem IsNot Nothing Then
            Dim selectedCompany As String = cboCompany.SelectedItem.ToString()
            ' Models of the chosen manufacturer from the rigs list, sorted by model name so the
            ' list order doesn't depend on the order of the definitions.
            For Each device As RigDefinition In rigs _
            .Where(Function(r) r.Manufacturer = selectedCompany) _
            .OrderBy(Function(r) r.Model)
                cboDevice.Items.Add(device.Model)
            Next
            ' Nur automatisch auswählen, wenn UI bereits geladen ist
            If Not isVisualLoading AndAlso cboDevice.Items.Count > 0 Then
                ' Skipped during loading so the saved device, set right after the manufacturer in
                ' LoadPersonalSettingsToControls, isn't replaced by the first model.
                cboDevice.SelectedIndex = 0
            End If
        End If
    End Sub

    ' ******************** Sprachausgabe - START ********************
    Private Sub LoadVoices()
        ' Rebuilt from scratch on each call; entries added before a failure stay in the list,
        ' followed by the error line.
        listVoices.Items.Clear()
        ' Tracks display strings already shown, because two voices can collapse to the same
        ' "language | name" text once the prefixes are stripped.
        Dim addedVoices As New HashSet(Of String)
        Try
            ' The synthesizer is only needed to enumerate voices and is disposed right after.
            Using synthesizer As New SpeechSynthesizer()
                For Each installedVoice As InstalledVoice In synthesizer.GetInstalledVoices()
                    Dim info As VoiceInfo = installedVoice.VoiceInfo
                    ' Sprache holen:
                    Dim lang As String = New CultureInfo(info.Culture.Name).TwoLetterISOLanguageName.ToUpper()
                    ' Stimmname bereinigen (nur Name, KEIN Gender!):
                    Dim cleanName As String = info.Name.Replace("Microsoft", "").Replace("Desktop", "").Trim()
                    ' Eintrag ohne Gender zusammensetzen:
                    Dim displayEntry As String = $"{lang} | {cleanName}"
                    ' HashSet.Add returns False for a string already present, so a duplicate entry
                    ' is skipped. For example, a voice named "Microsoft Hedda Desktop" with
                    ' culture de-DE becomes "DE | Hedda", and a second voice producing the same
                    ' text is not added again.
                    If addedVoices.Add(displayEntry) Then
                        listVoices.Items.Add(displayEntry)
                    End If
                Next
            End Using
        Catch ex As Exception
            listVoices.Items.Add("Fehler beim Laden der Stimmen")
        End Try
    End Sub
    ' ******************** Sprachausgabe - ENDE ********************
    ' HAMQTH
    Private Sub btnShowPW_Click(sender As Object, e As EventArgs) Handles btnShowPW.Click
        ' Both password boxes follow the state of tbPW1; a PasswordChar of ChrW(0) shows the text
        ' in plain form, so each click flips both between hidden and visible.
        Dim newChar As Char = If(tbPW1.PasswordChar = "*"c, ChrW(0), "*"c)
        tbPW1.PasswordChar = newChar
        tbPW2.PasswordChar = newChar
    End Sub

    Private Sub btnSaveHAMQTHSettings_Click(sender As Object, e As EventArgs) Handles btnSaveHAMQTHSettings.Click
        ' The two boxes must match before anything is stored; on mismatch nothing is saved and the
        ' user is told.
        If tbPW1.Text <> tbPW2.Text Then
            MessageBox.Show("Passwörter stimmen nicht überein!", "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        My.Settings.myUserName = tbHAMQTHUSER.Text
        My.Settings.myPassword = tbPW1.Text
        My.Settings.Save()
        MessageBox.Show("Daten gespeichert.", "Erfolg", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
    ' ALLE Werte laden
    Private Sub LoadPersonalSettingsToControls()
        ' Raised for the whole load so handlers guarded by isVisualLoading (CAT and QRZ options,
        ' device auto-select) don't save or overwrite while controls are being filled; it is
        ' cleared at the end.
        isVisualLoading = True
        tbMyCall.Text = My.Settings.MyCall
        tbMyQTH.Text = My.Settings.MyQTH
        tbMyGrid.Text = My.Settings.tbMyLocator
        tbOperatorname.Text = My.Settings.MyOperatorname
        tbHAMQTHUSER.Text = My.Settings.myUserName
        tbPW1.Text = My.Settings.myPassword
        tbPW2.Text = My.Settings.myPassword
        tbQRZCALLSIGN.Text = My.Settings.mytbQRZCALLSIGN
        tbQRAPIKEY.Text = My.Settings.mytbQRZBOOK
        tbQRZPASSWORD.Text = My.Settings.mytbQRZPASSWORD
        tbPushTarget.Text = My.Settings.myPushTarget
        cbSpeechOutput.Checked = My.Settings.myHelp
        ' TrackBar.Value throws for values outside Minimum..Maximum, so an out-of-range stored
        ' value is ignored and the bar keeps its current position.
        If My.Settings.mySpeed >= tbarSpeedRate.Minimum AndAlso My.Settings.mySpeed <= tbarSpeedRate.Maximum Then
            tbarSpeedRate.Value = My.Settings.mySpeed
        End If
        If My.Settings.myVolume >= tbarVolume.Minimum AndAlso My.Settings.myVolume <= tbarVolume.Maximum Then
            tbarVolume.Value = My.Settings.myVolume
        End If
        chkCatEnabled.Checked = My.Settings.myCatEnabled
        cmbCatConnectionType.Text = My.Settings.myCatConnectionType
        ' Setting the manufacturer first can fire cboCompany_SelectedIndexChanged, which clears
        ' and refills cboDevice; the device text is set only afterwards so it isn't wiped.
        cboCompany.Text = My.Settings.myCompany
        cboDevice.Text = My.Settings.myDevice
        cmbComPort.Text = My.Settings.myComPort
        cmbBaudrate.Text = My.Settings.myBaudrate
        txtRigHost.Text = My.Settings.myRigHost
        ' NumericUpDown.Value also throws outside its range, so port and poll interval are only
        ' applied when they fit the control's limits.
        If My.Settings.myRigPort >= numRigPort.Minimum AndAlso My.Settings.myRigPort <= numRigPort.Maximum Then
            numRigPort.Value = My.Settings.myRigPort
        End If
        If My.Settings.myPollInterval >= numPollInterval.Minimum AndAlso My.Settings.myPollInterval <= numPollInterval.Maximum Then
            numPollInterval.Value = My.Settings.myPollInterval
        End If
        isVisualLoading = False
    End Sub

    ''' <summary>
    ''' Runs on every change of the box, saving the choice and creating or removing the startup
    ''' shortcut right away.
    ''' </summary>
    Private Sub cbAutostart_CheckedChanged(sender As Object, e As EventArgs) Handles cbAutostart.CheckedChanged
        My.Settings.myAutostart = cbAutostart.Checked
        My.Settings.Save()
        UpdateAutostart()
    End Sub


    ''' <summary>
    ''' Autostart is a shortcut in the user's Startup folder pointing at the running executable;
    ''' enabling writes or overwrites it, disabling deletes it if it exists.
    ''' </summary>
    Private Sub UpdateAutostart()
        Dim startupFolder = Environment.GetFolderPath(Environment.SpecialFolder.Startup)
        Dim shortcutPath = IO.Path.Combine(startupFolder, "QuickLog.lnk")
        If My.Settings.myAutostart Then
            ' Late-bound COM call to the Windows Script Host shell object, whose CreateShortcut
            ' returns an object for the .lnk path that is written to disk by Save.
            Dim wsh = CreateObject("WScript.Shell")
            Dim shortcut = wsh.CreateShortcut(shortcutPath)
            shortcut.TargetPath = Application.ExecutablePath
            shortcut.WorkingDirectory = Application.StartupPath
            shortcut.Description = "QuickLog"
            shortcut.Save()
        Else
            ' Deleting only when the file exists keeps turning autostart off a no-op when no
            ' shortcut was made.
            If IO.File.Exists(shortcutPath) Then
                IO.File.Delete(shortcutPath)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Call, location and locator are trimmed (call and locator also upper-cased) and written back
    ''' to the text boxes, so the form shows exactly what gets stored.
    ''' </summary>
    Private Sub SaveCurrentSettings()
        My.Settings.myVolume = tbarVolume.Value
        My.Settings.mySpeed = tbarSpeedRate.Value
        My.Settings.myHelp = cbSpeechOutput.Checked
        tbMyCall.Text = tbMyCall.Text.Trim.ToUpper
        tbMyQTH.Text = tbMyQTH.Text.Trim
        tbMyGrid.Text = tbMyGrid.Text.Trim.ToUpper
        My.Settings.MyCall = tbMyCall.Text
        My.Settings.MyQTH = tbMyQTH.Text
        My.Settings.tbMyLocator = tbMyGrid.Text
        ' CAT-Einstellungen speichern und Event auslösen
        SaveAllCatSettings()
        ' Event auslösen, damit Form1 die Änderungen sofort übernimmt:
        RaiseEvent CatSettingsChanged(Me, EventArgs.Empty)
        ' Final save after the CAT settings, covering the speech and personal values set above.
        My.Settings.Save()
    End Sub
    ' Save und Exit beim DRUCK von START
    Private Sub Settings_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Profil sichern mit Strg+S
        If e.Control AndAlso e.KeyCode = Keys.S Then
            ' Handled and SuppressKeyPress keep Ctrl+S from also reaching the focused control as a
            ' keystroke.
            e.Handled = True
            e.SuppressKeyPress = True
            ' Backup and restore both use the path from UserProfileBackup.ProfilePath, so a
            ' restore reads what the last Ctrl+S wrote.
            Dim backupPath As String = UserProfileBackup.ProfilePath()
            UserProfileBackup.ExportUserProfile(backupPath)
            MessageBox.Show("QuickLog-Profil erfolgreich gesichert.", "QuickLog", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' Profil wiederherstellen mit Strg+R
        If e.Control AndAlso e.KeyCode = Keys.R Then
            e.Handled = True
            e.SuppressKeyPress = True
            Dim backupPath As String = UserProfileBackup.ProfilePath()
            ' Any answer other than No goes on to the restore.
            If MessageBox.Show("Persönliche Daten aus der Sicherung wiederherstellen?", "QuickLog", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.No Then
                Try
                    UserProfileBackup.ImportUserProfile(backupPath)
                    ' Reload makes My.Settings pick up the values written by the import before
                    ' they are copied into the controls; without it the form would show the old
                    ' in-memory values.
                    My.Settings.Reload()
                    LoadPersonalSettingsToControls()
                    MessageBox.Show("QuickLog-Profil erfolgreich wiederhergestellt", "QuickLog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Catch ex As Exception
                    MessageBox.Show("Wiederherstellung fehlgeschlagen:" & vbCrLf & ex.Message, "QuickLog", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
            ' Each shortcut ends the handler so one key press triggers only one action.
            Exit Sub
        End If
        ' F11 = Speichern und Schließen
        If e.KeyCode = Keys.F11 Then
            e.Handled = True
            e.SuppressKeyPress = True
            ' Settings are saved before DialogResult is set and the form closes, so the caller
            ' sees OK only after the values are stored.
            SaveCurrentSettings()
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    ' ******************** CAT-Einstellungen - START ********************
    Private Sub SaveAllCatSettings()
        ' Text values are trimmed before storing, so stray spaces in a COM port or baud rate don't
        ' reach the saved connection settings.
        My.Settings.myCatEnabled = chkCatEnabled.Checked
        My.Settings.myCatConnectionType = cmbCatConnectionType.Text.Trim
        My.Settings.myCompany = cboCompany.Text.Trim
        My.Settings.myDevice = cboDevice.Text.Trim
        My.Settings.myComPort = cmbComPort.Text.Trim
        My.Settings.myBaudrate = cmbBaudrate.Text.Trim
        My.Settings.myRigHost = txtRigHost.Text
        ' The numeric boxes hold Decimal values and are converted to Integer for the settings.
        My.Settings.myRigPort = CInt(numRigPort.Value)
        My.Settings.myPollInterval = CInt(numPollInterval.Value)
        My.Settings.Save()
        RaiseEvent CatSettingsChanged(Me, EventArgs.Empty)
    End Sub
    ''' <summary>
    ''' Does nothing while the form is loading; otherwise copies the device text into cmbRigModel
    ''' and saves all CAT settings. Text is used so a model typed in, with no list item selected,
    ''' still counts.
    ''' </summary>
    Private Sub CatControl_Changed(sender As Object, e As EventArgs)
        If Not isVisualLoading Then
            ' cboDevice.Text verwenden statt SelectedItem
            cmbRigModel.Text = cboDevice.Text
            SaveAllCatSettings()
        End If
    End Sub
    ''' <summary>
    ''' Same load guard as CatControl_Changed, but only saves, without touching cmbRigModel.
    ''' </summary>
    Private Sub CatValue_Changed(sender As Object, e As EventArgs)
        If Not isVisualLoading Then
            SaveAllCatSettings()
        End If
    End Sub
    ' ******************** CAT-Einstellungen - ENDE ********************
    Private Sub btnInfo_Click(sender As Object, e As EventArgs) Handles btnInfo.Click
        MsgBox("Diese Funktion dient dazu, Rufzeichen aus aller Welt zuzuordnen. Grundlage hierfür ist, dass Sie selbst bei der Datenbank HAMQTH registriert sind." & vbNewLine & vbNewLine &
               "Melden Sie sich unter https://www.hamqth.com/login.php an bzw. erstellen Sie einen Account. Merken Sie sich Ihren Nutzernamen und das Passwort und geben Sie dieses hier ein." & vbNewLine & vbNewLine &
               "Dies ist die Voraussetzung dafür, dass viele Rufzeichen erkannt und die Zusatzinformationen bzgl. Name des OM und seinem QTH automatisch bei QuickLog geladen werden." & vbNewLine & vbNewLine &
               "Sie stimmen mit Erstellen eines Accounts ausdrücklich zu, dass Dritte diese Informationen erhalten können. Welche Informationen Sie teilen, bestimmen Sie selbst bei der Pflege Ihres HAMQTH-Accounts.",
               MsgBoxStyle.Information, "Datenschutzhinweis")
    End Sub

    Private Sub btnTestCat_Click(sender As Object, e As EventArgs) Handles btnTestCat.Click
        ' While the main form's CAT timer runs, the dialog shows the stored connection and the
        ' main form's current frequency, band and mode instead of opening the serial port.
        If Form1.tmrCAT.Enabled Then
            MessageBox.Show($"CAT ist bereits aktiv." & vbCrLf & vbCrLf &
                            $"Hersteller: {My.Settings.myCompany}" & vbCrLf &
                            $"Gerät: {My.Settings.myDevice}" & vbCrLf &
                            $"COM-Port: {My.Settings.myComPort}" & vbCrLf &
                            $"Baudrate: {My.Settings.myBaudrate}" & vbCrLf & vbCrLf &
                            $"--- Aktuelle Daten ---" & vbCrLf &
                            $"Frequenz: {Form1.AktuelleFrequenz:N0} Hz" & vbCrLf &
                            $"Band: {Form1.AktuellesBand}" & vbCrLf &
                            $"Betriebsart: {Form1.AktuellerMode}",
                            "CAT-Diagnose", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Try
            ' Opens the port with the typed name and baud rate as 8N1; an empty or non-numeric
            ' baud rate makes CInt throw, which ends in the catch below like any other connection
            ' error.
            Using port As New IO.Ports.SerialPort(cmbComPort.Text, CInt(cmbBaudrate.Text), IO.Ports.Parity.None, 8, IO.Ports.StopBits.One)
                port.ReadTimeout = 2000
                port.WriteTimeout = 2000
                port.Open()
                port.Write("FA;") ' Frequenz abfragen
                ' ReadExisting returns only what has already arrived, so the short pause gives the
                ' radio time to answer before the buffer is read.
                Threading.Thread.Sleep(200)
                Dim frequenz As Long
                ' A reply such as "FA00014074000;" becomes 14074000 and shows as "14,074,000 Hz",
                ' or "14.074.000" under a German culture. No reply, or one that cannot be parsed,
                ' ends in the catch below.
                If Not Long.TryParse(port.ReadExisting().Replace("FA", "").Replace(";", ""), frequenz) Then
                    ' Turns a missing or unreadable frequency reply into an exception, so the mode
                    ' query is never sent.
                    Throw New TimeoutException("Keine gültige Antwort vom Funkgerät.")
                End If
                port.Write("MD0;") ' Betriebsart abfragen
                Threading.Thread.Sleep(200)
                ' The mode reply isn't checked; whatever remains after removing "MD" and ";" is
                ' shown as the raw code, possibly empty.
                Dim modeChar As String = port.ReadExisting().Replace("MD", "").Replace(";", "")
                MessageBox.Show($"Verbindung erfolgreich!" & vbCrLf & vbCrLf &
                                $"Frequenz: {frequenz:N0} Hz" & vbCrLf &
                                $"Betriebsart-Code: {modeChar}",
                                "CAT-Test")
            End Using
        Catch ex As Exception
            ' The Using block has closed the port by now, on success and on failure alike.
            MessageBox.Show("Fehler beim Verbindungstest: " & ex.Message, "CAT-Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub cbEnableQRZ_CheckedChanged(sender As Object, e As EventArgs) Handles cbEnableQRZ.CheckedChanged
        ' While controls are being filled, a change of this box is not written to settings.
        If isVisualLoading Then Exit Sub
        My.Settings.myQRZWidget = cbEnableQRZ.Checked
        My.Settings.Save()
    End Sub

    Private Sub btnRefreshComPorts_Click(sender As Object, e As EventArgs) Handles btnRefreshComPorts.Click
        cmbComPort.Items.Clear()
        ' Array.Sort compares names as strings, so COM10 sorts before COM2.
        Dim ports As String() = IO.Ports.SerialPort.GetPortNames()
        Array.Sort(ports)
        For Each portName In ports
            cmbComPort.Items.Add(portName)
        Next
        ' Ursprüngliche Auswahl behalten - wenn möglich
        If Not String.IsNullOrWhiteSpace(My.Settings.myComPort) Then
            ' After the list is rebuilt, the saved port name is put back as the combo text so the
            ' earlier choice shows when possible.
            cmbComPort.Text = My.Settings.myComPort
        End If
    End Sub

    Private Sub cbIgnoreNewOM_CheckedChanged(sender As Object, e As EventArgs) Handles cbIgnoreNewOM.CheckedChanged
        If isVisualLoading Then Exit Sub
        My.Settings.myInfoNewQSO = cbIgnoreNewOM.Checked
        My.Settings.Save()
    End Sub

    Private Sub btnSaveQRZLOGIN_Click(sender As Object, e As EventArgs) Handles btnSaveQRZLOGIN.Click
        ' The three QRZ values are stored only when this button is clicked, not as the fields
        ' change.
        My.Settings.mytbQRZCALLSIGN = tbQRZCALLSIGN.Text
        My.Settings.mytbQRZBOOK = tbQRAPIKEY.Text
        My.Settings.mytbQRZPASSWORD = tbQRZPASSWORD.Text
        My.Settings.Save()
        MessageBox.Show("Die Einstellungen wurden erfolgreich gespeichert.", "Speichern", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub btnShowQRZQOMPW_Click(sender As Object, e As EventArgs) Handles btnShowQRZQOMPW.Click
        ' Toggles between the ● mask and ChrW(0), which shows the text unmasked.
        tbQRZPASSWORD.PasswordChar = If(tbQRZPASSWORD.PasswordChar = "●"c, ChrW(0), "●"c)
    End Sub

    Private Sub cbQRZAutoReg_CheckedChanged(sender As Object, e As EventArgs) Handles cbQRZAutoReg.CheckedChanged
        If isVisualLoading Then Exit Sub
        My.Settings.mycbQRZAutoReg = cbQRZAutoReg.Checked
        My.Settings.Save()
    End Sub

    Private Sub btnInfoSubscriber_Click(sender As Object, e As EventArgs) Handles btnInfoSubscriber.Click
        MessageBox.Show("Diese Funktion steht nur für Anwender zur Verfügung, die bei QRZ.com Subscriber sind.", "Hinweis", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub btnShowAPIKEY_Click(sender As Object, e As EventArgs) Handles btnShowAPIKEY.Click
        tbQRAPIKEY.PasswordChar = If(tbQRAPIKEY.PasswordChar = "●"c, ChrW(0), "●"c)
    End Sub

    Private Sub Settings_Control_GotFocus(sender As Object, e As EventArgs)
        ' Each control whose focus event is routed here is passed to SpeechManager.SpeakControl.
        SpeechManager.SpeakControl(DirectCast(sender, Control))
    End Sub

    Private Sub tbarSpeedRate_ValueChanged(sender As Object, e As EventArgs) Handles tbarSpeedRate.ValueChanged
        ' Keeps the label in step with the slider, including when LoadPersonalSettingsToControls
        ' sets its value.
        lbSpeedRate.Text = "Speed Rate: " & tbarSpeedRate.Value.ToString
    End Sub

    Private Sub tbarVolume_ValueChanged(sender As Object, e As EventArgs) Handles tbarVolume.ValueChanged
        lbVolume.Text = "Volume: " & tbarVolume.Value.ToString()
    End Sub
    ''' <summary>
    ''' Colours each cluster's state dot on the DX-Cluster tab: green while connected, red when not.
    ''' </summary>
    Public Sub ShowDXClusterStates(clusters As DXClusterManager)
        ' Each tuple pairs a state label with the key used to look up that cluster in
        ' clusters.Clusters, so a new cluster needs its own entry here.
        For Each dot In {(lblVE7CCState, "VE7CC"), (lblDXSpiderState, "DXSpider"), (lblEA7JXHState, "EA7JXH"), (lblARState, "AR"), (lblHamServeState, "HamServe")}
            dot.Item1.ForeColor = If(clusters.Clusters(dot.Item2).Connected, Color.Green, Color.Red)
        Next
    End Sub
    ' ******************** DX-Cluster-Funktionen - ENDE ********************
    Private Sub DXSettingsChanged(sender As Object, e As EventArgs) Handles _
    chkDX70cm.CheckedChanged, chkDX2m.CheckedChanged, chkDX4m.CheckedChanged, chkDX6m.CheckedChanged,
    chkDX10m.CheckedChanged, chkDX12m.CheckedChanged, chkDX15m.CheckedChanged, chkDX17m.CheckedChanged,
    chkDX20m.CheckedChanged, chkDX30m.CheckedChanged, chkDX40m.CheckedChanged, chkDX60m.CheckedChanged,
    chkDX80m.CheckedChanged, chkDX160m.CheckedChanged, chkDXLF.CheckedChanged, chkDXCW.CheckedChanged,
    chkDXSSB.CheckedChanged, chkDXDIGI.CheckedChanged, chkactivateCluster.CheckedChanged,
    chkshowFlags.CheckedChanged, chkVisitByDoubleClick.CheckedChanged, cbVE7CC.CheckedChanged,
    cbDXSpider.CheckedChanged, cbEA7JXH.CheckedChanged, cbAR.CheckedChanged, cbHamServe.CheckedChanged
        ' Anzeige aktualisieren (so wie gehabt)
        chkDXAlarmEnabled.Checked = My.Settings.myDXAlarmEnabled
        ' Every checkbox change first reloads the alarm and push controls from the stored
        ' settings, so unsaved edits in those fields are replaced by their saved values.
        chkDXSignalSound.Checked = My.Settings.myDXSignalSound
        chkDXMessageBox.Checked = My.Settings.myDXMessageBox
        chkDXVoiceMessage.Checked = My.Settings.myDXVoiceMessage
        chkDXPushToPhone.Checked = My.Settings.myDXPushToPhone
        chkAlarmOnlyIfClusteristHidden.Checked = My.Settings.myDXAlarmOnlyIfClusterHidden
        tbDXCancelDoulbleAlert.Text = My.Settings.myDXCancelDoubleAlert.ToString()
        tbPushTarget.Text = My.Settings.myPushTarget
        ' Saving and forwarding to the main form are skipped while isLoading is True.
        If Not isLoading Then
            SaveDXClusterSettings()
            ' The main form is found by name among open forms; if it isn't open, the settings are
            ' still saved but nothing is refreshed.
            Dim mainForm As Form1 = TryCast(Application.OpenForms("Form1"), Form1)
            If mainForm IsNot Nothing Then
                ' The grid is refreshed for any checkbox change, since band and mode filters
                ' affect which spots are shown.
                mainForm.RefreshDXClusterGrid()

                ' Direkte Steuerung nur der neuen Buttons oder deren Sichtbarkeit
                Dim cb As CheckBox = TryCast(sender, CheckBox)
                If cb IsNot Nothing Then
                    ' Only the five cluster checkboxes switch a cluster on or off; band, mode and
                    ' display boxes fall through without a matching case.
                    Select Case cb.Name
                        Case "cbVE7CC"
                            mainForm.SetDXClusterEnabled("VE7CC", cbVE7CC.Checked)
                        Case "cbDXSpider"
                            mainForm.SetDXClusterEnabled("DXSpider", cbDXSpider.Checked)
                        Case "cbEA7JXH"
                            mainForm.SetDXClusterEnabled("EA7JXH", cbEA7JXH.Checked)
                        Case "cbAR"
                            mainForm.SetDXClusterEnabled("AR", cbAR.Checked)
                        Case "cbHamServe"
                            mainForm.SetDXClusterEnabled("HamServe", cbHamServe.Checked)
                    End Select
                End If
            End If
        End If
    End Sub
End Class
