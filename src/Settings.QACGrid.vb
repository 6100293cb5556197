' Sets up and runs the QAC function grid on the Settings form, along with the DX alarm rule
' buttons, the tab order, the last-tab setting and the NavBar open/closed signal. Function entries
' come from CreateQACTestFunctions and are merged with the stored configuration by
' LoadQACConfiguration. They are kept in two lists: allQACTestFunctions holds all of them, and
' qacTestFunctions is the BindingList the grid shows. Space toggles an entry's Aktiv flag, and
' Ctrl+Up/Down moves an entry one place. Both paths refuse to touch the "TBW" entry or to put
' anything above it, and each change ends with a save request.
Imports System.Net.Http
Imports System.Net.Security
Imports System.Security.Cryptography
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.ComponentModel
Imports System.Linq
Imports System.Media
Imports System.Windows.Forms

Partial Public Class Settings
    Inherits System.Windows.Forms.Form

    Private Sub FocusQACGrid()
        ' Does nothing when the grid is hidden or empty, so Rows(0) below always exists.
        If dgvQACFunctions IsNot Nothing AndAlso dgvQACFunctions.Visible AndAlso dgvQACFunctions.Rows.Count > 0 Then
            ' BeginInvoke delays the focus change until the current event, such as a tab switch,
            ' has finished, so the focus is not taken away again right after.
            BeginInvoke(Sub()
                            dgvQACFunctions.Focus()
                            If dgvQACFunctions.CurrentCell Is Nothing Then
                                dgvQACFunctions.CurrentCell = dgvQACFunctions.Rows(0).Cells("colQACFunktion")
                                dgvQACFunctions.Rows(0).Selected = True
                            End If
                        End Sub)
        End If
    End Sub

    Private Sub InitializeQACTestGrid()
        ' With automatic columns off, binding a list of QACTestFunction shows only the six columns
        ' defined here, matched by DataPropertyName.
        dgvQACFunctions.AutoGenerateColumns = False
        dgvQACFunctions.Columns.Clear()
        dgvQACFunctions.Rows.Clear()

        dgvQACFunctions.AllowUserToAddRows = False
        dgvQACFunctions.AllowUserToDeleteRows = False
        dgvQACFunctions.AllowUserToResizeRows = False
        dgvQACFunctions.MultiSelect = False
        dgvQACFunctions.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvQACFunctions.RowHeadersVisible = False
        ' EditOnEnter makes the Aktiv checkbox respond to the first click instead of needing the
        ' cell selected first.
        dgvQACFunctions.EditMode = DataGridViewEditMode.EditOnEnter
        dgvQACFunctions.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        dgvQACFunctions.RowsDefaultCellStyle.BackColor = Color.White
        dgvQACFunctions.AlternatingRowsDefaultCellStyle.BackColor = Color.LightSkyBlue
        dgvQACFunctions.DefaultCellStyle.SelectionBackColor = Color.RoyalBlue
        dgvQACFunctions.DefaultCellStyle.SelectionForeColor = Color.White

        ' The fill weights only last until LoadQACTestGrid switches the grid to per-column sizing,
        ' where only Gruppe keeps Fill.
        Dim activeColumn As New DataGridViewCheckBoxColumn With {
                .Name = "colQACAktiv",
                .HeaderText = "Aktiv",
                .DataPropertyName = "Aktiv",
                .FillWeight = 18,
                .MinimumWidth = 65,
                .ReadOnly = False
            }

        Dim functionColumn As New DataGridViewTextBoxColumn With {
                .Name = "colQACFunktion",
                .HeaderText = "Funktion",
                .DataPropertyName = "Funktion",
                .FillWeight = 55,
                .ReadOnly = True
            }

        Dim categoryColumn As New DataGridViewTextBoxColumn With {
                .Name = "colQACKategorie",
                .HeaderText = "Kategorie",
                .DataPropertyName = "Kategorie",
                .FillWeight = 30,
                .ReadOnly = True
            }

        Dim groupColumn As New DataGridViewTextBoxColumn With {
                .Name = "colQACGruppe",
                .HeaderText = "Gruppe",
                .DataPropertyName = "Gruppe",
                .FillWeight = 27,
                .ReadOnly = True
            }

        ' ID and Bedienmodell stay bound but hidden, so each row still carries these values.
        Dim idColumn As New DataGridViewTextBoxColumn With {
                .Name = "colQACID",
                .HeaderText = "ID",
                .DataPropertyName = "ID",
                .Visible = False,
                .ReadOnly = True
            }

        Dim bedienmodellColumn As New DataGridViewTextBoxColumn With {
                .Name = "colQACBedienmodell",
                .HeaderText = "Bedienmodell",
                .DataPropertyName = "Bedienmodell",
                .Visible = False,
                .ReadOnly = True
            }

        dgvQACFunctions.Columns.AddRange(New DataGridViewColumn() {
                activeColumn,
                functionColumn,
                categoryColumn,
                groupColumn,
                idColumn,
                bedienmodellColumn
            })
    End Sub

    ''' <summary>
    ''' Must run after InitializeQACTestGrid, because it looks up the columns by name.
    ''' </summary>
    Private Sub LoadQACTestGrid()
        Dim functions = CreateQACTestFunctions()
        ' The saved configuration is applied to the default list, which gives each entry its
        ' stored Aktiv flag and position.
        functions = LoadQACConfiguration(functions)
        allQACTestFunctions = functions
        ' ToList gives the binding list its own copy of the list. MoveQACFunction reorders both.
        qacTestFunctions = New BindingList(Of QACTestFunction)(allQACTestFunctions.ToList())

        ' Clearing the data source first makes the grid drop the rows of the old list before it
        ' binds the new one.
        dgvQACFunctions.DataSource = Nothing
        dgvQACFunctions.DataSource = qacTestFunctions

        ' From here on, each column sizes itself: the three left columns fit their content and
        ' Gruppe takes the rest of the width.
        dgvQACFunctions.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None

        dgvQACFunctions.Columns("colQACAktiv").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvQACFunctions.Columns("colQACFunktion").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvQACFunctions.Columns("colQACKategorie").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvQACFunctions.Columns("colQACGruppe").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        If dgvQACFunctions.Rows.Count > 0 Then
            dgvQACFunctions.ClearSelection()
            dgvQACFunctions.Rows(0).Selected = True
            dgvQACFunctions.CurrentCell = dgvQACFunctions.Rows(0).Cells("colQACFunktion")
        End If
    End Sub

    ''' <summary>
    ''' Returns the index the entry ends up at, or oldIndex when nothing moved, which
    ''' MoveSelectedQACFunction takes as a refusal. Example: with order TBW, A, B, moving B up
    ''' (oldIndex 2, direction -1) gives newIndex 1 and the order TBW, B, A. Moving A up gives
    ''' newIndex 0, where TBW sits, so A stays put.
    ''' </summary>
    Private Function MoveQACFunction(oldIndex As Integer, direction As Integer) As Integer
        If qacTestFunctions Is Nothing Then
            Return oldIndex
        End If

        If oldIndex < 0 OrElse oldIndex >= qacTestFunctions.Count Then
            Return oldIndex
        End If

        Dim newIndex = oldIndex + direction
        If newIndex < 0 OrElse newIndex >= qacTestFunctions.Count Then
            Return oldIndex
        End If

        ' Nothing may be moved into first place while TBW holds it.
        If newIndex = 0 AndAlso qacTestFunctions(0) IsNot Nothing AndAlso String.Equals(qacTestFunctions(0).ID, "TBW", StringComparison.OrdinalIgnoreCase) Then
            Return oldIndex
        End If

        Dim qacTestFunction = qacTestFunctions(oldIndex)
        ' The TBW entry itself can never be moved.
        If qacTestFunction IsNot Nothing AndAlso String.Equals(qacTestFunction.ID, "TBW", StringComparison.OrdinalIgnoreCase) Then
            Return oldIndex
        End If

        ' Turning off change events keeps the grid from redrawing between the remove and the
        ' insert; ResetBindings in Finally redraws it once, even if a step throws.
        qacTestFunctions.RaiseListChangedEvents = False

        Try
            qacTestFunctions.RemoveAt(oldIndex)
            qacTestFunctions.Insert(newIndex, qacTestFunction)
            ' The full list takes the same step next to the neighbour it passed, so that the
            ' save, which writes the full list, keeps the new order also when a filter is set.
            allQACTestFunctions.Remove(qacTestFunction)
            ' After the move, position oldIndex holds the neighbour that was passed. The entry
            ' goes in front of that neighbour when moving up (offset 0) and behind it when moving
            ' down (offset 1).
            allQACTestFunctions.Insert(allQACTestFunctions.IndexOf(qacTestFunctions(oldIndex)) + If(direction > 0, 1, 0), qacTestFunction)
        Finally
            qacTestFunctions.RaiseListChangedEvents = True
            qacTestFunctions.ResetBindings()
        End Try

        ' The save is only requested here, unlike MoveQACFunctionByName, which saves at once.
        RequestSaveQACConfiguration()
        Return newIndex
    End Function

    ''' <summary>
    ''' Works on a freshly loaded and merged list instead of the lists the grid is showing.
    ''' Direction must be exactly -1 or 1. It returns False for an empty name, a name that is not
    ''' found, a move past either end, or a TBW conflict.
    ''' </summary>
    Public Function MoveQACFunctionByName(functionName As String, direction As Integer) As Boolean
        If String.IsNullOrWhiteSpace(functionName) OrElse (direction <> -1 AndAlso direction <> 1) Then
            Return False
        End If

        Dim functions = CreateQACTestFunctions()
        functions = LoadQACConfiguration(functions)

        If functions Is Nothing OrElse functions.Count = 0 Then
            Return False
        End If

        ' The name is matched against Funktion, ignoring case; when several entries match, the
        ' first one wins.
        Dim oldIndex = functions.FindIndex(Function(function_) String.Equals(function_?.Funktion, functionName, StringComparison.OrdinalIgnoreCase))
        If oldIndex < 0 Then
            Return False
        End If

        Dim newIndex = oldIndex + direction
        If newIndex < 0 OrElse newIndex >= functions.Count Then
            Return False
        End If

        ' The "TBW" entry stays pinned in first place, as in MoveQACFunction.
        If String.Equals(functions(oldIndex)?.ID, "TBW", StringComparison.OrdinalIgnoreCase) OrElse
           (newIndex = 0 AndAlso String.Equals(functions(0)?.ID, "TBW", StringComparison.OrdinalIgnoreCase)) Then
            Return False
        End If

        Dim qacTestFunction = functions(oldIndex)
        functions.RemoveAt(oldIndex)
        functions.Insert(newIndex, qacTestFunction)

        allQACTestFunctions = functions
        ' The BindingList wraps the same list object as allQACTestFunctions instead of a copy, so
        ' both names refer to one list until ApplyQACFilter runs.
        qacTestFunctions = New BindingList(Of QACTestFunction)(functions)
        ApplyQACFilter()
        SaveQACConfiguration()

        Return True
    End Function

    ''' <summary>
    ''' Moves the grid's current row and keeps the same cell column focused, so repeated
    ''' Ctrl+Up/Down keeps acting on the moved entry.
    ''' </summary>
    Private Sub MoveSelectedQACFunction(direction As Integer)
        If allQACTestFunctions Is Nothing OrElse dgvQACFunctions.CurrentRow Is Nothing Then Return

        Dim oldIndex As Integer = dgvQACFunctions.CurrentRow.Index
        Dim focusedColumnName As String = "colQACFunktion"

        If dgvQACFunctions.CurrentCell IsNot Nothing Then
            focusedColumnName = dgvQACFunctions.CurrentCell.OwningColumn.Name
        End If

        Dim newIndex = MoveQACFunction(oldIndex, direction)

        ' An unchanged index means MoveQACFunction refused the move (at an edge, or because of
        ' TBW), and the user hears a short sound.
        If newIndex = oldIndex Then
            SystemSounds.Asterisk.Play()
            Return
        End If

        dgvQACFunctions.ClearSelection()
        dgvQACFunctions.Rows(newIndex).Selected = True

        If dgvQACFunctions.Columns.Contains(focusedColumnName) Then
            dgvQACFunctions.CurrentCell = dgvQACFunctions.Rows(newIndex).Cells(focusedColumnName)
        Else
            dgvQACFunctions.CurrentCell = dgvQACFunctions.Rows(newIndex).Cells("colQACFunktion")
        End If

        Try
            ' Keeps up to two rows visible above the moved row. Any exception from setting the
            ' scroll position is ignored, and the move still stands.
            dgvQACFunctions.FirstDisplayedScrollingRowIndex = Math.Max(0, newIndex - 2)
        Catch
        End Try
    End Sub

    Private Sub dgvQACFunctions_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvQACFunctions.KeyDown
        If dgvQACFunctions.CurrentRow IsNot Nothing Then
            ' Space toggles Aktiv for the current row, but never for the TBW entry.
            If e.KeyCode = Keys.Space Then
                Dim qacTestFunction As QACTestFunction = TryCast(dgvQACFunctions.CurrentRow.DataBoundItem, QACTestFunction)

                If qacTestFunction IsNot Nothing AndAlso String.Equals(qacTestFunction.ID, "TBW", StringComparison.OrdinalIgnoreCase) Then
                    SystemSounds.Asterisk.Play()
                    e.Handled = True
                    e.SuppressKeyPress = True
                    Return
                End If

                Dim activeCell As DataGridViewCell = dgvQACFunctions.CurrentRow.Cells("colQACAktiv")
                Dim activeValue As Boolean = False

                If activeCell.Value IsNot Nothing Then
                    ' A missing or unreadable cell value counts as False, so the toggle then sets
                    ' it to True.
                    Boolean.TryParse(activeCell.Value.ToString(), activeValue)
                End If

                ' Setting the cell value raises CellValueChanged, which copies the value into the
                ' bound QACTestFunction.
                activeCell.Value = Not activeValue
                RequestSaveQACConfiguration()
                ' The key is marked as handled and suppressed, so the grid's own key handling does
                ' not act on the same key as well.
                e.Handled = True
                e.SuppressKeyPress = True
            ElseIf e.Control AndAlso e.KeyCode = Keys.Up Then
                MoveSelectedQACFunction(-1)
                e.Handled = True
                e.SuppressKeyPress = True
            ElseIf e.Control AndAlso e.KeyCode = Keys.Down Then
                MoveSelectedQACFunction(1)
                e.Handled = True
                e.SuppressKeyPress = True
            End If
        End If
    End Sub

    Private Sub dgvQACFunctions_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles dgvQACFunctions.CurrentCellDirtyStateChanged
        ' A checkbox cell only reports its new value once the edit is committed; committing at
        ' once makes CellValueChanged fire on each click instead of when the cell is left.
        If dgvQACFunctions.CurrentCell IsNot Nothing AndAlso dgvQACFunctions.CurrentCell.OwningColumn.Name = "colQACAktiv" AndAlso dgvQACFunctions.IsCurrentCellDirty Then
            dgvQACFunctions.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    ''' <summary>
    ''' Tells the main window's NavBar that this window has closed, so its Settings button is
    ''' enabled again. Shown disables it while this window is open. Nothing happens if no Form1 is
    ''' open or its NavBar is disposed.
    ''' </summary>
    Private Sub Settings_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Dim form1 As Form1 = Application.OpenForms.OfType(Of Form1)().FirstOrDefault()

        If form1 IsNot Nothing AndAlso form1.NavBar IsNot Nothing AndAlso Not form1.NavBar.IsDisposed Then
            form1.NavBar.SetSettingsWindowOpen(False)
        End If
    End Sub

    Private Sub dgvQACFunctions_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvQACFunctions.CellValueChanged
        ' Header cells (index -1) and the other columns are ignored; only Aktiv changes are
        ' written back.
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso dgvQACFunctions.Columns(e.ColumnIndex).Name = "colQACAktiv" Then
            Dim qacTestFunction As QACTestFunction = TryCast(dgvQACFunctions.Rows(e.RowIndex).DataBoundItem, QACTestFunction)

            If qacTestFunction IsNot Nothing Then
                Dim activeValue = dgvQACFunctions.Rows(e.RowIndex).Cells("colQACAktiv").Value
                ' An empty cell sets Aktiv to False.
                qacTestFunction.Aktiv = (activeValue IsNot Nothing AndAlso Convert.ToBoolean(activeValue))
                RequestSaveQACConfiguration()
            End If
        End If
    End Sub

    Private Sub Settings_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Only the first open Form1 is notified; this is the counterpart of the FormClosed
        ' handler.
        Dim form1 As Form1 = Application.OpenForms.OfType(Of Form1)().FirstOrDefault()

        If form1 IsNot Nothing AndAlso form1.NavBar IsNot Nothing AndAlso Not form1.NavBar.IsDisposed Then
            form1.NavBar.SetSettingsWindowOpen(True)
        End If
    End Sub

    Private Sub SetSettingsTabOrder()
        ' The five group boxes are numbered 0 to 4 among their siblings.
        gbVoice.TabIndex = 0
        gbHAMQTH.TabIndex = 1
        gbLevels.TabIndex = 2
        grpCatSettings.TabIndex = 3
        gbLogQRZ.TabIndex = 4

        ' TabIndex is compared only among controls in the same container, so one running counter
        ' across all groups still gives the listed order inside each group. For example,
        ' listVoices gets 0 and cbSpeechOutput gets 1.
        Dim CurrentTabIndex As Integer = 0

        listVoices.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        cbSpeechOutput.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        tbHAMQTHUSER.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        btnInfo.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        tbPW1.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        tbPW2.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        btnShowPW.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        btnSaveHAMQTHSettings.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        btnQRZ_Widget.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        tbQRZ_Widget.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        cbEnableQRZ.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        cbIgnoreNewOM.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        tbarSpeedRate.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        tbarVolume.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        cboCompany.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        cboDevice.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        chkCatEnabled.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        cmbCatConnectionType.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        cmbRigModel.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        cmbComPort.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        cmbBaudrate.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        txtRigHost.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        numRigPort.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        numPollInterval.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        btnTestCat.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        btnRefreshComPorts.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        tbQRZCALLSIGN.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        tbQRAPIKEY.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        btnShowAPIKEY.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        tbQRZPASSWORD.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        btnShowQRZQOMPW.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        btnSaveQRZLOGIN.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        cbQRZAutoReg.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
        btnInfoSubscriber.TabIndex = CurrentTabIndex : CurrentTabIndex += 1
    End Sub

    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        Using frm As New AlarmRuleForm
            frm.StartPosition = FormStartPosition.CenterParent
            frm.TopMost = False

            ' The rule is added only when the dialog returns OK; cancelling leaves the grid and
            ' the saved rules unchanged.
            If frm.ShowDialog(Me) = DialogResult.OK Then
                Dim rule = frm.Rule

                WarnIfDXAlarmRuleNotFullyVisible(rule)

                ' Values are added in column order: Active, AlertType, SearchValue, Band, Mode.
                ' Active is stored as the text "Yes" or "No", which btnChange_Click reads back.
                dgvDXAlert.Rows.Add(
                            If(rule.Active, "Yes", "No"),
                            rule.AlertType,
                            rule.SearchValue,
                            rule.Band,
                            rule.Mode
                        )

                SaveDXAlertRules()
            End If
        End Using
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        If dgvDXAlert.SelectedRows.Count = 0 Then
            MessageBox.Show(
                    "Please select an alarm rule first.",
                    "DX Alarm",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Information
                )
            Return
        End If

        ' Only the first selected row is used.
        Dim row = dgvDXAlert.SelectedRows(0)

        ' An empty cell shows as blank text in the confirmation message.
        Dim searchValue As String =
                If(row.Cells("SearchValue").Value, "").ToString()

        Dim result As DialogResult = MessageBox.Show(
                "Delete this alarm rule?" & vbCrLf & vbCrLf &
                searchValue,
                "DX Alarm",
                MessageBoxButtons.YesNo,
                MessageBoxIcon.Question
            )

        If result = DialogResult.Yes Then
            dgvDXAlert.Rows.Remove(row)
            SaveDXAlertRules()
        End If
    End Sub

    Private Sub btnChange_Click(sender As Object, e As EventArgs) Handles btnChange.Click
        If dgvDXAlert.SelectedRows.Count = 0 Then
            MessageBox.Show(
                    "Please select an alarm rule first.",
                    "DX Alarm",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Information
                )
            Return
        End If

        Dim row = dgvDXAlert.SelectedRows(0)

        ' Rebuilds the rule from the row's cell texts so the dialog opens with the current values.
        ' Active is True only when the text is exactly "Yes"; an empty cell becomes "".
        Dim currentRule As New AlarmRule With {
                .Active = (If(row.Cells("Active").Value, "").ToString() = "Yes"),
                .AlertType = (If(row.Cells("AlertType").Value, "").ToString()),
                .SearchValue = (If(row.Cells("SearchValue").Value, "").ToString()),
                .Band = (If(row.Cells("Band").Value, "").ToString()),
                .Mode = (If(row.Cells("Mode").Value, "").ToString())
            }

        Using frm As New AlarmRuleForm
            frm.Rule = currentRule

            If frm.ShowDialog(Me) = DialogResult.OK Then
                WarnIfDXAlarmRuleNotFullyVisible(frm.Rule)

                ' The edited rule is written back into the same row, so the rule keeps its
                ' position in the list.
                row.Cells("Active").Value = If(frm.Rule.Active, "Yes", "No")
                row.Cells("AlertType").Value = frm.Rule.AlertType
                row.Cells("SearchValue").Value = frm.Rule.SearchValue
                row.Cells("Band").Value = frm.Rule.Band
                row.Cells("Mode").Value = frm.Rule.Mode

                SaveDXAlertRules()
            End If
        End Using
    End Sub

    Private Sub tbPushTarget_Leave(sender As Object, e As EventArgs) Handles tbPushTarget.Leave, tbDXCancelDoulbleAlert.Leave
        ' Skipped while isVisualLoading is set, so filling the controls during loading does not
        ' save the values straight back.
        If isVisualLoading Then Exit Sub
        SaveDXAlarmSettings()
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        If isVisualLoading Then Exit Sub

        ' The selected tab index is stored at once, on every change outside of loading.
        My.Settings.myLastSettingsTab = TabControl1.SelectedIndex
        My.Settings.Save()

        ' The QAC tab is recognised by its caption text "QAC".
        If TabControl1.SelectedTab IsNot Nothing AndAlso
           TabControl1.SelectedTab.Text = "QAC" Then
            FocusQACGrid()
        End If
    End Sub

End Class
