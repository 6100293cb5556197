''' <summary>
''' QAC mode of the main window: Ctrl+Q switches it on and off, Left/Right walk the active QAC
''' functions in the order the Settings window keeps, Up/Down change a value, Space switches or
''' runs a function. Each function is served by the CatManager members named below.
''' </summary>
Partial Public Class Form1

    ''' <summary>
    ''' Whether QAC mode is on; while it is off, RunQACKey handles only Ctrl+Q and passes every
    ''' other key back to the caller by returning False.
    ''' </summary>
    Private qacActive As Boolean
    ''' <summary>
    ''' Names of the active QAC functions in the order the Settings window keeps. They are fetched
    ''' when the mode is switched on, and again after a move or on each step while the Settings
    ''' window is open.
    ''' </summary>
    Private qacNames As New List(Of String)
    ''' <summary>
    ''' Position of the current function in qacNames. StepQAC wraps it with Mod, and ReloadQACNames
    ''' falls back to 0, so it stays inside the list while the list is not empty.
    ''' </summary>
    Private qacIndex As Integer
    ''' <summary>
    ''' Set by the CW memory editor's Press when its dialog is not confirmed. RunQACChange clears it
    ''' before each change and reads it afterwards, so a cancel is not spoken as "abgelehnt".
    ''' </summary>
    Private qacCancelled As Boolean

    ''' <summary>
    ''' How one QAC function is read (the value as spoken, Nothing when there is none), changed by
    ''' Up (+1) / Down (-1), and pressed with Space; each returns False when the radio refuses.
    ''' </summary>
    Private Class QACFunction
        ''' <summary>
        ''' Nothing means the function has no value; SpeakQACFunction then speaks only the name. A
        ''' reader that returns Nothing is spoken as "kein Wert".
        ''' </summary>
        Public Read As Func(Of String)
        ''' <summary>
        ''' Nothing makes Up/Down only speak the function again, because ChangeQAC passes no change
        ''' on to RunQACChange.
        ''' </summary>
        Public Change As Func(Of Integer, Boolean)
        ''' <summary>
        ''' Nothing makes Space only speak the function again.
        ''' </summary>
        Public Press As Func(Of Boolean)
        ''' <summary>
        ''' True by default. Entries that work without the radio (profile backup and restore, CAT
        ''' status) set it to False, so they still run while no CAT connection exists.
        ''' </summary>
        Public NeedsCat As Boolean = True
    End Class

    ''' <summary>
    ''' Mode names cycled by "Betriebsart" through Array.IndexOf of the current mode. An unknown
    ''' mode gives -1, so Up lands on index 0 (LSB) and Down on (-1 - 1 + 14) Mod 14 = 12 (AM-N).
    ''' </summary>
    Private ReadOnly qacModes As String() = {"LSB", "USB", "CW-USB", "FM", "AM", "RTTY-LSB", "CW-LSB", "DATA-LSB",
                                             "RTTY-USB", "DATA-FM", "FM-N", "DATA-USB", "AM-N", "C4FM"}
    ''' <summary>
    ''' Codes passed to SetBand, parallel by index to qacBandNames. At 20m (index 5), Up sends code
    ''' "06" (17m). Outside the listed bands IndexOf gives -1, so Up sends "00" and Down sends (-1 -
    ''' 1 + 13) Mod 13 = 11, code "15".
    ''' </summary>
    Private ReadOnly qacBandCodes As String() = {"00", "01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "15", "16"}
    ' The bands of these codes, in the same order.
    Private ReadOnly qacBandNames As String() = {"160m", "80m", "60m", "40m", "30m", "20m", "17m", "15m", "12m", "10m", "6m", "2m", "70cm"}
    ''' <summary>
    ''' Filter widths in Hz, ascending. 1800 belongs to both the narrow and the wide half, so a
    ''' width of 1800 can be stepped from either filter.
    ''' </summary>
    Private ReadOnly qacFilterWidths As Integer() = {200, 400, 600, 850, 1100, 1350, 1500, 1650, 1800, 1950, 2100,
                                                     2200, 2300, 2400, 2500, 2600, 2700, 2800, 2900, 3000, 3200}

    ''' <summary>
    ''' Handles the QAC keys; False for a key that is not one of them (or QAC mode is off).
    ''' </summary>
    Private Function RunQACKey(keyData As Keys) As Boolean
        ' Ctrl+Q is checked before qacActive, so it can switch the mode on as well as off.
        If keyData = (Keys.Control Or Keys.Q) Then
            ToggleQAC()
            Return True
        End If
        ' Returning False leaves the key to the main window's other handling.
        If Not qacActive Then Return False
        Select Case keyData
            Case Keys.Left : StepQAC(-1)
            Case Keys.Right : StepQAC(1)
            Case Keys.Up : ChangeQAC(1)
            Case Keys.Down : ChangeQAC(-1)
            Case Keys.Space : PressQAC()
            ' Ctrl+Up moves the current function one place earlier (-1), Ctrl+Down one place later
            ' (+1).
            Case Keys.Control Or Keys.Up, Keys.Control Or Keys.Down
                ' Moves the current function in the order kept by the Settings window.
                Dim moved = WithSettings(Function(s) s.MoveQACFunctionByName(qacNames(qacIndex), If(keyData = (Keys.Control Or Keys.Up), -1, 1)))
                SpeechManager.SpeakQAC(If(moved, "verschoben", "nicht verschoben"))
                ' Reloading keeps qacIndex on the moved function at its new place.
                ReloadQACNames()
            Case Else : Return False
        End Select
        Return True
    End Function

    Private Sub ToggleQAC()
        ' Switching on needs myQACEnabled. Switching off is always allowed, even after the setting
        ' was cleared while the mode was on.
        If Not qacActive AndAlso Not My.Settings.myQACEnabled Then
            SpeechManager.SpeakQAC("QAC ist in den Einstellungen ausgeschaltet.")
            Return
        End If
        qacActive = Not qacActive
        If Not qacActive Then
            SpeechManager.SpeakQAC("QAC Modus aus")
            Return
        End If
        ' Fetched fresh each time, so changes made in Settings since the last use take effect.
        qacNames = WithSettings(Function(s) s.GetActiveQACFunctionNames())
        qacIndex = 0
        SpeechManager.SpeakQAC("QAC Modus ein")
        ' With no active functions, only the mode announcement is spoken; the step and change keys
        ' then return at once because the list is empty.
        If qacNames.Count > 0 Then SpeakQACFunction()
    End Sub

    ''' <summary>
    ''' Runs a call on the open Settings window, or on a Settings instance that is not shown.
    ''' </summary>
    Private Function WithSettings(Of T)(call_ As Func(Of Settings, T)) As T
        ' The open window is preferred, so its current, possibly unsaved, order is used.
        If OpenSettings IsNot Nothing Then Return call_(OpenSettings)
        ' The hidden instance is disposed by Using after call_ has returned, so the result must
        ' not need that instance afterwards.
        Using hidden As New Settings()
            Return call_(hidden)
        End Using
    End Function

    ''' <summary>
    ''' Takes the order again (it may have changed in the Settings window) and stays on the
    ''' current function.
    ''' </summary>
    Private Sub ReloadQACNames()
        ' The name is taken before the reload, so the position can be found again in the new
        ' order.
        Dim current = qacNames(qacIndex)
        qacNames = WithSettings(Function(s) s.GetActiveQACFunctionNames())
        ' A function that is no longer active gives IndexOf -1, and Math.Max turns that into the
        ' first function.
        qacIndex = Math.Max(0, qacNames.IndexOf(current))
    End Sub

    Private Sub StepQAC(direction As Integer)
        If qacNames.Count = 0 Then Return
        ' The order is reloaded only while the Settings window is open, because only there can it
        ' change between keys.
        If OpenSettings IsNot Nothing Then ReloadQACNames()
        ' Adding Count keeps the left side non-negative, since VB's Mod keeps the sign of the
        ' dividend. With 5 functions at index 0, Left gives (0 - 1 + 5) Mod 5 = 4, the last one.
        qacIndex = (qacIndex + direction + qacNames.Count) Mod qacNames.Count
        SpeakQACFunction()
        ' Keeps the Settings window's list in step with the spoken function.
        OpenSettings?.HighlightQACFunction(qacNames(qacIndex))
    End Sub

    Private Sub SpeakQACFunction()
        Dim name = qacNames(qacIndex)
        ' QACFunctionFor builds a fresh QACFunction on each call, so getters and option names are
        ' read from the radio each time.
        Dim f = QACFunctionFor(name)
        If f Is Nothing Then
            SpeechManager.SpeakQACValue(name, "nicht unterstützt")
        ElseIf f.NeedsCat AndAlso Not Cat.IsConnected Then
            SpeechManager.SpeakQACValue(name, "keine CAT-Verbindung")
        ElseIf f.Read Is Nothing Then
            SpeechManager.SpeakQAC(name)
        Else
            SpeechManager.SpeakQACValue(name, If(f.Read(), "kein Wert"))
        End If
    End Sub

    Private Sub ChangeQAC(direction As Integer)
        ' Wraps Change(direction) into a parameterless function, so Up/Down and Space share
        ' RunQACChange. Without a Change, Nothing is passed on.
        RunQACChange(Function(f) If(f.Change Is Nothing, Nothing, New Func(Of Boolean)(Function() f.Change(direction))))
    End Sub

    Private Sub PressQAC()
        RunQACChange(Function(f) f.Press)
    End Sub

    ''' <summary>
    ''' Asks first when myQACConfirmChanges is set, runs the change and speaks the value read back,
    ''' or that the radio refused it.
    ''' </summary>
    Private Sub RunQACChange(pick As Func(Of QACFunction, Func(Of Boolean)))
        ' With no active functions there is nothing to change.
        If qacNames.Count = 0 Then Return
        Dim name = qacNames(qacIndex)
        Dim f = QACFunctionFor(name)
        Dim change = If(f Is Nothing, Nothing, pick(f))
        ' An unsupported function, one without this kind of change, or a missing CAT connection
        ' makes SpeakQACFunction tell the user which of these applies.
        If change Is Nothing OrElse (f.NeedsCat AndAlso Not Cat.IsConnected) Then
            SpeakQACFunction()
            Return
        End If
        ' Any answer other than Yes stops the change silently.
        If My.Settings.myQACConfirmChanges AndAlso
           MessageBox.Show($"{name} ändern?", "QAC", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Return
        ' Cleared first so a cancel from an earlier press cannot hide a refusal now.
        qacCancelled = False
        ' After success, a function with a reader speaks its value as read back from the radio;
        ' action-only entries say "ausgeführt".
        If change() Then
            If f.Read Is Nothing Then SpeechManager.SpeakQACValue(name, "ausgeführt") Else SpeakQACFunction()
        ElseIf Not qacCancelled Then
            SpeechManager.SpeakQACValue(name, "abgelehnt")
        End If
    End Sub

    ' ******************** Bausteine ********************
    Private Shared Function ValueText(value As Integer, Optional failure As Integer = -1, Optional unit As String = "") As String
        ' The failure value stands for "no reading" and becomes Nothing. For example,
        ' ValueText(25, -1, " Hz") gives "25 Hz", and ValueText(-1) gives Nothing.
        ' Integer.MinValue is passed where -1 is a valid signed reading.
        Return If(value = failure, Nothing, value.ToString() & unit)
    End Function

    ''' <summary>A number changed by a step (Numeric, Value).</summary>
    Private Shared Function Numeric(getValue As Func(Of Integer), setValue As Func(Of Integer, Boolean), stepSize As Integer,
                                    Optional unit As String = "", Optional failure As Integer = -1) As QACFunction
        Return New QACFunction With {
            .Read = Function() ValueText(getValue(), failure, unit),
            .Change = Function(direction)
                          ' Reads the current value from the radio at each key press, not from a
                          ' cached value.
                          Dim current = getValue()
                          ' AndAlso keeps the setter from being called when the read failed. AF
                          ' gain 100 with step 5 and Up requests 105; the range is left to the
                          ' setter.
                          Return current <> failure AndAlso setValue(current + direction * stepSize)
                      End Function}
    End Function

    ''' <summary>One of a fixed set of options (Selection); names, where given, are spoken.</summary>
    Private Shared Function Options(getValue As Func(Of Integer), setValue As Func(Of Integer, Boolean), count As Integer,
                                    Optional names As String() = Nothing) As QACFunction
        Return New QACFunction With {
            .Read = Function()
                        Dim value = getValue()
                        ' Negative values mean unknown. Values past the end of names are spoken as
                        ' numbers: for AGC, 0 is spoken "OFF" and 1 to 4 as digits.
                        Return If(value < 0, Nothing, If(names IsNot Nothing AndAlso value < names.Length, names(value), value.ToString()))
                    End Function,
            .Change = Function(direction)
                          Dim value = getValue()
                          ' Wraps within count. With 3 options at value 2, Up gives (2 + 1 + 3)
                          ' Mod 3 = 0; at 0, Down gives 2.
                          Return value >= 0 AndAlso setValue((value + direction + count) Mod count)
                      End Function}
    End Function

    ''' <summary>On/off (Toggle): the getter gives 1 for on, 0 for off, -1 when unknown.</summary>
    Private Shared Function Toggle(getValue As Func(Of Integer), setValue As Func(Of Boolean, Boolean)) As QACFunction
        ' Only Read and Press are set, so Up/Down on an on/off entry just speak it again.
        Return New QACFunction With {
            .Read = Function() If(getValue() < 0, Nothing, If(getValue() = 1, "ein", "aus")),
            .Press = Function()
                         Dim value = getValue()
                         ' 1 (on) requests off; 0 requests on. An unknown state (-1) is refused
                         ' without calling the setter.
                         Return value >= 0 AndAlso setValue(value <> 1)
                     End Function}
    End Function

    Private Shared Function OnOff(value As Boolean?) As Integer
        ' Maps a nullable Boolean to the 1/0/-1 convention that Toggle expects.
        Return If(value.HasValue, If(value.Value, 1, 0), -1)
    End Function

    Private Shared Function Action(run As Func(Of Boolean)) As QACFunction
        ' Press only: no reader, so success is spoken as "ausgeführt".
        Return New QACFunction With {.Press = run}
    End Function

    Private Shared Function Info(read As Func(Of String)) As QACFunction
        ' Read only: Up, Down and Space all just speak the value again.
        Return New QACFunction With {.Read = read}
    End Function

    Private Shared Function MHz(hz As Long) As String
        ' 14074000 becomes "14.074000 MHz", formatted in the current culture's number format; 0 or
        ' less gives Nothing.
        Return If(hz <= 0, Nothing, (hz / 1000000.0).ToString("0.000000") & " MHz")
    End Function

    ''' <summary>The band name that the repeater members take ("2M", "70CM", ...).</summary>
    Private Function RepeaterBand() As String
        ' Upper-cases the band of the current frequency, e.g. "2m" becomes "2M". It is called on
        ' every read and write, so it follows retuning.
        Return BandFromFrequency(Cat.GetFrequency()).ToUpperInvariant()
    End Function

    ' ******************** Funktionen ********************
    ''' <summary>
    ''' The function of a QAC entry, by its name (Funktion) as the Settings window lists it;
    ''' Nothing for the ones that no member serves (they are said to be not supported).
    ''' </summary>
    Private Function QACFunctionFor(name As String) As QACFunction
        ' Cat is captured once; every lambda below calls through c.
        Dim c = Cat
        Select Case name
            ' Runs without Cat, yet NeedsCat keeps its default True, so it is spoken and switched
            ' only while CAT is connected.
            Case "Tri-Band-Watch"
                Return New QACFunction With {
                    .Read = Function() If(IsTBWRunning, "ein", "aus"),
                    .Press = Function()
                                 ' Press always reports success, and the Settings window's check
                                 ' box is brought in line with the new state.
                                 If IsTBWRunning Then StopTBW() Else StartTBW()
                                 OpenSettings?.SetTBWCheckBoxState(IsTBWRunning)
                                 Return True
                             End Function}
            ' Space asks for Hz with the current frequency as default. A blank or unreadable
            ' answer becomes 0 through AskHz.
            Case "Frequenzeingabe VFO A"
                Return New QACFunction With {.Read = Function() MHz(c.GetFrequency()),
                    .Press = Function() c.SetVFOAFrequency(AskHz(name, c.GetFrequency()))}
            Case "Frequenzeingabe VFO B"
                Return New QACFunction With {.Read = Function() MHz(c.GetVFOBFrequency()),
                    .Press = Function() c.SetVFOBFrequency(AskHz(name, c.GetVFOBFrequency()))}
            ' Up/Down step through qacBandCodes as explained at that array.
            Case "Band"
                ' No band query exists: the band is told from the frequency, Up/Down go to the code
                ' of the next or previous band.
                Return New QACFunction With {.Read = Function() BandFromFrequency(c.GetFrequency()),
                    .Change = Function(direction)
                                  Dim index = (Array.IndexOf(qacBandNames, BandFromFrequency(c.GetFrequency())) + direction + qacBandCodes.Length) Mod qacBandCodes.Length
                                  Return c.SetBand(qacBandCodes(index))
                              End Function}
            ' An empty mode string from the radio counts as no value.
            Case "Betriebsart"
                Return New QACFunction With {.Read = Function() If(c.GetMode() = "", Nothing, c.GetMode()),
                    .Change = Function(direction) c.SetMode(qacModes((Array.IndexOf(qacModes, c.GetMode()) + direction + qacModes.Length) Mod qacModes.Length))}
            Case "VFO A und B tauschen"
                ' Reads both VFOs in one sentence; Space swaps them through SwapVFO.
                Return New QACFunction With {.Read = Function() $"A {MHz(c.GetFrequency())}, B {MHz(c.GetVFOBFrequency())}", .Press = AddressOf c.SwapVFO}
            Case "Speicher umbenennen"
                Return New QACFunction With {.Read = Function() c.GetMemoryChannelName(c.GetMemoryChannel()),
                    .Press = Function()
                                 ' The channel is read once, so the shown name and the rename
                                 ' refer to the same channel.
                                 Dim channel = c.GetMemoryChannel()
                                 Dim newName = BarrierefreieInputBox("Neuer Name des Speicherkanals:", name, c.GetMemoryChannelName(channel))
                                 ' An empty answer is not a cancel: it returns False and is spoken
                                 ' as "abgelehnt".
                                 Return newName <> "" AndAlso c.RenameMemoryChannel(channel, newName)
                             End Function}
            Case "Clarifier" : Return Toggle(AddressOf c.GetClarifier, AddressOf c.SetClarifier)
            Case "Clarifier einstellen", "Sende Frequenz-Versatz einstellen"
                ' The IF frame has one offset for RX and TX, so both entries change the same value.
                Return New QACFunction With {.Read = Function() ValueText(c.GetClarifierOffset(), Integer.MinValue, " Hz"),
                    .Change = Function(direction) If(direction > 0, c.ClarifierUp(10), c.ClarifierDown(10))}
            Case "Clarifier zurücksetzen" : Return Action(AddressOf c.ResetClarifier)
            Case "Clarifier Offset" : Return Info(Function() ValueText(c.GetClarifierOffset(), Integer.MinValue, " Hz"))
            ' Only Read is taken from Toggle, so its Nothing setter is never called; Space uses
            ' ToggleSplit.
            Case "Split-Betrieb"
                Return New QACFunction With {.Read = Toggle(AddressOf c.GetSplitState, Nothing).Read, .Press = AddressOf c.ToggleSplit}
            ' GetXIT yields only True or False, so this toggle never reports an unknown state.
            Case "Sende Frequenz-Versatz" : Return Toggle(Function() If(c.GetXIT(), 1, 0), AddressOf c.SetXIT)
            Case "FAST ein/aus" : Return Toggle(Function() If(c.GetFast(), 1, 0), AddressOf c.SetFast)
            Case "Lautstärke" : Return Numeric(AddressOf c.GetAFGain, AddressOf c.SetAFGain, 5)
            Case "Empfangsempfindlichkeit" : Return Numeric(AddressOf c.GetRFGain, AddressOf c.SetRFGain, 5)
            Case "Rauschsperre" : Return Numeric(AddressOf c.GetSquelch, AddressOf c.SetSquelch, 5)
            ' Five AGC settings, of which only 0 has a spoken name.
            Case "AGC" : Return Options(AddressOf c.GetAGCMode, AddressOf c.SetAGCMode, 5, {"OFF"})
            Case "IPO" : Return Options(AddressOf c.GetPreampMode, AddressOf c.SetPreampMode, 3)
            Case "ATT" : Return Toggle(AddressOf c.GetATT, AddressOf c.SetATT)
            Case "Notchfilter" : Return Toggle(Function() OnOff(c.GetNotchEnabled()), AddressOf c.SetNotchEnabled)
            Case "Notchfilter-Frequenz" : Return Numeric(AddressOf c.GetNotchFrequency, AddressOf c.SetNotchFrequency, 10, " Hz")
            Case "DNF" : Return Toggle(AddressOf c.GetDNF, AddressOf c.SetDNF)
            Case "Contourfilter" : Return Toggle(Function() OnOff(c.GetContourEnabled()), AddressOf c.SetContourEnabled)
            Case "Contourfilter-Frequenz" : Return Numeric(AddressOf c.GetContourFrequency, AddressOf c.SetContourFrequency, 10, " Hz")
            Case "Noise Blanker" : Return Toggle(AddressOf c.GetNoiseBlanker, AddressOf c.SetNoiseBlanker)
            Case "Noise Blanker Level" : Return Numeric(AddressOf c.GetNoiseBlankerLevel, AddressOf c.SetNoiseBlankerLevel, 1)
            Case "DNR" : Return Toggle(AddressOf c.GetDNR, AddressOf c.SetDNR)
            Case "DNR Level" : Return Numeric(AddressOf c.GetDNRLevel, AddressOf c.SetDNRLevel, 1)
            ' Integer.MinValue marks a failed read, because the shift can be negative; each step
            ' is 20 Hz.
            Case "Shift" : Return Numeric(AddressOf c.GetIFShift, AddressOf c.SetIFShift, 20, " Hz", Integer.MinValue)
            Case "Shift-Filterbreite"
                ' Steps through the width table; narrow covers 200..1800 Hz, wide 1800..3200 Hz.
                Return New QACFunction With {.Read = Function() ValueText(c.GetFilterWidth(), Integer.MinValue, " Hz"),
                    .Change = Function(direction)
                                  ' Only 1 counts as narrow; 0 or an unknown value (-1) uses the
                                  ' wide half.
                                  Dim narrow = c.GetNarrow() = 1
                                  Dim widths = qacFilterWidths.Where(Function(w) If(narrow, w <= 1800, w >= 1800)).ToList()
                                  ' A width not in the table gives -1, so Up lands on the first
                                  ' width of the half and Down is refused.
                                  Dim index = widths.IndexOf(c.GetFilterWidth()) + direction
                                  ' No wrap: at 3200 Hz in the wide half, Up gives index 13 of 13
                                  ' entries and is refused.
                                  Return index >= 0 AndAlso index < widths.Count AndAlso c.SetFilterWidth(widths(index), narrow)
                              End Function}
            ' Option 0 is wide and 1 is narrow; the setter turns the index into the narrow flag.
            Case "Empfangsfilter" : Return Options(AddressOf c.GetNarrow, Function(v) c.SetNarrow(v = 1), 2, {"breit", "schmal"})
            Case "Sendeleistung" : Return Numeric(AddressOf c.GetRFPower, AddressOf c.SetRFPower, 5)
            Case "Mikrofonverstärkung" : Return Numeric(AddressOf c.GetMicGain, AddressOf c.SetMicGain, 5)
            Case "Sprachprozessor" : Return Toggle(Function() OnOff(c.GetSpeechProcessorEnabled()), AddressOf c.SetSpeechProcessorEnabled)
            Case "Sprachprozessor-Pegel" : Return Numeric(AddressOf c.GetSpeechProcessorLevel, AddressOf c.SetSpeechProcessorLevel, 5)
            Case "Sendemonitor" : Return Toggle(AddressOf c.GetMonitor, AddressOf c.SetMonitor)
            Case "Sendemonitor-Lautstärke" : Return Numeric(AddressOf c.GetMonitorLevel, AddressOf c.SetMonitorLevel, 5)
            Case "VOX" : Return Toggle(Function() OnOff(c.GetVOXEnabled()), AddressOf c.SetVOXEnabled)
            Case "VOX-Empfindlichkeit" : Return Numeric(AddressOf c.GetVOXGain, AddressOf c.SetVOXGain, 5)
            ' Hold time changes in steps of 100 ms.
            Case "VOX-Haltezeit" : Return Numeric(AddressOf c.GetVOXDelay, AddressOf c.SetVOXDelay, 100, " ms")
            Case "Anti-VOX-Empfindlichkeit" : Return Numeric(AddressOf c.GetAntiVOXGain, AddressOf c.SetAntiVOXGain, 5)
            Case "Tuner-Abstimmung" : Return Action(AddressOf c.StartAntennaTuner)
            Case "Antennentuner" : Return Toggle(AddressOf c.GetAntennaTuner, AddressOf c.SetAntennaTuner)
            Case "Tastenton-Lautstärke" : Return Numeric(AddressOf c.GetBeepLevel, AddressOf c.SetBeepLevel, 5)
            Case "Break-In" : Return Toggle(AddressOf c.GetBreakInState, AddressOf c.SetBreakIn)
            Case "Full Break-In (QSK)" : Return Toggle(AddressOf c.GetFullBreakInState, AddressOf c.SetFullBreakIn)
            Case "CW Speed" : Return Numeric(AddressOf c.GetCWSpeed, AddressOf c.SetCWSpeed, 1, " WPM")
            Case "CW Pitch" : Return Numeric(AddressOf c.GetCWPitch, AddressOf c.SetCWPitch, 10, " Hz")
            Case "Keyer" : Return Toggle(AddressOf c.GetKeyerState, AddressOf c.SetKeyer)
            Case "Keyer Mode" : Return Options(AddressOf c.GetKeyerMode, AddressOf c.SetKeyerMode, 6)
            Case "Kurz-Lang-Belegung" : Return Options(AddressOf c.GetShortLongAssignment, AddressOf c.SetShortLongAssignment, 2)
            Case "Weight" : Return Numeric(AddressOf c.GetCWWeight, AddressOf c.SetCWWeight, 1)
            Case "CW-Keyer Speicherart"
                ' The entry carries no memory number: it serves keyer memory 1.
                Return Options(Function() c.GetCWKeyerMemoryType(1), Function(v) c.SetCWKeyerMemoryType(1, v), 2)
            Case "Message Delay" : Return Numeric(AddressOf c.GetBeaconInterval, AddressOf c.SetBeaconInterval, 1)
            Case "CW-Keyer Memory 1 editieren", "CW-Keyer Memory 2 editieren", "CW-Keyer Memory 3 editieren",
                 "CW-Keyer Memory 4 editieren", "CW-Keyer Memory 5 editieren"
                ' The number is the third word: "CW-Keyer Memory 3 editieren" splits into
                ' "CW-Keyer", "Memory", "3", "editieren", and index 2 gives 3.
                Dim number = CInt(name.Split(" "c)(2))
                Return New QACFunction With {.Read = Function() c.GetCWKeyerMemoryText(number),
                    .Press = Function()
                                 Using editor As New CWMemoryEditor With {.MemoryNumber = number, .OriginalText = c.GetCWKeyerMemoryText(number)}
                                     ' A cancel sends nothing; the editor says so itself.
                                     qacCancelled = editor.ShowDialog(Me) <> DialogResult.OK
                                     ' Nothing is written when the dialog was not confirmed.
                                     Return Not qacCancelled AndAlso c.SetCWKeyerMemoryText(number, editor.ResultText)
                                 End Using
                             End Function}
            Case "Name des Speicherkanals" : Return Info(Function() c.GetMemoryChannelName(c.GetMemoryChannel()))
            Case "Speicher-Info"
                Return New QACFunction With {
                    .Read = Function()
                                Dim channel = c.GetMemoryChannel()
                                Dim details = c.GetMemoryChannelDetails(channel)
                                ' No details for the channel give "kein Wert".
                                Return If(details Is Nothing, Nothing, $"Kanal {channel}, {MHz(details.FrequencyHz)}, {c.GetMemoryChannelName(channel)}")
                            End Function,
                    .Change = Function(direction) c.MoveToNextUsedMemoryChannel(direction) IsNot Nothing}
            Case "Speichern"
                Return Action(Function()
                                  Dim vfo = c.GetVFOSettingsForMemory()
                                  Dim channel = c.FindNextFreeMemoryChannel()
                                  ' AndAlso means the name prompt appears only when the VFO
                                  ' settings could be read; the free channel is looked up either
                                  ' way.
                                  Return vfo IsNot Nothing AndAlso c.StoreMemoryChannel(channel, vfo, BarrierefreieInputBox("Name (optional):", name, ""))
                              End Function)
            Case "Speicher nach VFO A" : Return Action(AddressOf c.MemoryChannelToVFOA)
            Case "Scannen" : Return Toggle(AddressOf c.GetScanState, AddressOf c.SetScan)
            Case "Repeater Shift"
                ' The three shift names are asked from Cat each time this entry is built.
                Return Options(AddressOf c.GetRepeaterShift, AddressOf c.SetRepeaterShift, 3, {c.GetRepeaterShiftName(0), c.GetRepeaterShiftName(1), c.GetRepeaterShiftName(2)})
            ' Both read and write use the band of the current frequency at that moment.
            Case "Automatischer Repeater Shift" : Return Toggle(Function() c.GetARS(RepeaterBand()), Function(v) c.SetARS(RepeaterBand(), v))
            Case "Repeater Offset"
                Return Numeric(Function() c.GetRepeaterOffset(RepeaterBand()), Function(v) c.SetRepeaterOffset(RepeaterBand(), v), 100, " kHz")
            Case "CTCSS/DCS Modus" : Return Options(AddressOf c.GetCTCSSDCSMode, AddressOf c.SetCTCSSDCSMode, 5, {"OFF", "ENC/DEC", "ENC", "DCS", "PR"})
            Case "CTCSS Tone"
                ' Speaks the tone's frequency instead of its index; the change wraps over 50
                ' tones, so index 49 with Up goes to 0.
                Return New QACFunction With {.Read = Function() If(c.GetCTCSSToneIndex() < 0, Nothing, c.GetCTCSSToneFrequency(c.GetCTCSSToneIndex()) & " Hz"),
                    .Change = Options(AddressOf c.GetCTCSSToneIndex, AddressOf c.SetCTCSSToneIndex, 50).Change}
            Case "DCS Code" : Return Options(AddressOf c.GetDCSCodeIndex, AddressOf c.SetDCSCodeIndex, 104)
            Case "FM Packet TX Gain" : Return Numeric(AddressOf c.GetFMPacketTXGain, AddressOf c.SetFMPacketTXGain, 5)
            Case "Data Output Level" : Return Numeric(AddressOf c.GetDataRXLevel, AddressOf c.SetDataRXLevel, 5)
            Case "Data Mode" : Return Options(AddressOf c.GetDataMode, AddressOf c.SetDataMode, 2, {"PSK", "FSK"})
            Case "Data Input Source" : Return Options(AddressOf c.GetDataInput, AddressOf c.SetDataInput, 2, {"DATA", "USB"})
            ' Index 1 selects the USB port setter, 0 the DATA port setter.
            Case "Data Port" : Return Options(AddressOf c.GetDataPort, Function(v) If(v = 1, c.SetDataPortUSB(), c.SetDataPortDATA()), 2, {"DATA", "USB"})
            ' Success only when ToggleDataSidebandMode returns 1.
            Case "USB-D Mode" : Return New QACFunction With {.Read = Function() If(c.GetUSBDMode(), "ein", "aus"), .Press = Function() c.ToggleDataSidebandMode() = 1}
            Case "RTTY Shift" : Return Options(AddressOf c.GetRTTYShiftIndex, AddressOf c.SetRTTYShiftIndex, 4, {"170 Hz", "200 Hz", "425 Hz", "850 Hz"})
            Case "RTTY Mark Frequency" : Return Options(AddressOf c.GetRTTYMarkIndex, AddressOf c.SetRTTYMarkIndex, 2, {"2125 Hz", "1475 Hz"})
            ' These meter readings use ValueText's default failure value -1 and no unit.
            Case "S-Meter" : Return Info(Function() ValueText(c.GetSMeter()))
            Case "SWR" : Return Info(Function() ValueText(c.GetSWR()))
            Case "Ausgangsleistung" : Return Info(Function() ValueText(c.GetPower()))
            Case "ALC" : Return Info(Function() ValueText(c.GetALC()))
            Case "Kompression" : Return Info(Function() ValueText(c.GetCompression()))
            Case "Versorgungsspannung" : Return Info(Function() ValueText(c.GetVoltage()))
            Case "Stromaufnahme" : Return Info(Function() ValueText(c.GetCurrent()))
            Case "Abstimmknopf sperren" : Return Toggle(Function() If(c.GetLock(), 1, 0), AddressOf c.SetLock)
            Case "Displayfarbe" : Return Numeric(AddressOf c.GetDisplayColor, AddressOf c.SetDisplayColor, 1)
            Case "LED-Helligkeit" : Return Numeric(AddressOf c.GetLEDDimmer, AddressOf c.SetLEDDimmer, 1)
            Case "Display-Helligkeit" : Return Numeric(AddressOf c.GetTFTDimmer, AddressOf c.SetTFTDimmer, 1)
            Case "Datum"
                Return New QACFunction With {.Read = Function() c.GetRadioDate()?.ToString("dd.MM.yyyy"),
                    .Change = Function(direction) c.GetRadioDate().HasValue AndAlso c.SetRadioDate(c.GetRadioDate().Value.AddDays(direction))}
            Case "Uhrzeit"
                ' Minute steps wrap around midnight without touching the date: 23:59:30 with Up
                ' gives (86370 + 60) Mod 86400 = 30, that is 00:00:30; Down from 00:00:30 gives
                ' 23:59:30.
                Return New QACFunction With {.Read = Function() c.GetRadioTime()?.ToString("hh\:mm\:ss"),
                    .Change = Function(direction)
                                  Dim time = c.GetRadioTime()
                                  Return time.HasValue AndAlso c.SetRadioTime(TimeSpan.FromSeconds((time.Value.TotalSeconds + direction * 60 + 86400) Mod 86400))
                              End Function}
            Case "Datum/Uhrzeit synchronisieren"
                Return Action(Function()
                                  ' The computer's local time is used; milliseconds are dropped.
                                  Dim now = DateTime.Now
                                  ' The time is set only when setting the date succeeded.
                                  Return c.SetRadioDate(now.Date) AndAlso c.SetRadioTime(New TimeSpan(now.Hour, now.Minute, now.Second))
                              End Function)
            Case "Einstellungen sichern"
                Return New QACFunction With {.NeedsCat = False, .Press = Function()
                                                                          ' Always reports success; the export's outcome is
                                                                          ' not checked here.
                                                                          UserProfileBackup.ExportUserProfile(UserProfileBackup.ProfilePath())
                                                                          Return True
                                                                      End Function}
            Case "Einstellungen wiederherstellen"
                Return New QACFunction With {.NeedsCat = False, .Press = Function()
                                                                          UserProfileBackup.ImportUserProfile(UserProfileBackup.ProfilePath())
                                                                          ' The stored settings are read again so the imported
                                                                          ' profile applies in memory.
                                                                          My.Settings.Reload()
                                                                          Return True
                                                                      End Function}
            Case "Aktuelle Frequenz" : Return Info(Function() MHz(c.GetFrequency()))
            Case "Aktuelles Band" : Return Info(Function() BandFromFrequency(c.GetFrequency()))
            Case "Aktuelle Betriebsart" : Return Info(Function() If(c.GetMode() = "", Nothing, c.GetMode()))
            Case "Split-Status" : Return Info(Toggle(AddressOf c.GetSplitState, Nothing).Read)
            ' Works without CAT so that it can report "getrennt".
            Case "CAT-Verbindung" : Return New QACFunction With {.NeedsCat = False, .Read = Function() If(c.IsConnected, "verbunden", "getrennt")}
            Case "CAT-Schnittstelle"
                Return New QACFunction With {.NeedsCat = False, .Read = Function() $"{My.Settings.myComPort}, {My.Settings.myBaudrate} Baud"}
        End Select
        ' An unlisted name is spoken as "nicht unterstützt".
        Return Nothing
    End Function

    ''' <summary>
    ''' Asks for a frequency in Hz; a blank or unreadable answer gives 0, which the setters refuse.
    ''' </summary>
    Private Function AskHz(title As String, current As Long) As Long
        Dim hz As Long
        ' A failed parse leaves hz at 0, which is what the caller receives.
        Long.TryParse(BarrierefreieInputBox("Frequenz in Hz:", title, current.ToString()), hz)
        Return hz
    End Function

End Class
