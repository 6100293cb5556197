' Builds the fixed catalogue of QAC test functions for the settings form and can point at one of
' them in the grid dgvQACFunctions. CreateQACTestFunctions starts one empty list and passes it
' through twelve Add helpers in a fixed order. Each helper appends QACTestFunction records with an
' ID, an active flag, a display text, a category, a group and an operating model, so the list
' order is the call order followed by the Add order inside each helper. HighlightQACFunction
' matches a name against each row's colQACFunktion cell and marks the first hit. Closing the form
' saves the general settings and then the DX alarm settings.
Partial Public Class Settings
    Inherits System.Windows.Forms.Form

    '' CAT Einstellungen
    Public Event CatSettingsChanged As EventHandler

    ''' <summary>
    ''' These four are plain auto-properties with no backing control, so they hold only what other
    ''' code assigns. A fresh form starts them at 0, 0, False and 0.
    ''' </summary>
    Public Property CurrentSpeed As Integer
    Public Property CurrentVolume As Integer
    Public Property CurrentSpeechEnabled As Boolean
    Public Property SelectedVoiceIndex As Integer

    ''' <summary>
    ''' Unlike the auto-properties above, this one stores no value of its own. It reads and writes
    ''' cbSpeechOutput.Checked, so the checkbox on the form is where the state lives.
    ''' </summary>
    Public Property IsSpeechOutputEnabled As Boolean
        Get
            Return cbSpeechOutput.Checked
        End Get
        Set(ByVal value As Boolean)
            ' Assigning a value that differs from the current one changes the checkbox and raises
            ' its CheckedChanged event, just as a click would. Assigning the current value changes
            ' nothing.
            cbSpeechOutput.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Runs each time the form closes, before its controls are disposed, so both save routines can
    ''' still read values from them. SaveDXAlarmSettings is called only after SaveCurrentSettings
    ''' has returned.
    ''' </summary>
    Private Sub Settings_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveCurrentSettings()
        ' Closing does not leave the focused box, so the minutes and push target typed last are stored here.
        SaveDXAlarmSettings()
    End Sub


    ''' <summary>
    ''' Returns a new list of 104 entries on every call, in the section order below. The objects are
    ''' new each time, so changing Aktiv or another field on one result does not carry into the next
    ''' call's result. Only the entry with ID TUNE is created inactive.
    ''' </summary>
    Private Function CreateQACTestFunctions() As List(Of QACTestFunction)
        ' All twelve helpers share this one list and only append to it, so entries are never
        ' reordered or removed here.
        Dim result As New List(Of QACTestFunction)()

        ' 1. Tri-Band-Watch
        AddTBWFunction(result)

        ' 2. VFO-Funktionen
        AddVFOFunctions(result)

        ' 3. Receiver-Funktionen
        AddReceiverFunctions(result)

        ' 4. Transmitter-Funktionen
        AddTransmitterFunctions(result)

        ' 5. Audio-Funktionen
        AddAudioFunctions(result)

        ' 6. CW-Funktionen
        AddCWFunctions(result)

        ' 7. Speicher-Funktionen
        AddMemoryFunctions(result)

        ' 8. Repeater-Funktionen
        AddRepeaterFunctions(result)

        ' 9. Digitale Betriebsarten
        AddDigitalFunctions(result)

        ' 10. Messungen-Funktionen
        AddMeasurementsFunctions(result)

        ' 11. System-Funktionen
        AddSystemFunctions(result)

        ' 12. Information-Funktionen
        AddInformationFunctions(result)

        ' The resulting order works like this: index 0 is TBW, indexes 1 to 14 are the VFO
        ' helper's entries starting with VFO_A_FREQUENCY_INPUT, and index 15 is AF_GAIN, the first
        ' receiver entry.
        Return result
    End Function

    ''' <summary>
    ''' Adds exactly one entry. TBW is the only record with Kategorie QAC, and it always lands at
    ''' index 0.
    ''' </summary>
    Private Sub AddTBWFunction(result As List(Of QACTestFunction))
        result.Add(New QACTestFunction() With {
            .ID = "TBW",
            .Aktiv = True,
            .Funktion = "Tri-Band-Watch",
            .Kategorie = "QAC",
            .Gruppe = "Überwachung",
            .Bedienmodell = "Action"
        })
    End Sub

    ''' <summary>
    ''' Appends 14 entries, most of them with Kategorie VFO, covering frequency input, band, mode,
    ''' clarifier, split, XIT and tuning speed.
    ''' </summary>
    Private Sub AddVFOFunctions(result As List(Of QACTestFunction))
        ' The two frequency inputs for VFO A and VFO B are the only entries in the whole catalogue
        ' with Bedienmodell Text.
        result.Add(New QACTestFunction() With {
            .ID = "VFO_A_FREQUENCY_INPUT",
            .Aktiv = True,
            .Funktion = "Frequenzeingabe VFO A",
            .Kategorie = "VFO",
            .Gruppe = "VFO A",
            .Bedienmodell = "Text"
        })
        result.Add(New QACTestFunction() With {
            .ID = "VFO_B_FREQUENCY_INPUT",
            .Aktiv = True,
            .Funktion = "Frequenzeingabe VFO B",
            .Kategorie = "VFO",
            .Gruppe = "VFO B",
            .Bedienmodell = "Text"
        })
        ' BAND and MODE are editable Selection entries. INFO_BAND and INFO_MODE near the end of
        ' the list report the same kind of state only as ReadOnly rows.
        result.Add(New QACTestFunction() With {
            .ID = "BAND",
            .Aktiv = True,
            .Funktion = "Band",
            .Kategorie = "VFO",
            .Gruppe = "Frequenz",
            .Bedienmodell = "Selection"
        })
        result.Add(New QACTestFunction() With {
            .ID = "MODE",
            .Aktiv = True,
            .Funktion = "Betriebsart",
            .Kategorie = "VFO",
            .Gruppe = "Betriebsart",
            .Bedienmodell = "Selection"
        })
        result.Add(New QACTestFunction() With {
            .ID = "VFO_SWAP",
            .Aktiv = True,
            .Funktion = "VFO A und B tauschen",
            .Kategorie = "VFO",
            .Gruppe = "VFO",
            .Bedienmodell = "Action"
        })
        ' This entry is added by the VFO helper but carries Kategorie Memory. Any filter on
        ' Kategorie therefore treats it as one of the five Memory entries, not as a VFO entry.
        result.Add(New QACTestFunction() With {
            .ID = "MEMORY_RENAME",
            .Aktiv = True,
            .Funktion = "Speicher umbenennen",
            .Kategorie = "Memory",
            .Gruppe = "Speicher",
            .Bedienmodell = "Action"
        })
        ' The clarifier is spread over four entries in one group. The Toggle switches it, the
        ' Numeric entry sets it, the Action resets it and the ReadOnly entry only reports the
        ' offset.
        result.Add(New QACTestFunction() With {
            .ID = "CLARIFIER",
            .Aktiv = True,
            .Funktion = "Clarifier",
            .Kategorie = "VFO",
            .Gruppe = "Clarifier",
            .Bedienmodell = "Toggle"
        })
        result.Add(New QACTestFunction() With {
            .ID = "CLARIFIER_CHANGE",
            .Aktiv = True,
            .Funktion = "Clarifier einstellen",
            .Kategorie = "VFO",
            .Gruppe = "Clarifier",
            .Bedienmodell = "Numeric"
        })
        result.Add(New QACTestFunction() With {
            .ID = "CLARIFIER_RESET",
            .Aktiv = True,
            .Funktion = "Clarifier zurücksetzen",
            .Kategorie = "VFO",
            .Gruppe = "Clarifier",
            .Bedienmodell = "Action"
        })
        result.Add(New QACTestFunction() With {
            .ID = "CLARIFIER_OFFSET",
            .Aktiv = True,
            .Funktion = "Clarifier Offset",
            .Kategorie = "VFO",
            .Gruppe = "Clarifier",
            .Bedienmodell = "ReadOnly"
        })
        result.Add(New QACTestFunction() With {
            .ID = "SPLIT",
            .Aktiv = True,
            .Funktion = "Split-Betrieb",
            .Kategorie = "VFO",
            .Gruppe = "Split",
            .Bedienmodell = "Toggle"
        })
        ' XIT follows the same pattern as the clarifier: a Toggle, plus a separate Numeric entry
        ' for its offset.
        result.Add(New QACTestFunction() With {
            .ID = "XIT",
            .Aktiv = True,
            .Funktion = "Sende Frequenz-Versatz",
            .Kategorie = "VFO",
            .Gruppe = "Frequenzversatz",
            .Bedienmodell = "Toggle"
        })
        result.Add(New QACTestFunction() With {
            .ID = "XIT_OFFSET",
            .Aktiv = True,
            .Funktion = "Sende Frequenz-Versatz einstellen",
            .Kategorie = "VFO",
            .Gruppe = "Frequenzversatz",
            .Bedienmodell = "Numeric"
        })
        ' The ID names a tuning step, but the entry is a Toggle whose display text is FAST on/off.
        result.Add(New QACTestFunction() With {
            .ID = "TUNING_STEP",
            .Aktiv = True,
            .Funktion = "FAST ein/aus",
            .Kategorie = "VFO",
            .Gruppe = "Frequenz",
            .Bedienmodell = "Toggle"
        })
    End Sub

    ''' <summary>
    ''' Appends 18 entries, all with Kategorie Receiver. NOTCH, CONTOUR, NB and DNR each come as a
    ''' Toggle row followed by a Numeric row for their frequency or level, so the on/off state and
    ''' the amount are separate catalogue entries. DNF has only the Toggle.
    ''' </summary>
    Private Sub AddReceiverFunctions(result As List(Of QACTestFunction))
        ' Gruppe Audio is also used by Digital entries, and Empfang appears in three categories. A
        ' group name alone therefore does not identify a category.
        result.Add(New QACTestFunction() With {
            .ID = "AF_GAIN",
            .Aktiv = True,
            .Funktion = "Lautstärke",
            .Kategorie = "Receiver",
            .Gruppe = "Audio",
            .Bedienmodell = "Numeric"
        })
        result.Add(New QACTestFunction() With {
            .ID = "RF_GAIN",
            .Aktiv = True,
            .Funktion = "Empfangsempfindlichkeit",
            .Kategorie = "Receiver",
            .Gruppe = "Verstärkung",
            .Bedienmodell = "Numeric"
        })
        result.Add(New QACTestFunction() With {
            .ID = "SQUELCH",
            .Aktiv = True,
            .Funktion = "Rauschsperre",
            .Kategorie = "Receiver",
            .Gruppe = "Audio",
            .Bedienmodell = "Numeric"
        })
        result.Add(New QACTestFunction() With {
            .ID = "AGC_MODE",
            .Aktiv = True,
            .Funktion = "AGC",
            .Kategorie = "Receiver",
            .Gruppe = "Verstärkung",
            .Bedienmodell = "Selection"
        })
        result.Add(New QACTestFunction() With {
            .ID = "IPO",
            .Aktiv = True,
            .Funktion = "IPO",
            .Kategorie = "Receiver",
            .Gruppe = "Eingang",
            .Bedienmodell = "Selection"
        })
        result.Add(New QACTestFunction() With {
            .ID = "ATT",
            .Aktiv = True,
            .Funktion = "ATT",
            .Kategorie = "Receiver",
            .Gruppe = "Empfang",
            .Bedienmodell = "Toggle"
        })
        result.Add(New QACTestFunction() With {
            .ID = "NOTCH",
            .Aktiv = True,
            .Funktion = "Notchfilter",
            .Kategorie = "Receiver",
            .Gruppe = "Filter",
            .Bedienmodell = "Toggle"
        })
        result.Add(New QACTestFunction() With {
            .ID = "NOTCH_FREQUENCY",
            .Aktiv = True,
            .Funktion = "Notchfilter-Frequenz",
            .Kategorie = "Receiver",
            .Gruppe = "Filter",
            .Bedienmodell = "Numeric"
        })
        result.Add(New QACTestFunction() With {
            .ID = "DNF",
            .Aktiv = True,
            .Funktion = "DNF",
            .Kategorie = "Receiver",
            .Gruppe = "Filter",
            .Bedienmodell = "Toggle"
        })
        result.Add(New QACTestFunction() With {
            .ID = "CONTOUR",
            .Aktiv = True,
            .Funktion = "Contourfilter",
            .Kategorie = "Receiver",
            .Gruppe = "Filter",
            .Bedienmodell = "Toggle"
        })
        result.Add(New QACTestFunction() With {
            .ID = "CONTOUR_LEVEL",
            .Aktiv = True,
            .Funktion = "Contourfilter-Frequenz",
            .Kategorie = "Receiver",
            .Gruppe = "Filter",
            .Bedienmodell = "Numeric"
        })
        result.Add(New QACTestFunction() With {
            .ID = "NB",
            .Aktiv = True,
            .Funktion = "Noise Blanker",
            .Kategorie = "Receiver",
            .Gruppe = "Filter",
            .Bedienmodell = "Toggle"
        })
        result.Add(New QACTestFunction() With {
            .ID = "NB_LEVEL",
            .Aktiv = True,
            .Funktion = "Noise Blanker Level",
            .Kategorie = "Receiver",
            .Gruppe = "Filter",
            .Bedienmodell = "Numeric"
        })
        result.Add(New QACTestFunction() With {
            .ID = "DNR",
            .Aktiv = True,
            .Funktion = "DNR",
            .Kategorie = "Receiver",
            .Gruppe = "Filter",
            .Bedienmodell = "Toggle"
        })
        result.Add(New QACTestFunction() With {
            .ID = "DNR_LEVEL",
            .Aktiv = True,
            .Funktion = "DNR Level",
            .Kategorie = "Receiver",
            .Gruppe = "Filter",
            .Bedienmodell = "Numeric"
        })
        ' IF_SHIFT and FILTER_WIDTH are two separate Numeric entries, even though the display text
        ' of the second one also mentions the shift.
        result.Add(New QACTestFunction() With {
            .ID = "IF_SHIFT",
            .Aktiv = True,
            .Funktion = "Shift",
            .Kategorie = "Receiver",
            .Gruppe = "Filter",
            .Bedienmodell = "Numeric"
        })
        result.Add(New QACTestFunction() With {
            .ID = "FILTER_WIDTH",
            .Aktiv = True,
            .Funktion = "Shift-Filterbreite",
            .Kategorie = "Receiver",
            .Gruppe = "Filter",
            .Bedienmodell = "Numeric"
        })
        result.Add(New QACTestFunction() With {
            .ID = "FILTER_SELECT",
            .Aktiv = True,
            .Funktion = "Empfangsfilter",
            .Kategorie = "Receiver",
            .Gruppe = "Filter",
            .Bedienmodell = "Selection"
        })
    End Sub

    ''' <summary>
    ''' Appends 12 entries with Kategorie Transmitter. PROCESSOR, MONITOR and VOX each get a Toggle
    ''' followed by Numeric level entries; VOX has three of these (gain, delay and anti-VOX).
    ''' </summary>
    Private Sub AddTransmitterFunctions(result As List(Of QACTestFunction))
        ' RF_POWER is the Numeric setting. The measured output appears separately as the ReadOnly
        ' METER_POWER in the measurements helper.
        result.Add(New QACTestFunction() With {
            .ID = "RF_POWER",
            .Aktiv = True,
            .Funktion = "Sendeleistung",
            .Kategorie = "Transmitter",
            .Gruppe = "Leistung",
            .Bedienmodell = "Numeric"
        })
        result.Add(New QACTestFunction() With {
            .ID = "MIC_GAIN",
            .Aktiv = True,
            .Funktion = "Mikrofonverstärkung",
            .Kategorie = "Transmitter",
            .Gruppe = "Mikrofon",
            .Bedienmodell = "Numeric"
        })
        result.Add(New QACTestFunction() With {
            .ID = "PROCESSOR",
            .Aktiv = True,
            .Funktion = "Sprachprozessor",
            .Kategorie = "Transmitter",
            .Gruppe = "Mikrofon",
            .Bedienmodell = "Toggle"
        })
        result.Add(New QACTestFunction() With {
            .ID = "PROCESSOR_LEVEL",
            .Aktiv = True,
            .Funktion = "Sprachprozessor-Pegel",
            .Kategorie = "Transmitter",
            .Gruppe = "Mikrofon",
            .Bedienmodell = "Numeric"
        })
        result.Add(New QACTestFunction() With {
            .ID = "MONITOR",
            .Aktiv = True,
            .Funktion = "Sendemonitor",
            .Kategorie = "Transmitter",
            .Gruppe = "Monitor",
            .Bedienmodell = "Toggle"
        })
        result.Add(New QACTestFunction() With {
            .ID = "MONITOR_LEVEL",
            .Aktiv = True,
            .Funktion = "Sendemonitor-Lautstärke",
            .Kategorie = "Transmitter",
            .Gruppe = "Monitor",
            .Bedienmodell = "Numeric"
        })
        result.Add(New QACTestFunction() With {
            .ID = "VOX",
            .Aktiv = True,
            .Funktion = "VOX",
            .Kategorie = "Transmitter",
            .Gruppe = "VOX",
            .Bedienmodell = "Toggle"
        })
        result.Add(New QACTestFunction() With {
            .ID = "VOX_GAIN",
            .Aktiv = True,
            .Funktion = "VOX-Empfindlichkeit",
            .Kategorie = "Transmitter",
            .Gruppe = "VOX",
            .Bedienmodell = "Numeric"
        })
        result.Add(New QACTestFunction() With {
            .ID = "VOX_DELAY",
            .Aktiv = True,
            .Funktion = "VOX-Haltezeit",
            .Kategorie = "Transmitter",
            .Gruppe = "VOX",
            .Bedienmodell = "Numeric"
        })
        result.Add(New QACTestFunction() With {
            .ID = "ANTI_VOX",
            .Aktiv = True,
            .Funktion = "Anti-VOX-Empfindlichkeit",
            .Kategorie = "Transmitter",
            .Gruppe = "VOX",
            .Bedienmodell = "Numeric"
        })
        ' TUNE is the only entry in the whole catalogue created with Aktiv False. TUNER, the
        ' Toggle right after it in the same group, stays active.
        result.Add(New QACTestFunction() With {
            .ID = "TUNE",
            .Aktiv = False,
            .Funktion = "Tuner-Abstimmung",
            .Kategorie = "Transmitter",
            .Gruppe = "Antennentuner",
            .Bedienmodell = "Action"
        })
        result.Add(New QACTestFunction() With {
            .ID = "TUNER",
            .Aktiv = True,
            .Funktion = "Antennentuner",
            .Kategorie = "Transmitter",
            .Gruppe = "Antennentuner",
            .Bedienmodell = "Toggle"
        })
    End Sub

    ''' <summary>
    ''' Appends two entries under Kategorie Audio, both in Gruppe System: a Toggle for the key beep
    ''' and a Numeric entry for its volume.
    ''' </summary>
    Private Sub AddAudioFunctions(result As List(Of QACTestFunction))
        result.Add(New QACTestFunction() With {
            .ID = "BEEP",
            .Aktiv = True,
            .Funktion = "Tastenton",
            .Kategorie = "Audio",
            .Gruppe = "System",
            .Bedienmodell = "Toggle"
        })
        result.Add(New QACTestFunction() With {
            .ID = "BEEP_VOLUME",
            .Aktiv = True,
            .Funktion = "Tastenton-Lautstärke",
            .Kategorie = "Audio",
            .Gruppe = "System",
            .Bedienmodell = "Numeric"
        })
    End Sub

    ''' <summary>
    ''' Appends 16 entries. The adjustable CW values use Bedienmodell Value rather than the Numeric
    ''' used by the receiver and transmitter helpers, so both strings occur in the catalogue as
    ''' distinct models.
    ''' </summary>
    Private Sub AddCWFunctions(result As List(Of QACTestFunction))
        result.Add(New QACTestFunction() With {
            .ID = "CW_BREAK_IN",
            .Aktiv = True,
            .Funktion = "Break-In",
            .Kategorie = "CW",
            .Gruppe = "Sendebetrieb",
            .Bedienmodell = "Toggle"
        })
        result.Add(New QACTestFunction() With {
            .ID = "CW_FULL_BREAK_IN",
            .Aktiv = True,
            .Funktion = "Full Break-In (QSK)",
            .Kategorie = "CW",
            .Gruppe = "Sendebetrieb",
            .Bedienmodell = "Toggle"
        })
        result.Add(New QACTestFunction() With {
            .ID = "CW_SPEED",
            .Aktiv = True,
            .Funktion = "CW Speed",
            .Kategorie = "CW",
            .Gruppe = "Keyer",
            .Bedienmodell = "Value"
        })
        result.Add(New QACTestFunction() With {
            .ID = "CW_PITCH",
            .Aktiv = True,
            .Funktion = "CW Pitch",
            .Kategorie = "CW",
            .Gruppe = "Empfang",
            .Bedienmodell = "Value"
        })
        result.Add(New QACTestFunction() With {
            .ID = "CW_KEYER",
            .Aktiv = True,
            .Funktion = "Keyer",
            .Kategorie = "CW",
            .Gruppe = "Keyer",
            .Bedienmodell = "Toggle"
        })
        result.Add(New QACTestFunction() With {
            .ID = "CW_KEYER_MODE",
            .Aktiv = True,
            .Funktion = "Keyer Mode",
            .Kategorie = "CW",
            .Gruppe = "Keyer",
            .Bedienmodell = "Selection"
        })
        result.Add(New QACTestFunction() With {
            .ID = "CW_DOT_DASH_RATIO",
            .Aktiv = True,
            .Funktion = "Kurz-Lang-Belegung",
            .Kategorie = "CW",
            .Gruppe = "Keyer",
            .Bedienmodell = "Value"
        })
        result.Add(New QACTestFunction() With {
            .ID = "CW_WEIGHT",
            .Aktiv = True,
            .Funktion = "Weight",
            .Kategorie = "CW",
            .Gruppe = "Keyer",
            .Bedienmodell = "Value"
        })
        result.Add(New QACTestFunction() With {
            .ID = "CW_MEMORY_TYPE",
            .Aktiv = True,
            .Funktion = "CW-Keyer Speicherart",
            .Kategorie = "CW",
            .Gruppe = "Speicher",
            .Bedienmodell = "Selection"
        })
        result.Add(New QACTestFunction() With {
            .ID = "CW_MESSAGE_REPEAT",
            .Aktiv = True,
            .Funktion = "Message Repeat",
            .Kategorie = "CW",
            .Gruppe = "Speicher",
            .Bedienmodell = "Toggle"
        })
        result.Add(New QACTestFunction() With {
            .ID = "CW_MESSAGE_DELAY",
            .Aktiv = True,
            .Funktion = "Message Delay",
            .Kategorie = "CW",
            .Gruppe = "Speicher",
            .Bedienmodell = "Value"
        })
        ' There are five separate Action entries, one for each keyer memory slot from 1 to 5,
        ' rather than one entry with a slot parameter.
        result.Add(New QACTestFunction() With {
            .ID = "CW_MEMORY_1_EDIT",
            .Aktiv = True,
            .Funktion = "CW-Keyer Memory 1 editieren",
            .Kategorie = "CW",
            .Gruppe = "Speicher",
            .Bedienmodell = "Action"
        })
        result.Add(New QACTestFunction() With {
            .ID = "CW_MEMORY_2_EDIT",
            .Aktiv = True,
            .Funktion = "CW-Keyer Memory 2 editieren",
            .Kategorie = "CW",
            .Gruppe = "Speicher",
            .Bedienmodell = "Action"
        })
        result.Add(New QACTestFunction() With {
            .ID = "CW_MEMORY_3_EDIT",
            .Aktiv = True,
            .Funktion = "CW-Keyer Memory 3 editieren",
            .Kategorie = "CW",
            .Gruppe = "Speicher",
            .Bedienmodell = "Action"
        })
        result.Add(New QACTestFunction() With {
            .ID = "CW_MEMORY_4_EDIT",
            .Aktiv = True,
            .Funktion = "CW-Keyer Memory 4 editieren",
            .Kategorie = "CW",
            .Gruppe = "Speicher",
            .Bedienmodell = "Action"
        })
        result.Add(New QACTestFunction() With {
            .ID = "CW_MEMORY_5_EDIT",
            .Aktiv = True,
            .Funktion = "CW-Keyer Memory 5 editieren",
            .Kategorie = "CW",
            .Gruppe = "Speicher",
            .Bedienmodell = "Action"
        })
        ' This last entry uses Kategorie Info, which is a different string from the Information
        ' used by AddInformationFunctions. A comparison on Kategorie keeps it apart from both the
        ' CW entries and the information entries.
        result.Add(New QACTestFunction() With {
            .ID = "INFO_MEMORY_NAME",
            .Aktiv = True,
            .Funktion = "Name des Speicherkanals",
            .Kategorie = "Info",
            .Gruppe = "Speicher",
            .Bedienmodell = "ReadOnly"
        })
    End Sub

    ''' <summary>
    ''' Appends four entries under Kategorie Memory. Together with MEMORY_RENAME from the VFO
    ''' helper, these make up the five Memory entries in the catalogue.
    ''' </summary>
    Private Sub AddMemoryFunctions(result As List(Of QACTestFunction))
        result.Add(New QACTestFunction() With {
            .ID = "MEMORY_CHANNEL",
            .Aktiv = True,
            .Funktion = "Speicher-Info",
            .Kategorie = "Memory",
            .Gruppe = "Speicher",
            .Bedienmodell = "Selection"
        })
        result.Add(New QACTestFunction() With {
            .ID = "MEMORY_STORE",
            .Aktiv = True,
            .Funktion = "Speichern",
            .Kategorie = "Memory",
            .Gruppe = "Speicher",
            .Bedienmodell = "Action"
        })
        result.Add(New QACTestFunction() With {
            .ID = "MEMORY_TO_VFO_A",
            .Aktiv = True,
            .Funktion = "Speicher nach VFO A",
            .Kategorie = "Memory",
            .Gruppe = "Speicher",
            .Bedienmodell = "Action"
        })
        result.Add(New QACTestFunction() With {
            .ID = "MEMORY_SCAN",
            .Aktiv = True,
            .Funktion = "Scannen",
            .Kategorie = "Memory",
            .Gruppe = "Scan",
            .Bedienmodell = "Toggle"
        })
    End Sub

    ''' <summary>
    ''' Appends six Repeater entries. Shift direction, automatic shift and offset sit in Gruppe
    ''' Ablage; the tone mode then comes before separate Selection entries for the CTCSS tone and
    ''' the DCS code.
    ''' </summary>
    Private Sub AddRepeaterFunctions(result As List(Of QACTestFunction))
        result.Add(New QACTestFunction() With {
            .ID = "RPT_SHIFT",
            .Aktiv = True,
            .Funktion = "Repeater Shift",
            .Kategorie = "Repeater",
            .Gruppe = "Ablage",
            .Bedienmodell = "Selection"
        })
        result.Add(New QACTestFunction() With {
            .ID = "RPT_ARS",
            .Aktiv = True,
            .Funktion = "Automatischer Repeater Shift",
            .Kategorie = "Repeater",
            .Gruppe = "Ablage",
            .Bedienmodell = "Toggle"
        })
        result.Add(New QACTestFunction() With {
            .ID = "RPT_OFFSET",
            .Aktiv = True,
            .Funktion = "Repeater Offset",
            .Kategorie = "Repeater",
            .Gruppe = "Ablage",
            .Bedienmodell = "Value"
        })
        result.Add(New QACTestFunction() With {
            .ID = "RPT_TONE_MODE",
            .Aktiv = True,
            .Funktion = "CTCSS/DCS Modus",
            .Kategorie = "Repeater",
            .Gruppe = "Zugangsarten",
            .Bedienmodell = "Selection"
        })
        result.Add(New QACTestFunction() With {
            .ID = "RPT_TONE",
            .Aktiv = True,
            .Funktion = "CTCSS Tone",
            .Kategorie = "Repeater",
            .Gruppe = "CTCSS",
            .Bedienmodell = "Selection"
        })
        result.Add(New QACTestFunction() With {
            .ID = "RPT_DCS_CODE",
            .Aktiv = True,
            .Funktion = "DCS Code",
            .Kategorie = "Repeater",
            .Gruppe = "DCS",
            .Bedienmodell = "Selection"
        })
    End Sub

    ''' <summary>
    ''' Appends eight Digital entries. DATA_PORT is the only one whose ID lacks the DIG_ prefix, so
    ''' a prefix test on ID would miss it.
    ''' </summary>
    Private Sub AddDigitalFunctions(result As List(Of QACTestFunction))
        result.Add(New QACTestFunction() With {
            .ID = "DIG_TX_LEVEL",
            .Aktiv = True,
            .Funktion = "FM Packet TX Gain",
            .Kategorie = "Digital",
            .Gruppe = "Audio",
            .Bedienmodell = "Value"
        })
        result.Add(New QACTestFunction() With {
            .ID = "DIG_RX_LEVEL",
            .Aktiv = True,
            .Funktion = "Data Output Level",
            .Kategorie = "Digital",
            .Gruppe = "Audio",
            .Bedienmodell = "Value"
        })
        result.Add(New QACTestFunction() With {
            .ID = "DIG_MODE",
            .Aktiv = True,
            .Funktion = "Data Mode",
            .Kategorie = "Digital",
            .Gruppe = "Betriebsart",
            .Bedienmodell = "Selection"
        })
        result.Add(New QACTestFunction() With {
            .ID = "DIG_SOURCE",
            .Aktiv = True,
            .Funktion = "Data Input Source",
            .Kategorie = "Digital",
            .Gruppe = "Audio",
            .Bedienmodell = "Selection"
        })
        result.Add(New QACTestFunction() With {
            .ID = "DATA_PORT",
            .Aktiv = True,
            .Funktion = "Data Port",
            .Kategorie = "Digital",
            .Gruppe = "Data Input",
            .Bedienmodell = "Selection"
        })
        result.Add(New QACTestFunction() With {
            .ID = "DIG_USB_MODE",
            .Aktiv = True,
            .Funktion = "USB-D Mode",
            .Kategorie = "Digital",
            .Gruppe = "Betriebsart",
            .Bedienmodell = "Toggle"
        })
        result.Add(New QACTestFunction() With {
            .ID = "DIG_RTTY_SHIFT",
            .Aktiv = True,
            .Funktion = "RTTY Shift",
            .Kategorie = "Digital",
            .Gruppe = "RTTY",
            .Bedienmodell = "Value"
        })
        result.Add(New QACTestFunction() With {
            .ID = "DIG_RTTY_MARK",
            .Aktiv = True,
            .Funktion = "RTTY Mark Frequency",
            .Kategorie = "Digital",
            .Gruppe = "RTTY",
            .Bedienmodell = "Value"
        })
    End Sub

    ''' <summary>
    ''' Appends eight Measurements entries, every one ReadOnly, split into receive (Empfang),
    ''' transmitter (Sender) and device (Gerät) groups.
    ''' </summary>
    Private Sub AddMeasurementsFunctions(result As List(Of QACTestFunction))
        result.Add(New QACTestFunction() With {
            .ID = "METER_S",
            .Aktiv = True,
            .Funktion = "S-Meter",
            .Kategorie = "Measurements",
            .Gruppe = "Empfang",
            .Bedienmodell = "ReadOnly"
        })
        result.Add(New QACTestFunction() With {
            .ID = "METER_SIGNAL_DBM",
            .Aktiv = True,
            .Funktion = "Signalstärke in dBm",
            .Kategorie = "Measurements",
            .Gruppe = "Empfang",
            .Bedienmodell = "ReadOnly"
        })
        result.Add(New QACTestFunction() With {
            .ID = "METER_SWR",
            .Aktiv = True,
            .Funktion = "SWR",
            .Kategorie = "Measurements",
            .Gruppe = "Sender",
            .Bedienmodell = "ReadOnly"
        })
        result.Add(New QACTestFunction() With {
            .ID = "METER_POWER",
            .Aktiv = True,
            .Funktion = "Ausgangsleistung",
            .Kategorie = "Measurements",
            .Gruppe = "Sender",
            .Bedienmodell = "ReadOnly"
        })
        result.Add(New QACTestFunction() With {
            .ID = "METER_ALC",
            .Aktiv = True,
            .Funktion = "ALC",
            .Kategorie = "Measurements",
            .Gruppe = "Sender",
            .Bedienmodell = "ReadOnly"
        })
        result.Add(New QACTestFunction() With {
            .ID = "METER_COMPRESSION",
            .Aktiv = True,
            .Funktion = "Kompression",
            .Kategorie = "Measurements",
            .Gruppe = "Sender",
            .Bedienmodell = "ReadOnly"
        })
        result.Add(New QACTestFunction() With {
            .ID = "METER_VOLTAGE",
            .Aktiv = True,
            .Funktion = "Versorgungsspannung",
            .Kategorie = "Measurements",
            .Gruppe = "Gerät",
            .Bedienmodell = "ReadOnly"
        })
        result.Add(New QACTestFunction() With {
            .ID = "METER_CURRENT",
            .Aktiv = True,
            .Funktion = "Stromaufnahme",
            .Kategorie = "Measurements",
            .Gruppe = "Gerät",
            .Bedienmodell = "ReadOnly"
        })
    End Sub

    ''' <summary>
    ''' Appends nine System entries. Date and time are editable Value entries, while sync, backup
    ''' and restore are Action entries.
    ''' </summary>
    Private Sub AddSystemFunctions(result As List(Of QACTestFunction))
        result.Add(New QACTestFunction() With {
            .ID = "SYS_DIAL_LOCK",
            .Aktiv = True,
            .Funktion = "Abstimmknopf sperren",
            .Kategorie = "System",
            .Gruppe = "Bedienung",
            .Bedienmodell = "Toggle"
        })
        result.Add(New QACTestFunction() With {
            .ID = "DISPLAY_COLOR",
            .Aktiv = True,
            .Funktion = "Displayfarbe",
            .Kategorie = "System",
            .Gruppe = "Anzeige",
            .Bedienmodell = "Value"
        })
        result.Add(New QACTestFunction() With {
            .ID = "LED_DIMMER",
            .Aktiv = True,
            .Funktion = "LED-Helligkeit",
            .Kategorie = "System",
            .Gruppe = "Anzeige",
            .Bedienmodell = "Value"
        })
        result.Add(New QACTestFunction() With {
            .ID = "TFT_DIMMER",
            .Aktiv = True,
            .Funktion = "Display-Helligkeit",
            .Kategorie = "System",
            .Gruppe = "Anzeige",
            .Bedienmodell = "Value"
        })
        result.Add(New QACTestFunction() With {
            .ID = "SYS_DATE",
            .Aktiv = True,
            .Funktion = "Datum",
            .Kategorie = "System",
            .Gruppe = "Uhr",
            .Bedienmodell = "Value"
        })
        result.Add(New QACTestFunction() With {
            .ID = "SYS_TIME",
            .Aktiv = True,
            .Funktion = "Uhrzeit",
            .Kategorie = "System",
            .Gruppe = "Uhr",
            .Bedienmodell = "Value"
        })
        result.Add(New QACTestFunction() With {
            .ID = "SYS_DATE_TIME_SYNC",
            .Aktiv = True,
            .Funktion = "Datum/Uhrzeit synchronisieren",
            .Kategorie = "System",
            .Gruppe = "Uhr",
            .Bedienmodell = "Action"
        })
        result.Add(New QACTestFunction() With {
            .ID = "SYS_BACKUP",
            .Aktiv = True,
            .Funktion = "Einstellungen sichern",
            .Kategorie = "System",
            .Gruppe = "Wartung",
            .Bedienmodell = "Action"
        })
        result.Add(New QACTestFunction() With {
            .ID = "SYS_RESTORE",
            .Aktiv = True,
            .Funktion = "Einstellungen wiederherstellen",
            .Kategorie = "System",
            .Gruppe = "Wartung",
            .Bedienmodell = "Action"
        })
    End Sub

    ''' <summary>
    ''' Appends six ReadOnly entries under Kategorie Information: four about the operating state and
    ''' two about the CAT connection. This is the last helper, so these entries fill indexes 98 to
    ''' 103.
    ''' </summary>
    Private Sub AddInformationFunctions(result As List(Of QACTestFunction))
        result.Add(New QACTestFunction() With {
            .ID = "INFO_FREQUENCY",
            .Aktiv = True,
            .Funktion = "Aktuelle Frequenz",
            .Kategorie = "Information",
            .Gruppe = "Betriebszustand",
            .Bedienmodell = "ReadOnly"
        })
        result.Add(New QACTestFunction() With {
            .ID = "INFO_BAND",
            .Aktiv = True,
            .Funktion = "Aktuelles Band",
            .Kategorie = "Information",
            .Gruppe = "Betriebszustand",
            .Bedienmodell = "ReadOnly"
        })
        result.Add(New QACTestFunction() With {
            .ID = "INFO_MODE",
            .Aktiv = True,
            .Funktion = "Aktuelle Betriebsart",
            .Kategorie = "Information",
            .Gruppe = "Betriebszustand",
            .Bedienmodell = "ReadOnly"
        })
        result.Add(New QACTestFunction() With {
            .ID = "INFO_SPLIT",
            .Aktiv = True,
            .Funktion = "Split-Status",
            .Kategorie = "Information",
            .Gruppe = "Betriebszustand",
            .Bedienmodell = "ReadOnly"
        })
        result.Add(New QACTestFunction() With {
            .ID = "INFO_CAT_CONNECTION",
            .Aktiv = True,
            .Funktion = "CAT-Verbindung",
            .Kategorie = "Information",
            .Gruppe = "Verbindung",
            .Bedienmodell = "ReadOnly"
        })
        result.Add(New QACTestFunction() With {
            .ID = "INFO_CAT_PORT",
            .Aktiv = True,
            .Funktion = "CAT-Schnittstelle",
            .Kategorie = "Information",
            .Gruppe = "Verbindung",
            .Bedienmodell = "ReadOnly"
        })
    End Sub

    ''' <summary>
    ''' Selects and colours the grid row whose colQACFunktion text equals functionName, ignoring
    ''' case, and scrolls it into view. With no match, the visited rows only get their colours reset
    ''' and the current selection stays as it was.
    ''' </summary>
    Public Sub HighlightQACFunction(functionName As String)
        ' Returns before touching any row when the name is empty or only blanks, when the grid is
        ' Nothing, or when it has no rows. In those cases any gold row from an earlier call keeps
        ' its colours.
        If String.IsNullOrWhiteSpace(functionName) OrElse dgvQACFunctions Is Nothing OrElse dgvQACFunctions.Rows.Count = 0 Then
            Return
        End If

        ' Rows are visited in index order. Each visited row first gets the standard colours back,
        ' so a row left gold by an earlier call returns to RoyalBlue on White when the loop passes
        ' it.
        For Each row As DataGridViewRow In dgvQACFunctions.Rows
            ' DefaultCellStyle zurücksetzen
            row.DefaultCellStyle.SelectionBackColor = Color.RoyalBlue
            row.DefaultCellStyle.SelectionForeColor = Color.White

            ' Reading the cell by column name requires a column named colQACFunktion. The Nothing
            ' test skips rows with an empty cell, such as the new-row placeholder when the grid
            ' allows users to add rows.
            Dim cellValue As Object = row.Cells("colQACFunktion").Value
            ' For example, functionName tri-band-watch matches a cell showing Tri-Band-Watch,
            ' because the ordinal comparison ignores case. Tri Band Watch without the hyphens does
            ' not match.
            If cellValue IsNot Nothing AndAlso String.Equals(cellValue.ToString(), functionName, StringComparison.OrdinalIgnoreCase) Then
                ' Clearing first makes the matched row the only selected row, so an earlier
                ' multi-row selection does not survive the highlight.
                dgvQACFunctions.ClearSelection()

                ' Farbe setzen
                row.DefaultCellStyle.SelectionBackColor = Color.Gold
                ' The gold only shows while the row is selected, because these are the selection
                ' colours. It reappears whenever that row is selected again, until a later call
                ' resets it.
                row.DefaultCellStyle.SelectionForeColor = Color.Black

                ' Zeile auswählen
                row.Selected = True

                ' Fokus setzen
                dgvQACFunctions.CurrentCell = row.Cells("colQACFunktion")

                ' Scroll zur Zeile
                Try
                    ' Places the matched row third from the top when possible. For row index 10
                    ' the first displayed row becomes 8; for index 0 or 1, Math.Max clamps the
                    ' value to 0.
                    dgvQACFunctions.FirstDisplayedScrollingRowIndex = Math.Max(0, row.Index - 2)
                Catch
                    ' Ignorieren, falls Scrollen nicht möglich ist
                End Try

                ' Only the first matching row is highlighted. Rows after it are not visited, so
                ' their selection colours stay as they were.
                Exit For
            End If
        Next
    End Sub

End Class
