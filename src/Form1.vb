Imports System.ComponentModel

''' <summary>
''' Main window: the own callsign, the QSO partner's boxes, CAT state, the map and the DX cluster
''' panel. Its keys are described by Tastenbeschreibungsmodus.
''' </summary>
Public Class Form1

    Public WithEvents Cat As New CatManager()
    Public NavBar As NavBar

    ' Last values read from the radio by tmrCAT.
    Public AktuelleFrequenz As Long
    Public AktuellesBand As String = ""
    Public AktuellerMode As String = ""

    ' Handed over by CityList after a distance calculation.
    Public UTCTime As String = ""
    Public LocalTime1 As String = ""
    Public LocalTime2 As String = ""
    Public LastBearing As String = ""

    Private WithEvents settingsWindow As Settings

    ''' <summary>The Settings window while it is open, else Nothing.</summary>
    Private ReadOnly Property OpenSettings As Settings
        Get
            Return If(settingsWindow IsNot Nothing AndAlso Not settingsWindow.IsDisposed, settingsWindow, Nothing)
        End Get
    End Property
    Private WithEvents tmrTBW As New Timer()
    Private tbwChannels As New List(Of KeyValuePair(Of Integer, Double))
    Private tbwIndex As Integer
    Private magnifier As MagnifierForm

    ' The country file in DatenManager's line format (Country|PFX,PFX|Capital|Zoom), beside the program.
    Private ReadOnly countryFile As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Countries.txt")

    ' Map stand-in (the WebView2 map renderer does not run here): the two points, as lon/lat.
    Private mapPoints As PointF()

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        tbMyCall.Text = My.Settings.MyCall
        AddHandler My.Settings.PropertyChanged, AddressOf MySettings_PropertyChanged
        SpeechManager.RegisterForm(Me)
        ShowNavBar(My.Settings.myNavBarVisible)
        LoadCountries()
        If My.Settings.myMagnifier Then ToggleMagnifier()
        ConnectCat()
        StartDXClusters()
        If My.Settings.myQACEnabled AndAlso My.Settings.myQACAnnounceStartup Then
            SpeechManager.SpeakQAC("Q A C bereit. Steuerung Q schaltet den Q A C Modus ein.")
        End If
    End Sub

    Private Sub Form1_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        RemoveHandler My.Settings.PropertyChanged, AddressOf MySettings_PropertyChanged
        StopTBW()
        tmrCAT.Stop()
        Cat.Disconnect()
        StopDXClusters()
    End Sub

    ''' <summary>
    ''' Keeps the window in step with settings changed elsewhere, e.g. in the Settings window.
    ''' </summary>
    Private Sub MySettings_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        Select Case e.PropertyName
            Case "MyCall" : tbMyCall.Text = My.Settings.MyCall
            Case "myNavBarVisible" : ShowNavBar(My.Settings.myNavBarVisible)
        End Select
    End Sub

    Private Sub ShowNavBar(visible As Boolean)
        If visible AndAlso (NavBar Is Nothing OrElse NavBar.IsDisposed) Then
            NavBar = New NavBar(Me)
            NavBar.Show(Me)
        ElseIf Not visible AndAlso NavBar IsNot Nothing AndAlso Not NavBar.IsDisposed Then
            NavBar.Close()
        End If
    End Sub

    ' Runs before the focused box's dialog keys, which would take the arrows also with Alt held.
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        Return RunKey(keyData) OrElse MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' Runs the job of a main-window key (also for the NavBar's buttons). While the key
    ''' description mode is on, every key but F1 only speaks its description. Returns False for a
    ''' key without a job here.
    ''' </summary>
    Public Function RunKey(keyData As Keys) As Boolean
        If Tastenbeschreibungsmodus.IstAktiv AndAlso keyData <> Keys.F1 Then
            SpeechManager.SpeakAlways(Tastenbeschreibungsmodus.BeschreibungFuerTaste(New KeyEventArgs(keyData)))
            Return True
        End If
        If magnifier IsNot Nothing AndAlso Not magnifier.IsDisposed AndAlso (keyData And Keys.Alt) = Keys.Alt Then
            ' Magnifier: Alt+arrows move it, Alt+Shift+arrows resize it.
            Dim key = keyData And Keys.KeyCode
            Dim dx = If(key = Keys.Left, -20, If(key = Keys.Right, 20, 0))
            Dim dy = If(key = Keys.Up, -20, If(key = Keys.Down, 20, 0))
            If dx = 0 AndAlso dy = 0 Then Return False
            If (keyData And Keys.Shift) = Keys.Shift Then magnifier.ResizeBy(dx, dy) Else magnifier.MoveBy(dx, dy)
            Return True
        End If
        If RunQACKey(keyData) Then Return True
        Select Case keyData
            Case Keys.F1
                Tastenbeschreibungsmodus.IstAktiv = Not Tastenbeschreibungsmodus.IstAktiv
                SpeechManager.SpeakAlways("Tastenbeschreibung " & If(Tastenbeschreibungsmodus.IstAktiv, "ein", "aus"))
            Case Keys.F5 : ToggleDXAnnouncement()
            Case Keys.F6 : ToggleDXCluster()
            Case Keys.F7
                AnnounceDistance()
            Case Keys.F8
                ToggleMagnifier()
            Case Keys.Control Or Keys.F8
                If magnifier IsNot Nothing AndAlso Not magnifier.IsDisposed Then magnifier.CycleZoom()
            Case Keys.F9
                My.Settings.myHelp = Not My.Settings.myHelp
                My.Settings.Save()
                SpeechManager.SpeakAlways("Sprachausgabe " & If(My.Settings.myHelp, "ein", "aus"))
            Case Keys.F10
                OpenCityList()
            Case Keys.F11
                ToggleSettings()
            Case Keys.Delete
                For Each tb In {tbCall, tbQTH, tbLocator, tbDistance}
                    tb.Clear()
                Next
                SpeechManager.Speak("Eingabefelder gelöscht")
            Case Keys.Control Or Keys.S
                UserProfileBackup.ExportUserProfile(UserProfileBackup.ProfilePath())
                MessageBox.Show("QuickLog-Profil erfolgreich gesichert.", "QuickLog", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Case Keys.Control Or Keys.R
                RestoreProfile()
            Case Else
                Return False
        End Select
        Return True
    End Function

    Private Sub RestoreProfile()
        If MessageBox.Show("Persönliche Daten aus der Sicherung wiederherstellen?", "QuickLog", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Return
        Try
            UserProfileBackup.ImportUserProfile(UserProfileBackup.ProfilePath())
            My.Settings.Reload()
            tbMyCall.Text = My.Settings.MyCall
            MessageBox.Show("QuickLog-Profil erfolgreich wiederhergestellt", "QuickLog", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show("Wiederherstellung fehlgeschlagen:" & vbCrLf & ex.Message, "QuickLog", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the Settings window, or closes it when it is already open (it saves on closing).
    ''' </summary>
    Public Sub ToggleSettings()
        If OpenSettings IsNot Nothing Then
            settingsWindow.Close()
            Return
        End If
        settingsWindow = New Settings()
        settingsWindow.Show(Me)
        settingsWindow.ShowDXClusterStates(DXClusters)
    End Sub

    Private Sub settingsWindow_CatSettingsChanged(sender As Object, e As EventArgs) Handles settingsWindow.CatSettingsChanged
        ConnectCat()
    End Sub

    ' ******************** CAT ********************
    ''' <summary>
    ''' (Re)connects Cat to myComPort at myBaudrate when myCatEnabled, and polls it every
    ''' myPollInterval ms. CatManager speaks over a serial port only, whatever the connection type.
    ''' </summary>
    Private Sub ConnectCat()
        tmrCAT.Stop()
        If Cat.IsConnected Then Cat.Disconnect()
        If Not My.Settings.myCatEnabled Then Return
        Dim baudrate As Integer
        Integer.TryParse(My.Settings.myBaudrate, baudrate)
        Cat.Connect(My.Settings.myComPort, baudrate)
        If Not Cat.IsConnected Then Return
        If My.Settings.myTunerAlwaysOn Then Cat.SetAntennaTuner(True)
        If My.Settings.myDNRAlwaysOn Then Cat.SetDNR(True)
        tmrCAT.Interval = Math.Max(100, My.Settings.myPollInterval)
        tmrCAT.Start()
    End Sub

    Private Sub Cat_StatusChanged(text As String) Handles Cat.StatusChanged
        If InvokeRequired Then
            BeginInvoke(Sub() Cat_StatusChanged(text))
            Return
        End If
        lblCatStatus.Text = "CAT: " & text
        SpeechManager.Speak("CAT " & text)
    End Sub

    Private Sub tmrCAT_Tick(sender As Object, e As EventArgs) Handles tmrCAT.Tick
        If Not Cat.IsConnected Then
            tmrCAT.Stop()
            Return
        End If
        AktuelleFrequenz = Cat.GetFrequency()
        AktuellesBand = BandFromFrequency(AktuelleFrequenz)
        AktuellerMode = Cat.GetMode()
        lblRadio.Text = $"{AktuelleFrequenz / 1000000.0:0.000000} MHz   {AktuellesBand}   {AktuellerMode}"
    End Sub

    ''' <summary>
    ''' The amateur band of a frequency in Hz, named as in the DX filters and alarm rules ("20m",
    ''' "70cm", "LF"); "" outside the bands.
    ''' </summary>
    Public Shared Function BandFromFrequency(hz As Long) As String
        Dim bands = {("LF", 135700L, 479000L), ("160m", 1810000L, 2000000L), ("80m", 3500000L, 4000000L),
                     ("60m", 5350000L, 5450000L), ("40m", 7000000L, 7300000L), ("30m", 10100000L, 10150000L),
                     ("20m", 14000000L, 14350000L), ("17m", 18068000L, 18168000L), ("15m", 21000000L, 21450000L),
                     ("12m", 24890000L, 24990000L), ("10m", 28000000L, 29700000L), ("6m", 50000000L, 54000000L),
                     ("4m", 70000000L, 70500000L), ("2m", 144000000L, 148000000L), ("70cm", 430000000L, 440000000L)}
        For Each band In bands
            If hz >= band.Item2 AndAlso hz <= band.Item3 Then Return band.Item1
        Next
        Return ""
    End Function

    ''' <summary>
    ''' F8: opens the magnifier at its saved place and zoom, or closes it (myMagnifier follows).
    ''' </summary>
    Private Sub ToggleMagnifier()
        If magnifier IsNot Nothing AndAlso Not magnifier.IsDisposed AndAlso magnifier.Visible Then
            magnifier.Hide()
            magnifier.SaveCurrentState()
            magnifier.Close()
            SpeechManager.Speak("Lupe aus")
        Else
            If magnifier IsNot Nothing Then magnifier.Dispose()
            magnifier = New MagnifierForm()
            magnifier.Show()
            Focus()
            SpeechManager.Speak("Lupe ein")
        End If
    End Sub

    ''' <summary>
    ''' F10: distance from the own QTH to the partner's QTH or locator; CityList hands the results
    ''' back to this window.
    ''' </summary>
    Private Sub OpenCityList()
        Dim cityList As New CityList With {.Locator2 = tbLocator.Text.Trim()}
        cityList.tbQTH1.Text = My.Settings.MyQTH
        cityList.tbQTH2.Text = tbQTH.Text.Trim()
        cityList.Show(Me)
    End Sub

    Private Sub AnnounceDistance()
        If tbDistance.Text.Trim() = "" Then
            SpeechManager.SpeakAlways("Noch keine Distanz berechnet.")
        Else
            SpeechManager.SpeakAlways($"Distanz {tbDistance.Text} Kilometer. Richtung {LastBearing}. {UTCTime}. " &
                                      $"Ortszeit eigener Standort {LocalTime1}. Ortszeit Gegenstation {LocalTime2}.")
        End If
    End Sub

    ''' <summary>
    ''' A small input dialog whose prompt is spoken. Cancel or a blank answer return "".
    ''' </summary>
    Public Function BarrierefreieInputBox(prompt As String, title As String, defaultValue As String) As String
        Using dlg As New Form With {.Text = title, .FormBorderStyle = FormBorderStyle.FixedDialog,
                                    .StartPosition = FormStartPosition.CenterParent, .ClientSize = New Size(360, 110),
                                    .MinimizeBox = False, .MaximizeBox = False, .ShowInTaskbar = False}
            Dim lbl As New Label With {.Text = prompt, .Location = New Point(10, 10), .Size = New Size(340, 20)}
            Dim tb As New TextBox With {.Text = defaultValue, .Location = New Point(10, 35), .Size = New Size(340, 23), .Tag = prompt}
            Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(190, 72)}
            Dim cancel As New Button With {.Text = "Abbrechen", .DialogResult = DialogResult.Cancel, .Location = New Point(275, 72)}
            dlg.Controls.AddRange({lbl, tb, ok, cancel})
            dlg.AcceptButton = ok
            dlg.CancelButton = cancel
            SpeechManager.RegisterForm(dlg)
            SpeechManager.Speak(title & ". " & prompt)
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Return ""
            Return tb.Text.Trim()
        End Using
    End Function

    ' ******************** Länderliste ********************
    ''' <summary>
    ''' Fills the country list and the prefixes by which DX spots are given their country.
    ''' </summary>
    Private Sub LoadCountries()
        cbxCountries.Items.Clear()
        dxPrefixes.Clear()
        If Not IO.File.Exists(countryFile) Then Return
        For Each line In IO.File.ReadAllLines(countryFile, System.Text.Encoding.UTF8)
            Dim parts = line.Split("|"c)
            If parts.Length < 2 OrElse parts(0).Trim() = "" Then Continue For
            cbxCountries.Items.Add(parts(0).Trim())
            For Each prefix In parts(1).Split(","c).Select(Function(p) p.Trim()).Where(Function(p) p <> "")
                dxPrefixes(prefix) = parts(0).Trim()
            Next
        Next
    End Sub

    Private Sub btnAddCountry_Click(sender As Object, e As EventArgs) Handles btnAddCountry.Click
        Dim country = New DatenManager().ExecuteAddProcess(countryFile)
        If country Is Nothing Then Return
        LoadCountries()
        cbxCountries.SelectedItem = country
    End Sub

    ' ******************** Karte ********************
    Public Sub ZeigeZweiPunkteAufKarte(lat1 As Double, lon1 As Double, lat2 As Double, lon2 As Double,
                                       label1 As String, label2 As String, label3 As String, label4 As String,
                                       label5 As String, label6 As String, label7 As String, label8 As String,
                                       label9 As String, label10 As String, label11 As String, label12 As String)
        Dim labels = {label1, label2, label3, label4, label5, label6, label7, label8, label9, label10, label11, label12}
        mapPoints = {New PointF(CSng(lon1), CSng(lat1)), New PointF(CSng(lon2), CSng(lat2))}
        pnlMap.Tag = String.Join(" | ", {FormatPoint(1, lat1, lon1), FormatPoint(2, lat2, lon2)}.
                                 Concat(labels.Where(Function(l) Not String.IsNullOrWhiteSpace(l))))
        pnlMap.Invalidate()
    End Sub

    Private Shared Function FormatPoint(number As Integer, lat As Double, lon As Double) As String
        Dim inv = Globalization.CultureInfo.InvariantCulture
        Return $"{number}: {lat.ToString("0.000", inv)}, {lon.ToString("0.000", inv)}"
    End Function

    ''' <summary>
    ''' Plain world map stand-in: longitude and latitude drawn straight onto the panel, the two
    ''' points joined by a line, the coordinates and labels written below.
    ''' </summary>
    Private Sub pnlMap_Paint(sender As Object, e As PaintEventArgs) Handles pnlMap.Paint
        If mapPoints Is Nothing Then Return
        Dim w = pnlMap.ClientSize.Width, h = pnlMap.ClientSize.Height - 20
        Dim onMap = mapPoints.Select(Function(p) New PointF((p.X + 180) / 360 * w, (90 - p.Y) / 180 * h)).ToArray()
        e.Graphics.DrawLine(Pens.Gray, onMap(0), onMap(1))
        For i = 0 To 1
            e.Graphics.FillEllipse(If(i = 0, Brushes.Blue, Brushes.Red), onMap(i).X - 4, onMap(i).Y - 4, 8, 8)
            e.Graphics.DrawString(CStr(i + 1), pnlMap.Font, Brushes.Black, onMap(i).X + 5, onMap(i).Y - 5)
        Next
        e.Graphics.DrawString(CStr(pnlMap.Tag), pnlMap.Font, Brushes.Black, 2, h + 2)
    End Sub

    ' ******************** Tri-Band-Watch ********************
    ''' <summary>
    ''' True while the Tri-Band-Watch switches the radio between its memory channels.
    ''' </summary>
    Public ReadOnly Property IsTBWRunning As Boolean
        Get
            Return tmrTBW.Enabled
        End Get
    End Property

    ''' <summary>
    ''' Switches the radio between the TBW memory channels set in Settings (myTBWMemoryMain,
    ''' myTBWMemory2, myTBWMemory3), each for its dwell time in seconds; channels outside 1..99 or
    ''' without a dwell time are left out, and at least two are needed.
    ''' </summary>
    Public Sub StartTBW()
        tbwChannels = {New KeyValuePair(Of Integer, Double)(My.Settings.myTBWMemoryMain, My.Settings.myTBWTimeMain),
                       New KeyValuePair(Of Integer, Double)(My.Settings.myTBWMemory2, My.Settings.myTBWTime2),
                       New KeyValuePair(Of Integer, Double)(My.Settings.myTBWMemory3, My.Settings.myTBWTime3)}.
                       Where(Function(c) c.Key >= 1 AndAlso c.Key <= 99 AndAlso c.Value > 0).ToList()
        If tbwChannels.Count < 2 OrElse Not Cat.IsConnected Then Return
        tbwIndex = 0
        SwitchTBWChannel()
        SpeechManager.Speak("Tri-Band-Watch ein")
    End Sub

    ''' <summary>
    ''' Stops the watch and returns the radio to the main channel.
    ''' </summary>
    Public Sub StopTBW()
        If Not IsTBWRunning Then Return
        tmrTBW.Stop()
        Cat.SetMemoryChannel(tbwChannels(0).Key)
        SpeechManager.Speak("Tri-Band-Watch aus")
    End Sub

    Private Sub tmrTBW_Tick(sender As Object, e As EventArgs) Handles tmrTBW.Tick
        tbwIndex = (tbwIndex + 1) Mod tbwChannels.Count
        SwitchTBWChannel()
    End Sub

    Private Sub SwitchTBWChannel()
        tmrTBW.Stop()
        Cat.SetMemoryChannel(tbwChannels(tbwIndex).Key)
        tmrTBW.Interval = Math.Max(1, CInt(tbwChannels(tbwIndex).Value * 1000))
        tmrTBW.Start()
    End Sub

End Class
