' Stores the Settings form's DX alarm options, DX alarm rules and QAC test-function configuration.
' Checkbox and textbox handlers write straight into My.Settings and save at once, and several of
' them do nothing while isVisualLoading is set, so filling the controls does not trigger saves.
' Alarm rules live in the read-only dgvDXAlert grid and round-trip as a JSON string in
' My.Settings. QAC function order and active flags are written as JSON to a Documents folder and
' to the program folder, with saves bunched through tmrQACSave. On load they are read back from
' the newer readable file and merged onto a given function list.
Imports System.Text
Imports System.ComponentModel
Imports System.Speech.Synthesis
Imports System.Net.Sockets
Imports System.Net.Http.Headers
Imports System.Web
Imports System.Text.Json
Imports System.Text.Json.Serialization
Imports Newtonsoft.Json
Imports System.IO
Imports Newtonsoft.Json.Linq

Partial Public Class Settings
    Inherits System.Windows.Forms.Form


#Region "Subs/Funktionen"
#Disable Warning IDE0051 ' Nicht verwendete private Member entfernen
#Disable Warning IDE0044 ' Feld kann als Nur-Lese markiert werden
    ''' <summary>
    ''' Copies every DX alarm checkbox into My.Settings, not only the one that changed, so the
    ''' stored flags always match the whole set of boxes after any single toggle.
    ''' </summary>
    Private Sub SaveDXAlarmSettings()
        My.Settings.myDXAlarmEnabled = chkDXAlarmEnabled.Checked
        My.Settings.myDXSignalSound = chkDXSignalSound.Checked
        My.Settings.myDXMessageBox = chkDXMessageBox.Checked
        My.Settings.myDXVoiceMessage = chkDXVoiceMessage.Checked
        My.Settings.myDXPushToPhone = chkDXPushToPhone.Checked
        My.Settings.myDXAlarmOnlyIfClusterHidden = chkAlarmOnlyIfClusteristHidden.Checked



        ' Text that does not parse falls back to 15, and parsed values are clamped to 0..999. For
        ' example "-5" becomes 0, "1500" becomes 999 and "abc" becomes 15. The Else branch is
        ' needed because a failed TryParse sets minutes to 0.
        Dim minutes As Integer = 15
        If Integer.TryParse(tbDXCancelDoulbleAlert.Text.Trim(), minutes) Then
            If minutes < 0 Then minutes = 0
            If minutes > 999 Then minutes = 999
        Else
            minutes = 15
        End If

        My.Settings.myDXCancelDoubleAlert = minutes
        My.Settings.myPushTarget = tbPushTarget.Text.Trim
        My.Settings.Save()
    End Sub
#Enable Warning IDE0044 ' Feld kann als Nur-Lese markiert werden
#Enable Warning IDE0051 ' Nicht verwendete private Member entfernen

    ''' <summary>
    ''' One handler serves six checkboxes; the sender check below singles out the hidden-cluster
    ''' option.
    ''' </summary>
    Private Sub DXAlarmSettingsChanged(sender As Object, e As EventArgs) _
        Handles chkDXAlarmEnabled.CheckedChanged,
                chkDXSignalSound.CheckedChanged,
                chkDXMessageBox.CheckedChanged,
                chkDXVoiceMessage.CheckedChanged,
                chkDXPushToPhone.CheckedChanged,
                chkAlarmOnlyIfClusteristHidden.CheckedChanged

        ' While the form fills its controls, each Checked assignment would fire this handler and
        ' save a half-loaded state.
        If isVisualLoading Then Exit Sub

        ' The hint appears only when the option is switched on and Form1's DX cluster panel is
        ' visible. If no open form named Form1 exists, TryCast yields Nothing and no hint is
        ' shown. The setting is saved either way.
        If sender Is chkAlarmOnlyIfClusteristHidden AndAlso chkAlarmOnlyIfClusteristHidden.Checked Then
            Dim mForm = TryCast(Application.OpenForms("Form1"), Form1)
            If mForm IsNot Nothing AndAlso mForm.pnlDXCluster.Visible Then
                MessageBox.Show("Hinweis:" & vbCrLf & vbCrLf &
                                "Das DX-Cluster ist derzeit sichtbar." & vbCrLf &
                                "Mit dieser Option werden Alarme nur dann ausgelöst," & vbCrLf &
                                "wenn das DX-Cluster ausgeblendet ist.",
                                "DX Alarm", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If

        SaveDXAlarmSettings()
    End Sub

    ''' <summary>
    ''' Compares one rule's band and mode with the DX cluster filter checkboxes and gathers every
    ''' mismatch into a single information box. It only warns and changes nothing. For example, Band
    ''' "6m" and Mode "CW" with chkDX6m and chkDXCW both unchecked gives two lines.
    ''' </summary>
    Private Sub WarnIfDXAlarmRuleNotFullyVisible(rule As AlarmRule)
        Dim missing As New List(Of String)


        ' "All" skips the band check. A band string matching no case adds no message.
        If rule.Band <> "All" Then
            Select Case rule.Band
                Case "70cm" : If Not chkDX70cm.Checked Then missing.Add("70cm wird im DX-Cluster nicht überwacht.")
                Case "2m" : If Not chkDX2m.Checked Then missing.Add("2m wird im DX-Cluster nicht überwacht.")
                Case "4m" : If Not chkDX4m.Checked Then missing.Add("4m wird im DX-Cluster nicht überwacht.")
                Case "6m" : If Not chkDX6m.Checked Then missing.Add("6m wird im DX-Cluster nicht überwacht.")
                Case "10m" : If Not chkDX10m.Checked Then missing.Add("10m wird im DX-Cluster nicht überwacht.")
                Case "12m" : If Not chkDX12m.Checked Then missing.Add("12m wird im DX-Cluster nicht überwacht.")
                Case "15m" : If Not chkDX15m.Checked Then missing.Add("15m wird im DX-Cluster nicht überwacht.")
                Case "17m" : If Not chkDX17m.Checked Then missing.Add("17m wird im DX-Cluster nicht überwacht.")
                Case "20m" : If Not chkDX20m.Checked Then missing.Add("20m wird im DX-Cluster nicht überwacht.")
                Case "30m" : If Not chkDX30m.Checked Then missing.Add("30m wird im DX-Cluster nicht überwacht.")
                Case "40m" : If Not chkDX40m.Checked Then missing.Add("40m wird im DX-Cluster nicht überwacht.")
                Case "60m" : If Not chkDX60m.Checked Then missing.Add("60m wird im DX-Cluster nicht überwacht.")
                Case "80m" : If Not chkDX80m.Checked Then missing.Add("80m wird im DX-Cluster nicht überwacht.")
                Case "160m" : If Not chkDX160m.Checked Then missing.Add("160m wird im DX-Cluster nicht überwacht.")
                Case "LF" : If Not chkDXLF.Checked Then missing.Add("LF wird im DX-Cluster nicht überwacht.")
            End Select
        End If


        ' Mode has no "All" guard, but any value outside these cases, including an empty one, adds
        ' nothing. "Phonie" and "SSB" both check chkDXSSB.
        Select Case rule.Mode
            Case "CW" : If Not chkDXCW.Checked Then missing.Add("CW wird im DX-Cluster nicht überwacht.")
            Case "Phonie", "SSB" : If Not chkDXSSB.Checked Then missing.Add("Phonie wird im DX-Cluster nicht überwacht.")
            Case "DIGI" : If Not chkDXDIGI.Checked Then missing.Add("DIGI wird im DX-Cluster nicht überwacht.")
        End Select

        If missing.Count > 0 Then
            MessageBox.Show("Hinweis:" & vbCrLf & vbCrLf &
                            "Diese Alarmregel passt nicht zu 100% zu Ihren DX-Cluster-Filter-einstellungen." & vbCrLf & vbCrLf &
                            String.Join(vbCrLf, missing) & vbCrLf & vbCrLf &
                            "Ein Alarm kann nur für Bänder/Modi ausgelöst werden, die Im DX-Cluster überwacht werden.",
                            "DX Alarm", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
#Disable Warning IDE0011 ' Anweisungsblöcke müssen in geschweifte Klammern eingeschlossen werden
    ''' <summary>
    ''' Rebuilds the five text columns. GetDXAlertRulesFromGrid reads cells by these column names,
    ''' and LoadDXAlertRules adds values in this column order, so renaming or reordering a column
    ''' must be matched in both.
    ''' </summary>
    Private Sub SetupDXAlertGrid()
        dgvDXAlert.Columns.Clear()
        dgvDXAlert.Rows.Clear()

        dgvDXAlert.AllowUserToAddRows = False
        dgvDXAlert.AllowUserToDeleteRows = False
        dgvDXAlert.ReadOnly = True
        dgvDXAlert.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvDXAlert.MultiSelect = False
        dgvDXAlert.RowHeadersVisible = False
        dgvDXAlert.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill


        dgvDXAlert.Columns.Add("Active", "Active")
        dgvDXAlert.Columns.Add("AlertType", "Type")
        dgvDXAlert.Columns.Add("SearchValue", "Search")
        dgvDXAlert.Columns.Add("Band", "Band")
        dgvDXAlert.Columns.Add("Mode", "Mode")
    End Sub

    ''' <summary>
    ''' Builds one AlarmRule per grid row; empty cells become empty strings. Active is True only
    ''' when the cell text is exactly "Yes", which is the text LoadDXAlertRules writes.
    ''' </summary>
    Private Function GetDXAlertRulesFromGrid() As List(Of AlarmRule)
        Dim rules As New List(Of AlarmRule)()

        For Each row As DataGridViewRow In dgvDXAlert.Rows
            ' The placeholder new row carries no rule data.
            If row.IsNewRow Then Continue For

            rules.Add(New AlarmRule() With {
                    .Active = (If(row.Cells("Active").Value, "").ToString() = "Yes"),
                    .AlertType = If(row.Cells("AlertType").Value, "").ToString(),
                    .SearchValue = If(row.Cells("SearchValue").Value, "").ToString(),
                    .Band = If(row.Cells("Band").Value, "").ToString(),
                    .Mode = If(row.Cells("Mode").Value, "").ToString()
                })
        Next

        Return rules
    End Function
#Enable Warning IDE0011 ' Anweisungsblöcke müssen in geschweifte Klammern eingeschlossen werden

    ''' <summary>
    ''' The grid is the source of truth: whatever rows it shows replace the stored JSON completely,
    ''' so an empty grid stores an empty list.
    ''' </summary>
    Private Sub SaveDXAlertRules()
        Dim rules As List(Of AlarmRule) = GetDXAlertRulesFromGrid()

        My.Settings.myDXAlarmRules = Newtonsoft.Json.JsonConvert.SerializeObject(rules)
        My.Settings.Save()
    End Sub
    ''' <summary>
    ''' Clearing first keeps repeated loads from duplicating rows. A blank setting leaves the grid
    ''' empty.
    ''' </summary>
    Private Sub LoadDXAlertRules()
        dgvDXAlert.Rows.Clear()

        If String.IsNullOrWhiteSpace(My.Settings.myDXAlarmRules) Then Exit Sub

        Try
            Dim rules As List(Of AlarmRule) = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of AlarmRule))(My.Settings.myDXAlarmRules)
            ' The JSON text "null" deserializes to Nothing.
            If rules Is Nothing Then Exit Sub

            For Each r As AlarmRule In rules
                dgvDXAlert.Rows.Add(
                    If(r.Active, "Yes", "No"),
                    r.AlertType,
                    r.SearchValue,
                    r.Band,
                    r.Mode
                )
            Next
        Catch ex As Exception
            ' Unparsable JSON shows only a warning; the stored string is left as it is.
            MessageBox.Show("Die DX-Alarmregeln konnten nicht geladen werden.",
                            "DX-Alarm", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub tbMyCall_Leave(sender As Object, e As EventArgs) Handles tbMyCall.Leave
        If isVisualLoading = True Then
            Exit Sub
        End If

        ' The call sign is stored trimmed and upper-cased when the box loses focus.
        My.Settings.MyCall = tbMyCall.Text.Trim.ToUpper
        My.Settings.Save()
    End Sub

    Private Sub tbMyQTH_Leave(sender As Object, e As EventArgs) Handles tbMyQTH.Leave
        If isVisualLoading = True Then
            Exit Sub
        End If

        My.Settings.MyQTH = tbMyQTH.Text.Trim
        My.Settings.Save()
    End Sub

    Private Sub cbSplash_CheckStateChanged(sender As Object, e As EventArgs) Handles cbSplash.CheckStateChanged
        ' The stored value is inverted: a checked box stores mySplash as False. There is no
        ' isVisualLoading guard here, so setting Checked while loading also saves.
        My.Settings.mySplash = Not cbSplash.Checked
        My.Settings.Save()
    End Sub

    Private Sub llHomepage_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llHomepage.LinkClicked
        Try
            ' With UseShellExecute set, the shell opens the URL in the default browser instead of
            ' trying to run it as an executable.
            Dim psi As New ProcessStartInfo With {
                .FileName = "https://www.homepage.example",
                .UseShellExecute = True
            }
            Process.Start(psi)
        Catch ex As Exception
            MessageBox.Show("Die Homepage konnte nicht geöffnet werden." & vbCrLf & vbCrLf & ex.Message,
                        "QuickLog", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub tbMyGrid_Leave(sender As Object, e As EventArgs) Handles tbMyGrid.Leave
        If isVisualLoading = True Then
            Exit Sub
        End If

        ' The normalized text goes back into the box so the user sees exactly what was stored.
        tbMyGrid.Text = tbMyGrid.Text.Trim.ToUpper
        My.Settings.tbMyLocator = tbMyGrid.Text
        My.Settings.Save()
    End Sub

    Private Sub tabQACSettings_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tabQACSettings.SelectedIndexChanged
        If isVisualLoading Then
            Exit Sub
        End If

        ' Stores the tab index for later restore. The Layout check compares the visible tab
        ' caption, so renaming that tab stops FocusQACGrid from being called.
        My.Settings.myLastQACTab = tabQACSettings.SelectedIndex
        My.Settings.Save()

        If tabQACSettings.SelectedTab IsNot Nothing AndAlso tabQACSettings.SelectedTab.Text = "Layout" Then
            FocusQACGrid()
        End If
    End Sub

    Private Sub btnEnableAll_Click(sender As Object, e As EventArgs) Handles btnEnableAll.Click
        ' Every function is activated. The save is bunched through the timer, and Refresh repaints
        ' dgvQACFunctions so the changed flags appear.
        For Each mQACTestFunction In qacTestFunctions
            mQACTestFunction.Aktiv = True
        Next
        RequestSaveQACConfiguration()
        dgvQACFunctions.Refresh()
    End Sub

    Private Sub btnDisableAll_Click(sender As Object, e As EventArgs) Handles btnDisableAll.Click
        For Each mQACTestFunction In qacTestFunctions
            ' TBW, matched case-insensitively, stays active. This fits LoadQACConfiguration, which
            ' always forces TBW active and first.
            If mQACTestFunction IsNot Nothing AndAlso String.Equals(mQACTestFunction.ID, "TBW", StringComparison.OrdinalIgnoreCase) Then
                mQACTestFunction.Aktiv = True
            Else
                mQACTestFunction.Aktiv = False
            End If
        Next
        RequestSaveQACConfiguration()
        dgvQACFunctions.Refresh()
    End Sub

    Private Sub btnUp_Click(sender As Object, e As EventArgs) Handles btnUp.Click
        ' -1 moves the selection up and +1 moves it down. Focus returns to the grid so keyboard
        ' selection can continue.
        MoveSelectedQACFunction(-1)
        dgvQACFunctions.Focus()
    End Sub

    Private Sub btnDown_Click(sender As Object, e As EventArgs) Handles btnDown.Click
        MoveSelectedQACFunction(1)
        dgvQACFunctions.Focus()
    End Sub

    ''' <summary>
    ''' Restarting the timer on each request means one save runs only after tmrQACSave's interval
    ''' passes with no new request. For example, three quick Down clicks produce one save.
    ''' </summary>
    Private Sub RequestSaveQACConfiguration()
        ' collapse many events into a single save after the last change
        tmrQACSave.Stop()
        tmrQACSave.Start()
    End Sub

    Private Sub tmrQACSave_Tick(sender As Object, e As EventArgs)
        ' Stopping first makes the timer fire once per burst instead of saving again every
        ' interval.
        tmrQACSave.Stop()
        SaveQACConfiguration()
    End Sub

    ''' <summary>
    ''' Writes one record per entry of allQACTestFunctions, using the list position as Reihenfolge,
    ''' so the order at save time becomes the stored order. A failure while building or writing the
    ''' Documents copy shows a message and skips the program-folder copy.
    ''' </summary>
    Private Sub SaveQACConfiguration()
        If qacTestFunctions Is Nothing Then
            Return
        End If

        Try
            ' build list of settings from the CURRENT order (works for drag&drop and arrow buttons)
            Dim settings As New List(Of QACFunctionSetting)

            ' The index becomes Reihenfolge; the third item is stored with 2.
            For i = 0 To allQACTestFunctions.Count - 1
                Dim f = allQACTestFunctions(i)
                settings.Add(New QACFunctionSetting With {
                .ID = f.ID,
                .Aktiv = f.Aktiv,
                .Reihenfolge = i
            })
            Next

            ' serialize
            Dim json As String = JsonConvert.SerializeObject(settings, Formatting.Indented)
            Dim docsDir = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "QAC")
            Directory.CreateDirectory(docsDir)

            Dim docsFile = Path.Combine(docsDir, "QACFunctions.json")
            ' UTF8Encoding(False) writes the file without a byte-order mark.
            File.WriteAllText(docsFile, json, New UTF8Encoding(False))

            ' save to application folder
            Try
                ' Errors writing this second copy are swallowed, so an unwritable program folder
                ' raises no message once the Documents copy has succeeded.
                Dim appDir = Path.Combine(Application.StartupPath, "qac")
                Directory.CreateDirectory(appDir)
                Dim appFile = Path.Combine(appDir, "QACFunctions.json")
                File.WriteAllText(appFile, json, New UTF8Encoding(False))
            Catch ex As Exception
            End Try

        Catch ex As Exception
            MessageBox.Show("Die QAC-Einstellungen konnten nicht gespeichert werden." & vbCrLf & vbCrLf &
                            ex.Message, "QAC-Einstellungen speichern", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the stored active flags and order onto the given list and returns a reordered list.
    ''' The Aktiv values are changed on the passed-in objects themselves. If no readable settings
    ''' exist, the input list is returned in its own order.
    ''' </summary>
    Private Function LoadQACConfiguration(functions As List(Of QACTestFunction)) As List(Of QACTestFunction)
        If functions Is Nothing Then
            Return New List(Of QACTestFunction)
        End If

        Dim docsFile = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "QAC", "QACFunctions.json")
        Dim appFile = Path.Combine(Application.StartupPath, "qac", "QACFunctions.json")


        Dim candidates As New List(Of String)
        If File.Exists(docsFile) Then candidates.Add(docsFile)
        If File.Exists(appFile) Then candidates.Add(appFile)

        ' Newest file first. If it cannot be read, the loop falls back to the older one.
        candidates = candidates.OrderByDescending(Function(filePath As String) File.GetLastWriteTimeUtc(filePath)).ToList()

        Dim settings As List(Of QACFunctionSetting) = Nothing

        For Each filePath In candidates
            If TryReadQACConfiguration(filePath, settings) Then
                Exit For
            End If
        Next

        If settings Is Nothing OrElse settings.Count = 0 Then
            Return functions
        End If

        ' For duplicate IDs the first setting wins; settings with blank IDs are ignored.
        Dim currentByID As New Dictionary(Of String, QACFunctionSetting)(StringComparer.OrdinalIgnoreCase)
        For Each s In settings
            If s IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(s.ID) AndAlso Not currentByID.ContainsKey(s.ID) Then
                currentByID.Add(s.ID, s)
            End If
        Next

        ' Records each ID's position in the incoming list; it is the last tie-breaker in the sort
        ' below.
        Dim defaultIndexByID As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        For i = 0 To functions.Count - 1
            Dim f = functions(i)
            If f IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(f.ID) Then
                If Not defaultIndexByID.ContainsKey(f.ID) Then
                    defaultIndexByID.Add(f.ID, i)
                End If


                ' Functions without a stored setting keep their own Aktiv value.
                Dim settingsItem As QACFunctionSetting = Nothing
                If currentByID.TryGetValue(f.ID, settingsItem) Then
                    f.Aktiv = settingsItem.Aktiv
                End If
            End If
        Next

        ' Sort keys are the stored Reihenfolge (MaxValue when absent), then stored before new,
        ' then the original index. For example, stored A=0 and C=1 with incoming [A,B,C,D] gives
        ' A, C, B, D: B and D both have MaxValue and 1, so their default indexes 1 and 3 decide.
        ' Null or blank IDs go last.
        Dim merged As List(Of QACTestFunction) =
            functions.OrderBy(Function(item As QACTestFunction) If(item Is Nothing OrElse String.IsNullOrWhiteSpace(item.ID), Integer.MaxValue, If(currentByID.ContainsKey(item.ID), currentByID(item.ID).Reihenfolge, Integer.MaxValue))).
            ThenBy(Function(item As QACTestFunction) If(item Is Nothing OrElse String.IsNullOrWhiteSpace(item.ID), Integer.MaxValue, If(currentByID.ContainsKey(item.ID), 0, 1))).
            ThenBy(Function(item As QACTestFunction) If(item Is Nothing OrElse String.IsNullOrWhiteSpace(item.ID), Integer.MaxValue, If(defaultIndexByID.ContainsKey(item.ID), defaultIndexByID(item.ID), Integer.MaxValue))).
            ToList()


        ' TBW is forced active and moved to the front whatever the stored order says.
        Dim tbw = merged.FirstOrDefault(Function(item As QACTestFunction) item IsNot Nothing AndAlso String.Equals(item.ID, "TBW", StringComparison.OrdinalIgnoreCase))
        If tbw IsNot Nothing Then
            tbw.Aktiv = True
            merged.Remove(tbw)
            merged.Insert(0, tbw)
        End If

        Return merged
    End Function
    ''' <summary>
    ''' Returns True only with a non-null parsed list. A missing file, blank content, JSON null or
    ''' any exception returns False with settings Nothing, so the caller tries the next file. An
    ''' empty array "[]" returns True with zero items; this stops the search, and
    ''' LoadQACConfiguration then returns the defaults.
    ''' </summary>
    Private Function TryReadQACConfiguration(filePath As String, ByRef settings As List(Of QACFunctionSetting)) As Boolean
        settings = Nothing

        Try
            If String.IsNullOrWhiteSpace(filePath) Then
                Return False
            End If

            If Not File.Exists(filePath) Then
                Return False
            End If

            Dim json As String = File.ReadAllText(filePath, Encoding.UTF8)
            If String.IsNullOrWhiteSpace(json) Then
                Return False
            End If

            Dim loadedSettings = JsonConvert.DeserializeObject(Of List(Of QACFunctionSetting))(json)
            If loadedSettings Is Nothing Then
                Return False
            End If

            settings = loadedSettings
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region

End Class
