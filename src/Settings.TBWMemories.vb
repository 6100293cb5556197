' Part of the Settings form that handles three jobs: filtering the QAC test function grid,
' choosing the three Tri-Band-Watch memory channels, and a few settings actions. The QAC filter
' reads allQACTestFunctions, picks rows by the filter combo box and rebinds the grid through
' qacTestFunctions. The three memory spinners share one pattern: 100 wraps to 1, -1 wraps to 99,
' and 0 means "no channel". A chosen channel is stored in a selectedTBW… field and its frequency
' is read from Form1.Cat and shown in a colored label. tbwMemoryChangeInternal stops the
' ValueChanged handlers from running when code sets a spinner, and isVisualLoading stops the
' form's own loading from unchecking cbTBW or writing settings.
Imports System.ComponentModel
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Converters

Partial Public Class Settings
    Inherits Form

    ''' <summary>
    ''' Row type bound to the QAC grid. Aktiv drives the Enabled and Disabled filters, and Gruppe,
    ''' Kategorie and Funktion are compared against tag filters.
    ''' </summary>
    Private Class QACTestFunction
        Public Property ID As String            ' Die technische ID (z.B. "S-Schaltung")
        Public Property Aktiv As Boolean        ' Gibt an, ob die Funktion aktiv ist
        Public Property Funktion As String      ' (z.B. "S-Schaltungen"
        Public Property Kategorie As String     ' Die Kategorie der Funktion
        Public Property Gruppe As String     ' die Gruppe der Funktion
        Public Property Bedienmodell As String ' Das Bedienmodell der Funktion
    End Class

    Private Class QACFunctionSetting
        Public Property ID As String
        Public Property Aktiv As Boolean
        ' Optional, wenn du die Sortierreihenfolge beibehalten willst
        Public Property Reihenfolge As Integer
    End Class

    ''' <summary>
    ''' One occupied radio memory, built by SelectTBWMemory and shown in its ListBox through
    ''' ToString.
    ''' </summary>
    Private Class TBWMemoryItem
        Public Property Channel As Integer
        Public Property FrequencyHz As Long
        Public Property Name As String
        Public Property ModeName As String

        ''' <summary>
        ''' Worked example: Channel 7, FrequencyHz 145500000, ModeName "FM" and an empty Name give
        ''' "07   145.500000 MHz   FM   ohne Namen". The dialog's monospaced font keeps the parts in
        ''' columns.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim freqMHz As Double = FrequencyHz / 1000000.0
            Dim displayName As String = If(String.IsNullOrWhiteSpace(Name), "ohne Namen", Name)

            Return Channel.ToString("00") & "   " &
               freqMHz.ToString("0.000000") & " MHz   " &
               ModeName & "   " &
               displayName
        End Function
    End Class


    'Abheben der Filter an den TestFunctions 
    Private Sub ApplyQACFilter()
        ' Prüfen, ob allQACTestFunctions und cbxQACFilter bereit sind
        If allQACTestFunctions Is Nothing OrElse cbxQACFilter.SelectedItem Is Nothing Then
            ' Leaves the grid and the info label unchanged until both the source list and a filter
            ' choice exist.
            Return
        End If

        Dim selectedFilter As String = cbxQACFilter.SelectedItem.ToString()

        ' Variable für die gefilterte Liste deklarieren
        Dim filteredFunctions As List(Of QACTestFunction)

        ' The three fixed entries are handled first. Any other text is a tag and keeps a row only
        ' when Gruppe, Kategorie or Funktion equals the tag exactly.
        Select Case selectedFilter
            Case "All Functions"
                ' ToList makes a new list, but QACTestFunction is a class, so both lists hold the
                ' same objects. An Aktiv change made in the grid is therefore also seen in
                ' allQACTestFunctions.
                filteredFunctions = allQACTestFunctions.ToList()

            Case "Enabled"
                filteredFunctions = allQACTestFunctions.Where(Function(item) item.Aktiv).ToList()

            Case "Disabled"
                filteredFunctions = allQACTestFunctions.Where(Function(item) Not item.Aktiv).ToList()

            Case Else ' Für deine TAGs (z.B. "level-Einstellung (TBW)")

                filteredFunctions = allQACTestFunctions.Where(
                    Function(item)
                        Return item.Gruppe = selectedFilter OrElse item.Kategorie = selectedFilter OrElse item.Funktion = selectedFilter
                    End Function).ToList()

        End Select

        ' Builds the label text. The fixed filters get German wording, and tags are shown as they
        ' are.
        Dim filterDescription As String
        Select Case selectedFilter
            Case "All Functions"
                filterDescription = "Alle Funktionen"
            Case "Enabled"
                filterDescription = "Aktivierte Funktionen"
            Case "Disabled"
                filterDescription = "Deaktivierte Funktionen"
            Case Else ' TAGs werden direkt angezeigt
                filterDescription = selectedFilter
        End Select

        ' Text mit Anzahl der Funktionen anzeigen
        lblQACFilterInfo.Text = $"Änderungen wirken auf: {filterDescription} ({filteredFunctions.Count} Funktionen)"

        ' Zuweisung zum Grid und zur Variablen für Save-Logik
        qacTestFunctions = New BindingList(Of QACTestFunction)(filteredFunctions)
        ' Clearing DataSource first makes the grid drop its old binding before the new BindingList
        ' is attached.
        dgvQACFunctions.DataSource = Nothing
        dgvQACFunctions.DataSource = Me.qacTestFunctions

        ' Grid-Formatierung (bleibt unverändert)
        dgvQACFunctions.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill

        ' These lookups depend on the grid having columns with exactly these names.
        dgvQACFunctions.Columns("colQACAktiv").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCellsExceptHeader

        dgvQACFunctions.Columns("colQACFunktion").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        dgvQACFunctions.Columns("colQACKategorie").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
        dgvQACFunctions.Columns("colQACGruppe").AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells

        ' Rows(0) needs at least one row. When a filter matches nothing, the grid is left with no
        ' selection and no current cell.
        If dgvQACFunctions.Rows.Count > 0 Then
            ' Zuerst alle Selektionen aufheben
            dgvQACFunctions.ClearSelection()

            ' Dann die erste Zeile auswählen (als ganze Zeile markieren)
            dgvQACFunctions.Rows(0).Selected = True

            ' Die sichtbare Zelle ist dann "Funktion"
            dgvQACFunctions.CurrentCell = dgvQACFunctions.Rows(0).Cells("colQACFunktion")
        End If

    End Sub

    ''' <summary>
    ''' Runs only for user changes after loading. It skips header entries and then refilters.
    ''' </summary>
    Private Sub cbxQACFilter_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxQACFilter.SelectedIndexChanged
        ' Prüfen, ob ein Auswahlwechsel ausgelöst wurde (außer beim initialen Laden)

        If isVisualLoading Then Return ' Beim initialen Laden nicht filtern

        ' Sicherstellen, dass die Auswahl gültig ist (kein Header-Tag wie "-- Alle Funktionen") ---

        If cbxQACFilter.SelectedItem Is Nothing OrElse
           cbxQACFilter.SelectedItem.ToString().StartsWith("-") Then
            ' Entries starting with "-" are section headers in the combo box. Choosing one keeps
            ' the grid on its previous filter.
            Return ' Wenn ein Header-Tag oder nichts ausgewählt ist, nicht filtern
        End If

        ' Den Filter anwenden
        ApplyQACFilter()

        ' Fokus auf das DataGridView setzen ---
        ' Dies geschieht verzögert, um sicherzustellen, dass das UI nach dem Filtern bereit ist.

        Me.BeginInvoke(Sub()
                           ' Focusing is queued with BeginInvoke rather than called here, so the
                           ' combo box finishes handling its selection before the grid takes
                           ' focus.
                           FocusQACGrid()
                       End Sub)
    End Sub

    ''' <summary>
    ''' Builds a fresh list from CreateQACTestFunctions and applies the saved configuration to it.
    ''' The result ignores the grid's current filter and any unsaved edits, and returns the Funktion
    ''' text of each active entry.
    ''' </summary>
    Public Function GetActiveQACFunctionNames() As List(Of String)
        ' Lade die QAC-Funktionen inklusive Aktiv-Status aus der Konfigurationsdatei
        Dim functions = CreateQACTestFunctions()
        functions = LoadQACConfiguration(functions)

        ' Filtere die Liste, um nur die aktivierten Funktionen zu erhalten
        Return functions.Where(Function(item) item.Aktiv).Select(Function(item) item.Funktion).ToList()
    End Function

    ''' <summary>
    ''' Returns Nothing when the radio is not connected, when no memory is occupied, or when the
    ''' dialog is closed without confirming.
    ''' </summary>
    Private Function SelectTBWMemory() As TBWMemoryItem
        If Form1.Cat Is Nothing OrElse Not Form1.Cat.IsConnected Then
            MessageBox.Show("Keine Verbindung zum Funkgerät.", "Tri-Band-Watch",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return Nothing
        End If

        Dim memories As New List(Of TBWMemoryItem)

        ' Reads channels 1 to 99 one at a time. Each occupied channel costs a second radio call to
        ' get its name.
        For ch As Integer = 1 To 99

            Dim details = Form1.Cat.GetMemoryChannelDetails(ch)

            ' A channel counts as occupied only when its frequency is above zero.
            If details IsNot Nothing AndAlso details.FrequencyHz > 0 Then

                Dim memoryName As String = Form1.Cat.GetMemoryChannelName(ch)

                ' A missing name becomes an empty string, so Trim can run and ToString shows "ohne
                ' Namen".
                If memoryName Is Nothing Then
                    memoryName = ""
                End If

                memories.Add(New TBWMemoryItem With {
                .Channel = ch,
                .FrequencyHz = details.FrequencyHz,
                .Name = memoryName.Trim(),
                .ModeName = details.ModeName
            })

            End If

        Next

        If memories.Count = 0 Then
            MessageBox.Show("Es wurden keine belegten Speicher gefunden.", "Tri-Band-Watch",
                        MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return Nothing
        End If

        ' Using disposes the dialog and its list box even on the early Return paths below.
        Using selectForm As New Form With {
        .Text = "Tri-Band-Watch – Speicher auswählen",
        .Width = 600,
        .Height = 500,
        .StartPosition = FormStartPosition.CenterParent,
        .KeyPreview = True
    }

            Dim memoryList As New ListBox With {
            .Dock = DockStyle.Fill,
            .Font = New Font("Consolas", 11)
        }

            For Each memory In memories
                memoryList.Items.Add(memory)
            Next

            selectForm.Controls.Add(memoryList)

            ' The first entry is preselected so Enter works at once. Double-click and Enter are
            ' the only ways to confirm.
            If memoryList.Items.Count > 0 Then
                memoryList.SelectedIndex = 0
            End If

            AddHandler memoryList.DoubleClick,
            Sub()
                If memoryList.SelectedItem IsNot Nothing Then
                    selectForm.DialogResult = DialogResult.OK
                    selectForm.Close()
                End If
            End Sub

            ' Enter with a selection closes the dialog as OK, and e.Handled keeps the key from
            ' being processed further.
            AddHandler memoryList.KeyDown,
            Sub(sender As Object, e As System.Windows.Forms.KeyEventArgs)
                If e.KeyCode = Keys.Enter Then
                    If memoryList.SelectedItem IsNot Nothing Then
                        selectForm.DialogResult = DialogResult.OK
                        selectForm.Close()
                        e.Handled = True
                    End If
                End If
            End Sub

            ' Closing the dialog any other way gives a result other than OK, and the method
            ' returns Nothing.
            If selectForm.ShowDialog(Me) <> DialogResult.OK Then
                Return Nothing
            End If

            ' Every item added to the list is a TBWMemoryItem, so this cast matches.
            Return DirectCast(memoryList.SelectedItem, TBWMemoryItem)

        End Using

    End Function
    ''' <summary>
    ''' Both bounds are inclusive: 30000000 and 470000000 return True, and 29999999 returns False.
    ''' Callers color the frequency labels red for False.
    ''' </summary>
    Private Function IsTBWVHFUHF(ByVal frequencyHz As Long) As Boolean
        ' VHF/UHF bereich F=30 MHz - 470 MHz  
        Return frequencyHz >= 30000000 AndAlso frequencyHz <= 470000000
    End Function

    'MemoryChange
    '1. beim Laden der Form
    Private Sub LoadCurrentTBWMemory()
        ' Copies the radio's active memory channel into the first spinner, but only when it lies
        ' between 1 and 99 and holds a frequency. Otherwise the spinner keeps its current value.
        If Form1.Cat Is Nothing OrElse Not Form1.Cat.IsConnected Then
            Return
        End If
        Dim activeMemoryChannel As Integer = Form1.Cat.GetMemoryChannel()
        If activeMemoryChannel >= 1 AndAlso activeMemoryChannel <= 99 Then
            Dim memoryDetails As CatManager.MemoryChannelDetails = Form1.Cat.GetMemoryChannelDetails(activeMemoryChannel)
            If memoryDetails IsNot Nothing AndAlso memoryDetails.FrequencyHz > 0 Then
                ' The flag stops numTBWMEM1_ValueChanged from running, so loading neither unchecks
                ' cbTBW nor queries the radio again. The field and the label are therefore set
                ' directly below.
                tbwMemoryChangeInternal = True
                numTBWMEM1.Value = activeMemoryChannel
                tbwMemoryChangeInternal = False

                ' Wichtig: Die interne Variable für die Kopplung setzen
                selectedTBWMainMemoryChannel = activeMemoryChannel

                ' Optionale Anzeige setzen
                lblMainF.Text = (memoryDetails.FrequencyHz / 1000000.0).ToString("0.000000") & " MHz"
                'Frequenzbereichs Check 
                If IsTBWVHFUHF(memoryDetails.FrequencyHz) Then
                    lblMainF.ForeColor = Color.Black
                Else
                    lblMainF.ForeColor = Color.Red
                End If
            End If
        End If
    End Sub

    '2 3. Speicher Steuerung
    Private Sub numTBWMEM1_ValueChanged(sender As Object, e As EventArgs) Handles numTBWMEM1.ValueChanged
        ' Skips changes made by code inside a guarded block.
        If tbwMemoryChangeInternal Then Return
        ' Wraps at both ends. Stepping up from 99 gives 100, which becomes 1. Stepping down from 1
        ' gives 0, which becomes 99 because the stored channel was 1. Reaching 0 from any other
        ' state keeps 0, meaning "no channel".
        If numTBWMEM1.Value = 100 Then
            tbwMemoryChangeInternal = True
            numTBWMEM1.Value = 1
            tbwMemoryChangeInternal = False
        ElseIf numTBWMEM1.Value = -1 OrElse (numTBWMEM1.Value = 0 AndAlso selectedTBWMainMemoryChannel = 1) Then
            tbwMemoryChangeInternal = True
            numTBWMEM1.Value = 99
            tbwMemoryChangeInternal = False
        End If
        ' Read again after the wrap, because the guarded assignment may have changed Value.
        Dim selectedMemory As Integer = Convert.ToInt32(numTBWMEM1.Value)
        ' 0 clears the selection: -1 marks "none", the spinner turns red and the label is emptied.
        If selectedMemory = 0 Then
            selectedTBWMainMemoryChannel = -1
            numTBWMEM1.ForeColor = System.Drawing.Color.Red
            lblMainF.Text = ""

            ' Any user change to a channel unchecks Tri-Band-Watch, so it has to be switched on
            ' again after the channels are edited.
            If Not isVisualLoading Then cbTBW.Checked = False
        Else
            numTBWMEM1.ForeColor = System.Drawing.Color.Black
            If Not isVisualLoading Then cbTBW.Checked = False
            ' Without a connection this returns before the channel is stored, so
            ' selectedTBWMainMemoryChannel keeps its previous value.
            If Form1.Cat Is Nothing OrElse Not Form1.Cat.IsConnected Then Return

            Dim memoryDetails As CatManager.MemoryChannelDetails = Form1.Cat.GetMemoryChannelDetailsFast(selectedMemory)

            ' Wichtig: Den ausgewählten Kanal als TBW-Hauptspeicher merken
            selectedTBWMainMemoryChannel = selectedMemory


            ' An empty channel is still stored as the selection, but it is shown as green "free".
            If memoryDetails Is Nothing OrElse memoryDetails.FrequencyHz <= 0 Then
                lblMainF.Text = "free"
                lblMainF.ForeColor = Color.Green
                Return
            End If

            ' Example: 145500000 Hz shows "145.500000 MHz" in black, and 14200000 Hz shows
            ' "14.200000 MHz" in red.
            lblMainF.Text = (memoryDetails.FrequencyHz / 1000000.0).ToString("0.000000") & " MHz"

            'Frequenzbereichs Check 
            If IsTBWVHFUHF(memoryDetails.FrequencyHz) Then
                lblMainF.ForeColor = Color.Black
            Else
                lblMainF.ForeColor = Color.Red
            End If
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds tbwUsedMemoryChannels from channels 1 to 99. Because the list is cleared first, it
    ''' stays empty when the radio is not connected.
    ''' </summary>
    Private Sub LoadTBWUsedMemories()
        ' Diese Methode füllt die Liste mit den belegten Kanälen.

        tbwUsedMemoryChannels.Clear() ' Immer zuerst leeren

        ' Nur laden, wenn eine Verbindung besteht
        If Form1.Cat Is Nothing OrElse Not Form1.Cat.IsConnected Then
            Return
        End If

        For i As Integer = 1 To 99
            Dim details = Form1.Cat.GetMemoryChannelDetails(i)
            If details IsNot Nothing AndAlso details.FrequencyHz > 0 Then
                tbwUsedMemoryChannels.Add(i)
            End If
        Next

    End Sub


    'Maus Steuerung
    Private Sub numTBWMemory_MouseWheel(sender As Object, e As MouseEventArgs) Handles numTBWMEM1.MouseWheel, numTBWMEM2.MouseWheel, numTBWMEM3.MouseWheel
        ' Dies ist die korrekte Syntax, um das Standardverhalten des Event-Args zu verhindern.
        If TypeOf e Is HandledMouseEventArgs Then
            ' Marking the event as handled stops the NumericUpDown from taking its own wheel step,
            ' so only the single step below is applied.
            DirectCast(e, HandledMouseEventArgs).Handled = True
        End If

        ' 'sender' is the NumericUpDown that is hovered
        Dim nud = DirectCast(sender, NumericUpDown)

        ' Wheel up (positive delta)
        If e.Delta > 0 Then
            ' Only the sign of Delta is used, so each wheel event moves one channel. Going up from
            ' 0 or 99 lands on 1.
            If nud.Value = 0 OrElse nud.Value = 99 Then
                nud.Value = 1
            Else
                nud.Value += 1
            End If
            ' Wheel down (negative delta)
        ElseIf e.Delta < 0 Then
            ' Going down from 0 or 1 lands on 99. These assignments are not guarded, so the
            ' ValueChanged handlers run normally.
            If nud.Value = 0 OrElse nud.Value = 1 Then
                nud.Value = 99
            Else
                nud.Value -= 1
            End If
        End If
    End Sub

    '2.TBW MEM Steuerung
    Private Sub numTBWMEM2_ValueChanged(sender As Object, e As EventArgs) Handles numTBWMEM2.ValueChanged
        ' Same wrap and 0 rules as the main spinner, using selectedTBWMemoryChannel2 and lbl2ndF.
        If tbwMemoryChangeInternal Then Return

        If numTBWMEM2.Value = 100 Then
            tbwMemoryChangeInternal = True
            numTBWMEM2.Value = 1
            tbwMemoryChangeInternal = False
        ElseIf numTBWMEM2.Value = -1 OrElse (numTBWMEM2.Value = 0 AndAlso selectedTBWMemoryChannel2 = 1) Then
            tbwMemoryChangeInternal = True
            numTBWMEM2.Value = 99
            tbwMemoryChangeInternal = False
        End If

        Dim value As Integer = Convert.ToInt32(numTBWMEM2.Value)
        If value = 0 Then
            selectedTBWMemoryChannel2 = -1
            numTBWMEM2.ForeColor = System.Drawing.Color.Red
            lbl2ndF.Text = ""
            If Not isVisualLoading Then cbTBW.Checked = False
            ' Unlike the main handler, this returns right after clearing, so the later steps never
            ' run for 0.
            Return
        End If

        numTBWMEM2.ForeColor = System.Drawing.Color.Black
        If Not isVisualLoading Then cbTBW.Checked = False
        If Form1.Cat Is Nothing OrElse Not Form1.Cat.IsConnected Then Return

        Dim memoryDetails As CatManager.MemoryChannelDetails = Form1.Cat.GetMemoryChannelDetailsFast(value)
        ' The channel is stored even when it turns out to be empty below.
        selectedTBWMemoryChannel2 = value

        If memoryDetails Is Nothing OrElse memoryDetails.FrequencyHz <= 0 Then
            lbl2ndF.Text = "free"
            lbl2ndF.ForeColor = Color.Green
            Return
        End If

        Dim freqMHz As Double = memoryDetails.FrequencyHz / 1000000.0

        lbl2ndF.Text = freqMHz.ToString("0.000000") & " MHz"

        If IsTBWVHFUHF(memoryDetails.FrequencyHz) Then
            lbl2ndF.ForeColor = Color.Black
        Else
            lbl2ndF.ForeColor = Color.Red
        End If
    End Sub

    '3.TBW MEM Steuerung
    Public Sub numTBWMEM3_ValueChanged(sender As Object, e As EventArgs) Handles numTBWMEM3.ValueChanged
        ' Public, unlike the other two handlers. Same rules for the third channel, using
        ' selectedTBWMemoryChannel3 and lbl3rdF.
        If tbwMemoryChangeInternal Then Return

        If numTBWMEM3.Value = 100 Then
            tbwMemoryChangeInternal = True
            numTBWMEM3.Value = 1
            tbwMemoryChangeInternal = False
        ElseIf numTBWMEM3.Value = -1 OrElse (numTBWMEM3.Value = 0 AndAlso selectedTBWMemoryChannel3 = 1) Then
            tbwMemoryChangeInternal = True
            numTBWMEM3.Value = 99
            tbwMemoryChangeInternal = False
        End If

        Dim value As Integer = Convert.ToInt32(numTBWMEM3.Value)

        If value = 0 Then
            selectedTBWMemoryChannel3 = -1
            numTBWMEM3.ForeColor = System.Drawing.Color.Red
            lbl3rdF.Text = ""
            If Not isVisualLoading Then cbTBW.Checked = False
            Return
        End If

        numTBWMEM3.ForeColor = System.Drawing.Color.Black
        If Not isVisualLoading Then cbTBW.Checked = False
        If Form1.Cat Is Nothing OrElse Not Form1.Cat.IsConnected Then Return

        Dim memoryDetails As CatManager.MemoryChannelDetails = Form1.Cat.GetMemoryChannelDetailsFast(value)
        selectedTBWMemoryChannel3 = value

        If memoryDetails Is Nothing OrElse memoryDetails.FrequencyHz <= 0 Then
            lbl3rdF.Text = "free"
            lbl3rdF.ForeColor = Color.Green
            Return
        End If

        Dim freqMHz As Double = memoryDetails.FrequencyHz / 1000000.0

        lbl3rdF.Text = freqMHz.ToString("0.000000") & " MHz"

        If IsTBWVHFUHF(memoryDetails.FrequencyHz) Then
            lbl3rdF.ForeColor = Color.Black
        Else
            lbl3rdF.ForeColor = Color.Red
        End If
    End Sub
    ''' <summary>
    ''' Resets all three channels and times to their defaults and saves them. The guard stops the
    ''' three ValueChanged handlers, so their fields, colors and labels are set by hand below.
    ''' </summary>
    Private Sub btnMEMReset_Click(sender As Object, e As EventArgs) Handles btnMEMReset.Click
        tbwMemoryChangeInternal = True
        numTBWMEM1.Value = 0
        numTBWMEM2.Value = 0
        numTBWMEM3.Value = 0
        tbwMemoryChangeInternal = False

        selectedTBWMainMemoryChannel = -1
        selectedTBWMemoryChannel2 = -1
        selectedTBWMemoryChannel3 = -1

        numTBWMEM1.ForeColor = System.Drawing.Color.Red
        numTBWMEM2.ForeColor = System.Drawing.Color.Red
        numTBWMEM3.ForeColor = System.Drawing.Color.Red

        lblMainF.Text = ""
        lbl2ndF.Text = ""
        lbl3rdF.Text = ""

        ' The text boxes show the values in the current culture, as the load does and the TBW
        ' check reads them; the settings hold the same values as Doubles: 5.0, 2.5 and 2.5.
        tbTBWTimeMain.Text = "5"
        tbTBWTime2.Text = 2.5.ToString()
        tbTBWTime3.Text = 2.5.ToString()
        cbTBW.Checked = False
        ' The stored value 0 matches the spinners' "no channel" value of 0.
        My.Settings.myTBWMemoryMain = 0
        My.Settings.myTBWMemory2 = 0
        My.Settings.myTBWMemory3 = 0
        My.Settings.myTBWTimeMain = 5.0
        My.Settings.myTBWTime2 = 2.5
        My.Settings.myTBWTime3 = 2.5
        My.Settings.myTBWEnabled = False
        My.Settings.Save()
        ' WICHTIG: Den Text der Checkbox nach dem Reset aktualisieren
        UpdateTBWCheckBoxText()

    End Sub
    ''' <summary>
    ''' Saves on every change, including ones made while the form loads, because there is no
    ''' isVisualLoading check here.
    ''' </summary>
    Private Sub cbShowNavBar_CheckedChanged(sender As Object, e As EventArgs) Handles cbShowNavBar.CheckedChanged
        My.Settings.myNavBarVisible = cbShowNavBar.Checked
        My.Settings.Save()
    End Sub
    Private Sub cbDNRAlwaysOn_CheckedChanged(sender As Object, e As EventArgs) Handles cbDNRAlwaysOn.CheckedChanged
        ' The isVisualLoading check keeps the form's initial setting of the checkbox from being
        ' written back.
        If Not isVisualLoading Then
            My.Settings.myDNRAlwaysOn = cbDNRAlwaysOn.Checked
            My.Settings.Save()
        End If
    End Sub

    ''' <summary>
    ''' Stores and saves the trimmed push target first, then sends a test spot with fixed sample
    ''' values and the current UTC time as HH:mm.
    ''' </summary>
    Private Async Sub btnTestPush_Click(sender As Object, e As EventArgs) Handles btnTestPush.Click
        My.Settings.myPushTarget = tbPushTarget.Text.Trim()
        My.Settings.Save()

        Dim success As Boolean = Await PushManager.SendDXSpotPushAsync(
        "HV1PIUS",
        "10 m",
        "SSB",
        "28.333",
        DateTime.UtcNow.ToString("HH:mm")
    )

        ' Only the returned Boolean decides which message appears.
        If success Then
            MessageBox.Show("DX-Push wurde gesendet.", "Push")
        Else
            MessageBox.Show("DX-Push konnte nicht gesendet werden.", "Push")
        End If

    End Sub
End Class
