''' <summary>
''' A modal editor for one CW keyer memory slot that speaks each state and action through
''' SpeechManager.SpeakQAC, so it can be used without looking at the screen. The caller sets
''' MemoryNumber and OriginalText before showing it. Load puts the text into a single-line box, and
''' Shown focuses that box and reads out what it holds. Enter or the save button runs
''' SaveCurrentText, which cleans up the text, checks it and asks for a Yes/No confirmation; only a
''' Yes sets ResultText and closes the form with DialogResult OK. Escape or the cancel button closes
''' it with DialogResult Cancel and leaves ResultText untouched.
''' </summary>
Public Class CWMemoryEditor

    ''' <summary>
    ''' Slot number used only in the window title and spoken messages; no range is checked.
    ''' </summary>
    Public Property MemoryNumber As Integer = 1
    Public Property OriginalText As String = ""
    ''' <summary>
    ''' Set only after a confirmed save, so the caller should read it only when the result is OK.
    ''' </summary>
    Public Property ResultText As String = ""

    Private Sub CWMemoryEditor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = $"CW-Keyer Memory {MemoryNumber.ToString()} bearbeiten"
        ' KeyPreview lets the form-level KeyDown handler see Escape even when a button has focus.
        Me.KeyPreview = True
        tbCWText.Multiline = False
        ' MaxLength limits only what the user types, not text assigned in code, so a longer
        ' OriginalText can still load and is caught by the length check on save.
        tbCWText.MaxLength = 50
        tbCWText.Text = OriginalText
    End Sub

    Private Sub CWMemoryEditor_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Queued with BeginInvoke so the focus, selection and announcement run after the Shown
        ' handler returns and the form is fully displayed.
        Me.BeginInvoke(Sub()
                           tbCWText.Focus()
                           tbCWText.SelectAll()

                           If String.IsNullOrWhiteSpace(tbCWText.Text) Then
                               SpeechManager.SpeakQAC("CW Speicher " & MemoryNumber.ToString() & " ist leer. Mit Enter speichern. Mit Escape verwerfen.")

                           Else
                               SpeechManager.SpeakQAC("CW Speicher " & MemoryNumber.ToString() & " enthält " & tbCWText.Text & ". Mit Enter speichern. Mit Escape verwerfen.")

                           End If
                       End Sub)
    End Sub

    Private Sub tbCWText_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tbCWText.KeyPress

        ' Control characters such as Backspace, Enter and Escape are skipped here because KeyDown
        ' handles or announces them.
        If Char.IsControl(e.KeyChar) Then Exit Sub

        SpeechManager.SpeakQAC(e.KeyChar.ToString())

    End Sub

    Private Sub tbCWText_KeyDown(sender As Object, e As KeyEventArgs) Handles tbCWText.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            e.SuppressKeyPress = True
            SaveCurrentText()

        ElseIf e.KeyCode = Keys.Escape Then
            e.Handled = True
            e.SuppressKeyPress = True
            CancelEditor()

        ElseIf e.Control AndAlso e.KeyCode = Keys.A Then
            e.Handled = True
            e.SuppressKeyPress = True
            tbCWText.SelectAll()
            If tbCWText.SelectionLength > 0 Then
                SpeechManager.SpeakQAC($"{tbCWText.SelectedText} markiert")

            End If

        ElseIf e.KeyCode = Keys.Back Then
            ' KeyDown runs before the box deletes anything, so the selection and caret still show
            ' what will go; with "CQ" and the caret at 2 this speaks "Q gelöscht", and the
            ' SelectionStart > 0 guard keeps Substring from getting -1.
            If tbCWText.SelectionLength > 0 Then
                SpeechManager.SpeakQAC($"{tbCWText.SelectedText} gelöscht")

            ElseIf tbCWText.SelectionStart > 0 Then
                SpeechManager.SpeakQAC($"{tbCWText.Text.Substring(tbCWText.SelectionStart - 1, 1)} gelöscht")

            End If

        ElseIf e.KeyCode = Keys.Delete Then
            If tbCWText.SelectionLength > 0 Then
                SpeechManager.SpeakQAC($"{tbCWText.SelectedText} gelöscht")

            ElseIf tbCWText.SelectionStart < tbCWText.TextLength Then
                SpeechManager.SpeakQAC($"{tbCWText.Text.Substring(tbCWText.SelectionStart, 1)} gelöscht")

            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter fires when the button receives focus, for example by Tab, so its label is spoken.
    ''' </summary>
    Private Sub btnSave_Enter(sender As Object, e As EventArgs) Handles btnSave.Enter
        SpeechManager.SpeakQAC("Speichern")

    End Sub

    Private Sub btnCancel_Enter(sender As Object, e As EventArgs) Handles btnCancel.Enter
        SpeechManager.SpeakQAC("Verwerfen")

    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        SaveCurrentText()

    End Sub

    Private Sub SaveCurrentText()
        ' Trimmed before the length check, so " cq de " becomes "CQ DE" and surrounding spaces
        ' never count toward the 50.
        Dim newText As String = tbCWText.Text.Trim().ToUpperInvariant()

        If newText.Length > 50 Then
            SpeechManager.SpeakQAC("Maximal 50 Zeichen erlaubt.")
            tbCWText.Focus()
            Exit Sub

        ElseIf newText.Contains(";") Then
            SpeechManager.SpeakQAC("Semikolon ist nicht erlaubt.")
            tbCWText.Focus()
            Exit Sub

        End If

        Dim confirmText As String

        ' Whitespace-only input is empty after Trim; saving an empty slot is allowed but must be
        ' confirmed explicitly.
        If String.IsNullOrWhiteSpace(newText) Then
            confirmText = $"Der neue Text ist leer. Diesen leeren Text übernehmen?"

        Else
            confirmText = $"Neuer Text {newText}. Diesen Text übernehmen?"

        End If

        ' Any result other than Yes keeps the editor open and returns focus to the text, including
        ' No, Escape or closing the dialog window.
        If ShowAccessibleConfirmation(confirmText) <> DialogResult.Yes Then
            tbCWText.Focus()
            tbCWText.SelectAll()
            SpeechManager.SpeakQAC("Text nicht übernommen.")
            Exit Sub

        End If

        ResultText = newText
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        CancelEditor()

    End Sub

    Private Sub CancelEditor()
        SpeechManager.SpeakQAC("Änderung verworfen.")
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub CWMemoryEditor_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            e.Handled = True
            e.SuppressKeyPress = True
            CancelEditor()
        End If
    End Sub

    ''' <summary>
    ''' Builds a Yes/No dialog in code, shows it modally over this editor and returns the
    ''' DialogResult of the button or key that closed it.
    ''' </summary>
    Private Function ShowAccessibleConfirmation(questionText As String) As DialogResult
        Using f As New Form
            f.Text = $"CW-Keyer Memory {MemoryNumber.ToString()}"
            f.StartPosition = FormStartPosition.CenterParent
            f.Width = 480
            f.Height = 190
            f.FormBorderStyle = FormBorderStyle.FixedDialog
            f.MaximizeBox = False
            f.MinimizeBox = False
            f.ShowInTaskbar = False
            f.KeyPreview = True

            Dim lblQuestion As New Label
            lblQuestion.Text = questionText
            lblQuestion.Left = 20
            lblQuestion.Top = 20
            lblQuestion.Width = 420
            lblQuestion.Height = 70

            Dim btnYes As New Button
            btnYes.Text = "Ja"
            btnYes.Left = 120
            btnYes.Top = 105
            btnYes.Width = 100
            btnYes.DialogResult = DialogResult.Yes

            Dim btnNo As New Button
            btnNo.Text = "Nein"
            btnNo.Left = 250
            btnNo.Top = 105
            btnNo.Width = 100
            btnNo.DialogResult = DialogResult.No

            f.Controls.Add(lblQuestion)
            f.Controls.Add(btnYes)
            f.Controls.Add(btnNo)

            f.AcceptButton = btnYes
            ' CancelButton also maps Escape to No; the KeyDown handler below does the same
            ' explicitly.
            f.CancelButton = btnNo

            AddHandler btnYes.Enter, Sub() SpeechManager.SpeakQAC("Ja")
            AddHandler btnNo.Enter, Sub() SpeechManager.SpeakQAC("Nein")

            AddHandler f.Shown, Sub()
                                    ' Focus starts on No, and the spoken question says so, so the
                                    ' user hears which choice is active.
                                    btnNo.Focus()
                                    SpeechManager.SpeakQAC($"{questionText} Nein ausgewählt.")
                                End Sub

            AddHandler f.KeyDown, Sub(sender, e)
                                      If e.KeyCode = Keys.Escape Then
                                          e.Handled = True
                                          e.SuppressKeyPress = True
                                          f.DialogResult = DialogResult.No
                                          f.Close()
                                      End If
                                  End Sub

            ' Owned by this editor; the Using block disposes the dialog after ShowDialog returns.
            Return f.ShowDialog(Me)

        End Using
    End Function

End Class
