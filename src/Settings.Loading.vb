' Loads the settings form: it copies stored user settings into the controls, fills the CAT, rig,
' voice and filter lists, and styles fonts and rating labels. Most of the restore runs while
' isVisualLoading is True, and the QAC and voice handlers below check that flag, so restoring
' values does not write them straight back to settings. The Tri-Band-Watch check box checks the
' chosen memories before it saves them and tells the main form to start, and it tells the main
' form to stop when unchecked. LoadHamlibData fills the manufacturer list before the saved company
' and device are restored.
Imports System.Globalization
Imports System.IO

Partial Public Class Settings
    Inherits Form

    Private Sub Settings_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' isLoading is True only while the DX cluster values are loaded, so code that checks this
        ' flag can tell restore-time changes from user edits.
        isLoading = True
        LoadDXClusterSettings()
        ' Fills the alarm and push controls also when no DX box changed above.
        DXSettingsChanged(Nothing, EventArgs.Empty)
        isLoading = False

        ' This is set before isVisualLoading is raised, so no handler shown here filters this
        ' assignment.
        cbShowNavBar.Checked = My.Settings.myNavBarVisible

        tbQRAPIKEY.PasswordChar = "●"c

        SetupDXAlertGrid()
        LoadDXAlertRules()
        ' From here to the end of the filter list, handlers that check isVisualLoading exit at
        ' once, so restored values are not saved again.
        isVisualLoading = True
        cbEnableQRZ.Checked = My.Settings.myQRZWidget
        tmrSettings.Start()

        Me.KeyPreview = True
        ' Shows the upper-case two-letter language code, then the display name; a German culture
        ' gives a label that starts with "DE | ".
        lbCulture.Text = CultureInfo.CurrentCulture.TwoLetterISOLanguageName.ToUpper() & " | " & CultureInfo.CurrentCulture.DisplayName

        ' This must run before the company and device are restored, because it fills cboCompany.
        ' If rigctl is absent, LoadRigs says so and the list stays empty.
        LoadHamlibData()

        tbHAMQTHUSER.Text = My.Settings.myUserName
        tbPW1.Text = My.Settings.myPassword
        tbPW2.Text = My.Settings.myPassword
        tbPW1.PasswordChar = "*"c
        tbPW2.PasswordChar = "*"c

        ' Speed Rate minimal -10, maximal 10
        '
        tbarSpeedRate.Minimum = -10
        tbarSpeedRate.Maximum = 10

        ' Lautstärke minimal 10, maximal 100
        '
        tbarVolume.Minimum = 10
        tbarVolume.Maximum = 100

        ' Werte aus den user settings einlesen
        '
        tbarSpeedRate.Value = If(My.Settings.mySpeed < -10 OrElse My.Settings.mySpeed > 10, 0, My.Settings.mySpeed)
        tbarVolume.Value = If(My.Settings.myVolume < 10 OrElse My.Settings.myVolume > 100, 80, My.Settings.myVolume)
        cbSpeechOutput.Checked = My.Settings.myHelp

        lbSpeedRate.Text = "Speed Rate " & tbarSpeedRate.Value
        lbVolume.Text = "Volume " & tbarVolume.Value

        ' Voices must be listed before the saved name can be matched; the match is an exact string
        ' comparison, and with no match nothing is selected.
        LoadVoices()
        If Not String.IsNullOrWhiteSpace(My.Settings.myVoiceName) Then
            For i = 0 To listVoices.Items.Count - 1
                If listVoices.Items(i).ToString = My.Settings.myVoiceName Then
                    listVoices.SelectedIndex = i
                    Exit For
                End If
            Next
        End If

        ' --- TRX, COM-Ports & CAT mittig konfigurieren ---
        ' CAT vorbereiten
        Cat = New CatManager()

        ' Verbindungstyp
        cmbCatConnectionType.Items.Clear()
        ' The connection type is restored by assigning the stored string as the selected item, so
        ' it must match one of these three texts exactly.
        cmbCatConnectionType.Items.AddRange({
        "Hamlib rigctld",
        "Direct COM-Port",
        "TCP/IP"
    })
        cmbCatConnectionType.SelectedItem = My.Settings.myCatConnectionType

        ' Baudrate
        cmbBaudrate.Items.Clear()
        cmbBaudrate.Items.AddRange({"4800", "9600", "19200", "38400", "57600", "115200"})
        cmbBaudrate.SelectedItem = My.Settings.myBaudrate

        ' COM-Ports
        Try
            ' Port names are sorted so the list order is stable; if listing them throws, the error
            ' is shown and the rest of the load continues.
            Dim ports = System.IO.Ports.SerialPort.GetPortNames()
            Array.Sort(ports)
            cmbComPort.Items.Clear()
            cmbComPort.Items.AddRange(ports)
            If Not String.IsNullOrWhiteSpace(My.Settings.myComPort) Then
                cmbComPort.Text = My.Settings.myComPort
            End If
        Catch ex As Exception
            MessageBox.Show("Fehler COM-Ports: " & ex.Message)
        End Try

        ' ComboBoxen nur setzen, wenn ein Wert in den Settings vorhanden ist!
        If Not String.IsNullOrEmpty(My.Settings.myCompany) Then
            ' Selecting the company and then calling its handler directly makes the company logic
            ' run even if the selection did not change; the device is looked up only after that.
            cboCompany.SelectedItem = My.Settings.myCompany
            cboCompany_SelectedIndexChanged(cboCompany, EventArgs.Empty)
        End If
        ' The device is selected only if the list already contains the stored value, so an unknown
        ' device leaves the selection alone.
        If cboDevice.Items.Contains(My.Settings.myDevice) Then
            cboDevice.SelectedItem = My.Settings.myDevice
        End If

        ' Hamlib: Host/Port/Poll laden + Defaults in Setting UI
        txtRigHost.Text = If(String.IsNullOrEmpty(My.Settings.myRigHost), "127.0.0.1", My.Settings.myRigHost)
        ' The fallback is used when the stored value lies outside the control's own Minimum and
        ' Maximum; for example, port 0 becomes 4532 when 0 is below the minimum, and the poll
        ' interval falls back to 500 in the same way.
        numRigPort.Value = If(My.Settings.myRigPort < numRigPort.Minimum OrElse My.Settings.myRigPort > numRigPort.Maximum, 4532, My.Settings.myRigPort)
        numPollInterval.Value = If(My.Settings.myPollInterval < numPollInterval.Minimum OrElse My.Settings.myPollInterval > numPollInterval.Maximum, 500, My.Settings.myPollInterval)

        ' CAT enabled
        chkCatEnabled.Checked = My.Settings.myCatEnabled

        ' --- QRZ und QSO-Details laden und setzen ---
        tbQRZCALLSIGN.Text = My.Settings.mytbQRZCALLSIGN
        tbQRAPIKEY.Text = My.Settings.mytbQRZBOOK
        tbQRZPASSWORD.Text = My.Settings.mytbQRZPASSWORD
        cbQRZAutoReg.Checked = My.Settings.mycbQRZAutoReg
        chkQSODetails.Checked = My.Settings.myPoser

        ' --- QAC Tuner-Einstellungen laden ---
        chkQACEnabled.Checked = My.Settings.myQACEnabled
        chkQACAnnounceStartup.Checked = My.Settings.myQACAnnounceStartup
        cbTunerAlwaysOn.Checked = My.Settings.myTunerAlwaysOn
        cbDNRAlwaysOn.Checked = My.Settings.myDNRAlwaysOn
        ' Memory numbers are clamped to 0..99: a stored 150 shows as 99 and -3 shows as 0. The
        ' change handlers are called explicitly below with these restored values.
        numTBWMEM1.Value = Math.Max(0, Math.Min(99, My.Settings.myTBWMemoryMain))
        numTBWMEM2.Value = Math.Max(0, Math.Min(99, My.Settings.myTBWMemory2))
        numTBWMEM3.Value = Math.Max(0, Math.Min(99, My.Settings.myTBWMemory3))
        tbTBWTimeMain.Text = My.Settings.myTBWTimeMain.ToString()
        tbTBWTime2.Text = My.Settings.myTBWTime2.ToString()
        tbTBWTime3.Text = My.Settings.myTBWTime3.ToString()
        numTBWMEM1_ValueChanged(numTBWMEM1, EventArgs.Empty)
        numTBWMEM2_ValueChanged(numTBWMEM2, EventArgs.Empty)
        numTBWMEM3_ValueChanged(numTBWMEM3, EventArgs.Empty)
        ' The check box shows whether the main form reports Tri-Band-Watch running, not a stored
        ' setting; with no open main form it stays unchecked. Because isVisualLoading is True
        ' here, setting it does not start or stop anything.
        Dim mainForm = TryCast(Application.OpenForms("Form1"), Form1)
        cbTBW.Checked = (mainForm IsNot Nothing AndAlso mainForm.IsTBWRunning)
        UpdateTBWCheckBoxText()
        chkQACConfirmChanges.Checked = My.Settings.myQACConfirmChanges

        ' ComboBox vorbereiten und Sprache setzen
        If cbxQACLanguage.Items.Contains(My.Settings.myQACLanguage) Then
            cbxQACLanguage.SelectedItem = My.Settings.myQACLanguage
        Else
            cbxQACLanguage.SelectedItem = "German"
        End If

        cbIgnoreNewOM.Checked = My.Settings.myInfoNewQSO

        ' --- Letzten QAC-Tab wiederherstellen ---
        If My.Settings.myLastQACTab >= 0 AndAlso My.Settings.myLastQACTab < tabQACSettings.TabPages.Count Then
            tabQACSettings.SelectedIndex = My.Settings.myLastQACTab
        Else
            tabQACSettings.SelectedIndex = 0
        End If

        ' --- Funktions-Filter-ComboBox befüllen (MUSS so bleiben, sonst keine Inhalte im IndexSelector) ---
        Dim filterOptions = {"All Functions",
                     "-------------------",
                     "VFO",
                     "Receiver",
                     "Transmitter",
                     "Audio",
                     "CW",
                     "Memory",
                     "Repeater",
                     "Digital",
                     "Measurements",
                     "System",
                     "Information",
                     "-------------------",
                     "Enabled",
                     "Disabled",
                     "-------------------",
                     "Favorites [F]",
                     "Unsupported [F]"}
        ' The separator and group texts are plain items too, so a user can select them like any
        ' other filter entry.
        cbxQACFilter.Items.Clear()
        cbxQACFilter.Items.AddRange(filterOptions)
        cbxQACFilter.SelectedItem = "All Functions"
        isVisualLoading = False


        tbQRZPASSWORD.PasswordChar = "●"c
        tbQRAPIKEY.PasswordChar = "●"c

        ' Setze Tooltips für Audio & Sprache
        '
        listVoices.Tag = "verfügbare Stimmen"

        ' Setze Tooltips für TRX, CAT, COM-Ports
        '
        chkCatEnabled.Tag = "CAT Schnittstelle"
        cmbComPort.Tag = "COM Port"
        cmbBaudrate.Tag = "Baudrate"

        ' Setzte Tooltips für QRZ Account
        '
        tbHAMQTHUSER.Tag = "HAMQTH Benutzername"
        tbPW1.Tag = "Passwort"
        tbPW2.Tag = "Passwort wiederholen"

        ' ZenlaRa
        '
        tbMyCall.Text = My.Settings.MyCall
        tbMyQTH.Text = My.Settings.MyQTH
        tbMyGrid.Text = My.Settings.tbMyLocator
        tbOperatorname.Text = My.Settings.MyOperatorname
        ' The check box is the inverse of mySplash: a stored True shows unchecked.
        cbSplash.Checked = Not My.Settings.mySplash    ' Wert laden

        SetSettingsTabOrder()

        ' Registriere das Settings-Form als Hauptform für Sprachausgabe
        '
        SpeechManager.RegisterForm(Me)

        ' TabControl Schriftart (MUSS so bleiben, sonst Tabcontrol unlesbar)
        Dim tabFont As New Font("Segoe UI", 10, FontStyle.Regular)
        ' The tab strip gets BoldFont, while the controls inside each page get tabFont through
        ' ApplyFontRecursive.
        Me.TabControl1.Font = BoldFont '<-- hiermit wird der TabControl neu gestyled

        For Each page As TabPage In Me.TabControl1.TabPages
            ApplyFontRecursive(page, tabFont)
        Next

        '--- AboutBox Version und Einstellungen laden ---
        '
        ' AboutBox Version setzen
        Me.lbAboutVersion.Font = New Font(Me.lbAboutVersion.Font.FontFamily, Me.lbAboutVersion.Font.Size, FontStyle.Bold)
        ' The saved main tab is restored only when it is in range; otherwise the designer's
        ' selected tab stays.
        If My.Settings.myLastSettingsTab >= 0 AndAlso My.Settings.myLastSettingsTab < TabControl1.TabPages.Count Then
            TabControl1.SelectedIndex = My.Settings.myLastSettingsTab
        End If
        '
        lbAboutVersion.Text = "Version: " & My.Application.Info.Version.ToString
        ' Autostart Status anzeigen
        '
        cbAutostart.Checked = My.Settings.myAutostart

        ' The save timer's Tick handler is attached in code here rather than through a Handles
        ' clause.
        AddHandler tmrQACSave.Tick, AddressOf tmrQACSave_Tick

        InitializeQACTestGrid()
        LoadQACTestGrid()

        ' Setze die Schriftart & Größe für die Sterne bei Bewertungen
        Dim bewertungsFont As New Font("Segoe UI Symbol", 11, FontStyle.Regular)
        ' These five rating labels get the symbol font, gold colour and five stars after the
        ' recursive font pass above, so their look here overrides that pass.
        For Each lbl In {lblVE7CC, lblDXSpider, lblcbEA7JXH, lblAR, lblHamService}
            lbl.Font = bewertungsFont
            lbl.ForeColor = Color.Goldenrod
            lbl.Text = "★★★★★"
        Next

    End Sub

    ''' <summary>
    ''' Keeps the check box caption in step with its checked state; callers run it after every state
    ''' change.
    ''' </summary>
    Private Sub UpdateTBWCheckBoxText()
        If cbTBW.Checked Then
            cbTBW.Text = "Tri-Band-Watch ON"
        Else
            cbTBW.Text = "Tri-Band-Watch OFF"
        End If
    End Sub

    ''' <summary>
    ''' Lets other code show Tri-Band-Watch as on or off without starting or stopping it:
    ''' isVisualLoading makes cbTBW_CheckedChanged exit early. The previous flag value is restored
    ''' rather than cleared, so a call made during load keeps the load guard in place.
    ''' </summary>
    Public Sub SetTBWCheckBoxState(isOn As Boolean)
        Dim oldLoading = isVisualLoading
        isVisualLoading = True
        cbTBW.Checked = isOn
        UpdateTBWCheckBoxText()
        isVisualLoading = oldLoading
    End Sub

    Private Sub cbTBW_CheckedChanged(sender As Object, e As EventArgs) Handles cbTBW.CheckedChanged
        If isVisualLoading Then Exit Sub

        ' Unchecking only stops the watch on the main form. The rejection paths below also land
        ' here, because setting Checked to False raises this handler again.
        If Not cbTBW.Checked Then
            If Application.OpenForms("Form1") IsNot Nothing Then
                DirectCast(Application.OpenForms("Form1"), Form1).StopTBW()
            End If
            UpdateTBWCheckBoxText()
            Exit Sub
        End If

        Dim waitMain As Double = 0.0
        Dim wait2 As Double = 0.0
        Dim wait3 As Double = 0.0
        Dim mem1 As ZENLARA.CatManager.MemoryChannelDetails = Nothing
        Dim mem2 As ZENLARA.CatManager.MemoryChannelDetails = Nothing
        Dim mem3 As ZENLARA.CatManager.MemoryChannelDetails = Nothing

        ' Memory details are read only while the main form's CAT link is connected; if it is not,
        ' all three stay Nothing, the count below is 0 and activation is refused.
        If Form1.Cat IsNot Nothing AndAlso Form1.Cat.IsConnected Then
            If numTBWMEM1.Value >= 1 AndAlso numTBWMEM1.Value <= 99 Then
                mem1 = Form1.Cat.GetMemoryChannelDetailsFast(CInt(numTBWMEM1.Value))
            End If

            If numTBWMEM2.Value >= 1 AndAlso numTBWMEM2.Value <= 99 Then
                mem2 = Form1.Cat.GetMemoryChannelDetailsFast(CInt(numTBWMEM2.Value))
            End If

            If numTBWMEM3.Value >= 1 AndAlso numTBWMEM3.Value <= 99 Then
                mem3 = Form1.Cat.GetMemoryChannelDetailsFast(CInt(numTBWMEM3.Value))
            End If
        End If

        ' A wait time must parse only for a memory that has a frequency above 0. The wait time of
        ' an empty or unused slot stays 0.0 and is saved as 0.
        Dim invalidWait As Boolean = False
        If Not mem1 Is Nothing AndAlso mem1.FrequencyHz > 0 AndAlso Not Double.TryParse(tbTBWTimeMain.Text.Trim(), waitMain) Then
            invalidWait = True
        End If
        If Not mem2 Is Nothing AndAlso mem2.FrequencyHz > 0 AndAlso Not Double.TryParse(tbTBWTime2.Text.Trim(), wait2) Then
            invalidWait = True
        End If
        If Not mem3 Is Nothing AndAlso mem3.FrequencyHz > 0 AndAlso Not Double.TryParse(tbTBWTime3.Text.Trim(), wait3) Then
            invalidWait = True
        End If

        If invalidWait Then
            Dim msg = "Bitte für jeden belegten Speicher eine gültige Wartezeit eingeben."
            If My.Settings.myHelp Then SpeechManager.Speak(msg)
            MessageBox.Show(msg, "Tri-Band-Watch", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            cbTBW.Checked = False
            Exit Sub
        End If

        ' At least two of the three slots must hold a frequency; for example, memories 5 and 12
        ' with frequencies and a third set to 0 give a count of 2 and pass.
        Dim occupiedCount As Integer = 0
        If Not mem1 Is Nothing AndAlso mem1.FrequencyHz > 0 Then occupiedCount += 1
        If Not mem2 Is Nothing AndAlso mem2.FrequencyHz > 0 Then occupiedCount += 1
        If Not mem3 Is Nothing AndAlso mem3.FrequencyHz > 0 Then occupiedCount += 1

        If occupiedCount < 2 Then
            Dim msg = "Bitte mindestens zwei belegte Speicher für Tri-Band-Watch auswählen."
            If My.Settings.myHelp Then SpeechManager.Speak(msg)
            MessageBox.Show(msg, "Tri-Band-Watch", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            cbTBW.Checked = False
            Exit Sub
        End If

        Dim hasNonVhfUhfMemory As Boolean = False
        ' Out-of-range numbers such as 0 are skipped. Cat is queried again without a connection
        ' check, which relies on the count check above having needed a connected link.
        For Each memoryNo In {CInt(numTBWMEM1.Value), CInt(numTBWMEM2.Value), CInt(numTBWMEM3.Value)}
            If memoryNo < 1 OrElse memoryNo > 99 Then Continue For
            Dim mem = Form1.Cat.GetMemoryChannelDetailsFast(memoryNo)
            If mem IsNot Nothing AndAlso mem.FrequencyHz > 0 AndAlso Not IsTBWVHFUHF(mem.FrequencyHz) Then
                hasNonVhfUhfMemory = True
                Exit For
            End If
        Next

        If hasNonVhfUhfMemory Then
            Dim warningMsg = "Achtung. Mindestens einer der ausgewählten Speicher liegt außerhalb des VHF/UHF-Bereichs. Tri-Band-Watch kann dadurch häufig zwischen Kurzwelle und VHF/UHF umschalten. Dabei werden interne Umschaltrelais des Funkgerätes beansprucht und können schneller verschleißen. Möchten Sie Tri-Band-Watch trotzdem aktivieren?"
            If My.Settings.myHelp Then SpeechManager.Speak(warningMsg)
            ' No is the default button, so pressing Enter declines and unchecks the box.
            If MessageBox.Show(warningMsg, "Tri-Band-Watch", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                cbTBW.Checked = False
                Exit Sub
            End If
        End If

        ' The memories and wait times are saved only after every check has passed, and before the
        ' main form is told to start, so the start happens only after the settings are saved.
        My.Settings.myTBWMemoryMain = CInt(numTBWMEM1.Value)
        My.Settings.myTBWMemory2 = CInt(numTBWMEM2.Value)
        My.Settings.myTBWMemory3 = CInt(numTBWMEM3.Value)
        My.Settings.myTBWTimeMain = waitMain
        My.Settings.myTBWTime2 = wait2
        My.Settings.myTBWTime3 = wait3
        My.Settings.Save()

        UpdateTBWCheckBoxText()
        If Application.OpenForms("Form1") IsNot Nothing Then
            DirectCast(Application.OpenForms("Form1"), Form1).StartTBW()
        End If
    End Sub

    ''' <summary>
    ''' Enabling or disabling QAC also saves the current tuner always-on state along with it.
    ''' </summary>
    Private Sub chkQACEnabled_CheckedChanged(sender As Object, e As EventArgs) Handles chkQACEnabled.CheckedChanged
        If isVisualLoading Then Exit Sub
        My.Settings.myQACEnabled = chkQACEnabled.Checked
        My.Settings.myTunerAlwaysOn = cbTunerAlwaysOn.Checked
        My.Settings.Save()
    End Sub
    Private Sub chkQACAnnounceStartup_CheckedChanged(sender As Object, e As EventArgs) Handles chkQACAnnounceStartup.CheckedChanged
        If isVisualLoading Then Exit Sub
        My.Settings.myQACAnnounceStartup = chkQACAnnounceStartup.Checked
        My.Settings.Save()
    End Sub

    Private Sub cbxQACLanguage_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxQACLanguage.SelectedIndexChanged
        If isVisualLoading Then Exit Sub
        If cbxQACLanguage.SelectedItem IsNot Nothing Then
            My.Settings.myQACLanguage = cbxQACLanguage.SelectedItem.ToString()
            My.Settings.Save()
        End If
    End Sub

    Private Sub chkQACConfirmChanges_CheckedChanged(sender As Object, e As EventArgs) Handles chkQACConfirmChanges.CheckedChanged
        If isVisualLoading Then Exit Sub
        My.Settings.myQACConfirmChanges = chkQACConfirmChanges.Checked
        My.Settings.Save()
    End Sub

    Private Sub cbTunerAlwaysOn_CheckedChanged(sender As Object, e As EventArgs) Handles cbTunerAlwaysOn.CheckedChanged
        If isVisualLoading Then Exit Sub
        My.Settings.myTunerAlwaysOn = cbTunerAlwaysOn.Checked
        My.Settings.Save()
    End Sub

    Private Sub chkQSODetails_CheckedChanged(sender As Object, e As EventArgs) Handles chkQSODetails.CheckedChanged
        If isVisualLoading Then Exit Sub
        My.Settings.myPoser = chkQSODetails.Checked
        My.Settings.Save()
    End Sub

    Private Sub listVoices_SelectedIndexChanged(sender As Object, e As EventArgs) Handles listVoices.SelectedIndexChanged
        If isVisualLoading Then Exit Sub
        If listVoices.SelectedItem IsNot Nothing Then
            My.Settings.myVoiceName = listVoices.SelectedItem.ToString()
            My.Settings.Save()
        End If
    End Sub

    ''' <summary>
    ''' This saves on every leave of the field, also when nothing changed, and the confirmation is
    ''' spoken without checking myHelp.
    ''' </summary>
    Private Sub tbOperatorName_Leave(sender As Object, e As EventArgs) Handles tbOperatorname.Leave
        My.Settings.MyOperatorname = tbOperatorname.Text.Trim()
        My.Settings.Save()
        SpeechManager.Speak("Name gespeichert")
    End Sub

    Private Sub btnQRZ_Widget_Click(sender As Object, e As EventArgs) Handles btnQRZ_Widget.Click
        ' The callsign comes from the main form's field, trimmed and upper-cased, not from this
        ' form's own callsign box.
        Dim ourCall As String = Form1.tbMyCall.Text.Trim().ToUpper()
        If String.IsNullOrWhiteSpace(ourCall) Then
            MessageBox.Show("Please enter your own callsign first.",
                            "QuickLog",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Information)
            Return
        End If

        ' The URL is built from the callsign plus a .png ending and is put in the text box before
        ' the clipboard is tried.
        Dim widgetUrl As String = "https://qrz-widget.example/" & ourCall & ".png"
        tbQRZ_Widget.Text = widgetUrl

        ' On a clipboard failure the URL stays in the box, and the copied message below is not shown.
        Try
            Clipboard.SetText(widgetUrl)
        Catch
            Return
        End Try

        MessageBox.Show("Widget URL copied to clipboard.",
                        "QuickLog",
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Information)
    End Sub

    ' Verwendet rekursive Funktion und schließt TabPages selbst aus
    '
    Private Sub ApplyFontRecursive(parent As Control, controlFont As Font)
        ' TabPages keep their font, but their children are still visited because the HasChildren
        ' check runs for every control, TabPages included.
        For Each ctrl As Control In parent.Controls
            ' Überspringe TabPages - diese sollen ihren eigenen Font behalten!
            If Not TypeOf ctrl Is TabPage Then
                ' Sicherstellen, dass die Sterneanzeigen mit Standard Segoe nicht überschrieben werden
                ' die Sterne haben eine eigene Schriftgröße
                Select Case ctrl.Name
                    ' These five named state labels get an 18-point bold symbol font instead of
                    ' controlFont, whatever font is passed in.
                    Case "lblVE7CCState", "lblDXSpiderState", "lblEA7JXHState", "lblARState", "lblHamServeState"
                        ctrl.Font = New Font("Segoe UI Symbol", 18, FontStyle.Bold)
                    Case Else
                        ' Wende controlFont auf alle anderen Child-Controls an
                        ctrl.Font = controlFont
                End Select
            End If
            ' Wenn ein Control wiederum Kinder hat, rekursiv aufrufen
            If ctrl.HasChildren Then
                ApplyFontRecursive(ctrl, controlFont)
            End If
        Next
    End Sub

    ' Hamlib
    '
    Public Sub LoadHamlibData()
        ' Runs "rigctl -l" from the PATH (Hamlib's rig list).
        rigs = HamlibRigDatabase.LoadRigs()

        ' Comboboxen füllen
        cboCompany.Items.Clear()
        ' Each manufacturer appears once and in sorted order, however many rigs list it; an empty
        ' rig list leaves the box empty.
        Dim rigCompanies = rigs _
                      .Select(Function(r) r.Manufacturer) _
                      .Distinct() _
                      .OrderBy(Function(x) x)
        For Each company In rigCompanies
            cboCompany.Items.Add(company)
        Next

        If cboCompany.Items.Count > 0 Then
            ' Selecting the first entry raises SelectedIndexChanged on cboCompany, so a company is
            ' chosen even before any saved company is restored.
            cboCompany.SelectedIndex = 0
        End If
    End Sub
End Class
