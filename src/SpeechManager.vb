' Gives spoken German feedback for a Windows Forms UI through one shared SpeechSynthesizer.
' RegisterForm walks a form's control tree and hooks focus and value-change events: a focused
' control gets its type, label and state spoken by SpeakControl, and a value change on the focused
' control speaks only the new value. RegisterAccessibleTextBox adds per-keystroke echo, deletion
' and selection announcements for single text boxes. Every speaking path reapplies volume, rate
' and voice from My.Settings, cancels pending output and speaks asynchronously, so the newest text
' always replaces older text. Speak, and with it all control announcements, obeys
' My.Settings.myHelp, while SpeakAlways, SpeakQAC and everything routed through SpeakQAC ignore
' it.
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Windows.Forms
Imports System.Speech.Synthesis

Public Class SpeechManager
    ''' <summary>
    ''' One synthesizer for the whole process, so SpeakAsyncCancelAll from any caller interrupts
    ''' speech started by any other caller.
    ''' </summary>
    Private Shared synth As New SpeechSynthesizer()
    ''' <summary>
    ''' Prevents hooking a control's events twice, which would make each event trigger its
    ''' announcement twice; entries are removed when the control is disposed.
    ''' </summary>
    Private Shared registeredControls As New HashSet(Of Control)()

    ' Dedup für QAC-Werte
    Private Shared lastQACValueFunction As String = ""
    ''' <summary>
    ''' Starts at MinValue so the first call is always far outside the 10-second window and speaks
    ''' the full text.
    ''' </summary>
    Private Shared lastQACValueTime As DateTime = DateTime.MinValue

    ''' <summary>
    ''' Spricht Text, aber nur wenn My.Settings.myHelp aktiv ist.
    ''' Unterbricht laufende Sprachausgabe.
    ''' </summary>
    Public Shared Sub Speak(text As String)
        If My.Settings.myHelp AndAlso Not String.IsNullOrWhiteSpace(text) Then
            Try
                ' Settings are reapplied before every utterance so changes in My.Settings take
                ' effect immediately; cancelling first means only the latest text is heard.
                ApplySettings()
                synth.SpeakAsyncCancelAll()
                synth.SpeakAsync(text)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Spricht einen Funktionswert.
    ''' Bei erneutem Aufruf derselben Funktion innerhalb von 10 Sekunden wird nur der Wert gesprochen.
    ''' </summary>
    Public Shared Sub SpeakQACValue(functionName As String, value As String)
        ' Captured once so the window comparison and the stored timestamp use the same instant.
        Dim now As DateTime = DateTime.Now
        Dim valueOnly As Boolean = False

        ' Example: ("Lautstärke", "5") at t=0 speaks "Lautstärke 5"; ("Lautstärke", "6") at t=4
        ' speaks "6"; a call at t=15 is 11 s after t=4 and speaks the full text again. Because the
        ' timestamp is refreshed on every call, calls less than 10 s apart keep the value-only
        ' mode indefinitely.
        If lastQACValueFunction = functionName Then
            If (now - lastQACValueTime).TotalSeconds <= 10 Then
                valueOnly = True
            End If
        End If

        If valueOnly Then
            SpeakQAC(value)
        Else
            SpeakQAC(functionName & " " & value)
        End If

        ' Updated in both branches, so a different function name resets the window to the new
        ' name.
        lastQACValueFunction = functionName
        lastQACValueTime = now
    End Sub

    ''' <summary>
    ''' Spricht Text unabhängig von der myHelp-Einstellung.
    ''' Unterbricht laufende Sprachausgabe.
    ''' </summary>
    Public Shared Sub SpeakAlways(text As String)
        ' Same pipeline as Speak, minus the myHelp check.
        If Not String.IsNullOrWhiteSpace(text) Then
            Try
                ApplySettings()
                synth.SpeakAsyncCancelAll()
                synth.SpeakAsync(text)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Wendet Lautstärke, Geschwindigkeit und ausgewählte Stimme aus My.Settings an.
    ''' </summary>
    Private Shared Sub ApplySettings()
        ' An exception part-way leaves whatever was applied before it in place and is swallowed,
        ' so speech still proceeds with the previous voice.
        Try
            ' SpeechSynthesizer rejects volumes outside 0–100 and rates outside −10..10, so the
            ' settings are clamped first; e.g. myVolume 150 becomes 100 and mySpeed −20 becomes
            ' −10.
            synth.Volume = Math.Min(100, Math.Max(0, My.Settings.myVolume))
            synth.Rate = Math.Min(10, Math.Max(-10, My.Settings.mySpeed))

            If Not String.IsNullOrWhiteSpace(My.Settings.myVoiceName) Then
                For Each voice In synth.GetInstalledVoices()
                    ' The installed name is stripped of "Microsoft" and "Desktop" and trimmed, and
                    ' the stored name must contain that short form; e.g. "Microsoft Hedda Desktop"
                    ' becomes "Hedda" and matches a stored "Microsoft Hedda". The first match in
                    ' installation order wins.
                    Dim shortName = voice.VoiceInfo.Name _
                        .Replace("Microsoft", "").Replace("Desktop", "").Trim
                    If My.Settings.myVoiceName.Contains(shortName) Then
                        synth.SelectVoice(voice.VoiceInfo.Name)
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Registriert alle Controls eines Formulars für Sprachausgabe beim Fokuswechsel
    ''' </summary>
    Public Shared Sub RegisterForm(frm As Form)
        ' Only controls present at call time are registered; calling again after adding controls
        ' is harmless because already-registered controls are skipped.
        If frm IsNot Nothing Then
            RegisterControlsRecursive(frm)
        End If
    End Sub

    Private Shared Sub RegisterControlsRecursive(parent As Control)
        ' Each child is registered before descending into it, so controls nested in panels or
        ' group boxes are reached at any depth; the form itself is not registered.
        For Each ctrl As Control In parent.Controls
            RegisterControl(ctrl)
            If ctrl.HasChildren Then
                RegisterControlsRecursive(ctrl)
            End If
        Next
    End Sub

    Private Shared Sub RegisterControl(ctrl As Control)
        If ctrl Is Nothing OrElse registeredControls.Contains(ctrl) Then Return

        registeredControls.Add(ctrl)
        ' The lambda captures this control, so disposing it removes exactly its entry from the
        ' set.
        AddHandler ctrl.Disposed, Sub() registeredControls.Remove(ctrl)
        AddHandler ctrl.GotFocus, AddressOf Control_GotFocus

        ' Zusätzlich ValueChanged für Controls registrieren die Werte ändern können
        If TypeOf ctrl Is ComboBox Then
            ' Only these five types get a value-change hook; all other controls, including
            ' RadioButton, are announced on focus only.
            AddHandler DirectCast(ctrl, ComboBox).SelectedIndexChanged, AddressOf Control_ValueChanged
        ElseIf TypeOf ctrl Is ListBox Then
            AddHandler DirectCast(ctrl, ListBox).SelectedIndexChanged, AddressOf Control_ValueChanged
        ElseIf TypeOf ctrl Is CheckBox Then
            AddHandler DirectCast(ctrl, CheckBox).CheckedChanged, AddressOf Control_ValueChanged
        ElseIf TypeOf ctrl Is TrackBar Then
            AddHandler DirectCast(ctrl, TrackBar).ValueChanged, AddressOf Control_ValueChanged
        ElseIf TypeOf ctrl Is NumericUpDown Then
            AddHandler DirectCast(ctrl, NumericUpDown).ValueChanged, AddressOf Control_ValueChanged
        End If
    End Sub

    Private Shared Sub Control_GotFocus(sender As Object, e As EventArgs)
        Dim ctrl As Control = TryCast(sender, Control)
        If ctrl IsNot Nothing Then
            ' Focus always gets the full description: type, label and state.
            SpeakControl(ctrl)
        End If
    End Sub

    Private Shared Sub Control_ValueChanged(sender As Object, e As EventArgs)
        Dim ctrl As Control = TryCast(sender, Control)
        ' Speaking only for the focused control keeps programmatic changes to other controls
        ' silent, e.g. filling lists while a form loads.
        If ctrl Is Nothing OrElse Not ctrl.Focused Then Return

        SpeakControlValueOnly(ctrl)
    End Sub

    ''' <summary>
    ''' Uses the same wording as the TextBox branch of SpeakControl but with caller-supplied label
    ''' and value, and is gated by myHelp through Speak.
    ''' </summary>
    Public Shared Sub SpeakTextBox(labelText As String, value As String)
        If String.IsNullOrWhiteSpace(value) Then
            Speak("Eingabefeld " & labelText & ". Leer.")
        Else
            Speak("Eingabefeld " & labelText & ". Text " & value)
        End If
    End Sub

    ''' <summary>
    ''' Spricht nur den Wert/Zustand, ohne Control-Typ
    ''' </summary>
    Private Shared Sub SpeakControlValueOnly(ctrl As Control)
        If ctrl Is Nothing Then Return

        Dim labelText As String = GetControlSpeechName(ctrl)

        ' A ComboBox with blank text and a ListBox with no selection say nothing here, unlike
        ' SpeakControl, which announces the empty state.
        If TypeOf ctrl Is ComboBox Then
            Dim cmb = DirectCast(ctrl, ComboBox)
            If Not String.IsNullOrWhiteSpace(cmb.Text) Then
                Speak(cmb.Text & " ausgewählt")
            End If

        ElseIf TypeOf ctrl Is ListBox Then
            Dim lb = DirectCast(ctrl, ListBox)
            If lb.SelectedItem IsNot Nothing Then
                Speak(lb.SelectedItem.ToString() & " ausgewählt")
            End If

        ElseIf TypeOf ctrl Is CheckBox Then
            Dim chk = DirectCast(ctrl, CheckBox)
            Dim status As String = If(chk.Checked, "aktiviert", "nicht aktiviert")
            Speak($"{labelText} {status}")

        ElseIf TypeOf ctrl Is TrackBar Then
            Dim trk = DirectCast(ctrl, TrackBar)
            ' Example: a TrackBar whose Tag is "Lautstärke" at value 7 speaks "Lautstärke 7". A
            ' NumericUpDown, by contrast, speaks the bare number without a label.
            Speak(GetControlSpeechName(ctrl) & " " & trk.Value.ToString)

        ElseIf TypeOf ctrl Is NumericUpDown Then
            Dim nud = DirectCast(ctrl, NumericUpDown)
            Speak(nud.Value.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Spricht Typ, Bezeichnung und Zustand eines Controls
    ''' </summary>
    Public Shared Sub SpeakControl(ctrl As Control)
        ' Checks run in order and each match returns. CheckBox and RadioButton derive from
        ' ButtonBase, not Button, so the Button check does not catch them. Unlisted types such as
        ' labels, track bars or numeric up-downs fall through to speaking just the label.
        If ctrl Is Nothing Then Return

        ' Text / Tag extrahieren
        Dim labelText As String = GetControlSpeechName(ctrl)

        If TypeOf ctrl Is TextBox Then
            Dim tb = DirectCast(ctrl, TextBox)
            If String.IsNullOrWhiteSpace(tb.Text) Then
                Speak("Eingabefeld " & labelText & ". Leer.")
            ElseIf tb.SelectionLength > 0 Then
                ' Example: Tag "Name", text "Hallo Welt", selection "Welt" speaks "Eingabefeld
                ' Name. Text Hallo Welt. Welt markiert."
                Speak("Eingabefeld " & labelText & ". Text " & tb.Text & ". " & tb.SelectedText & " markiert.")
            Else
                Speak("Eingabefeld " & labelText & ". Text " & tb.Text)
            End If
            Return
        End If

        If TypeOf ctrl Is ComboBox Then
            Dim cmb = DirectCast(ctrl, ComboBox)
            If String.IsNullOrWhiteSpace(cmb.Text) Then
                Speak("Auswahlliste " & labelText & ". Keine Auswahl.")
            Else
                Speak("Auswahlliste " & labelText & ". Ausgewählt " & cmb.Text)
            End If
            Return
        End If

        If TypeOf ctrl Is CheckBox Then
            Dim chk = DirectCast(ctrl, CheckBox)
            Dim status As String = If(chk.Checked, "aktiviert", "nicht aktiviert")
            Speak("Kontrollkästchen " & labelText & ". " & status)
            Return
        End If

        If TypeOf ctrl Is Button Then
            Speak("Schaltfläche " & labelText)
            Return
        End If

        If TypeOf ctrl Is ListBox Then
            Dim lb = DirectCast(ctrl, ListBox)
            If lb.SelectedItem IsNot Nothing Then
                Speak("Liste " & labelText & ". Ausgewählt " & lb.SelectedItem.ToString())
            Else
                Speak("Liste " & labelText)
            End If
            Return
        End If

        If TypeOf ctrl Is RadioButton Then
            Dim rb = DirectCast(ctrl, RadioButton)
            Dim status As String = If(rb.Checked, "ausgewählt", "nicht ausgewählt")
            Speak("Auswahlfeld " & labelText & ". " & status)
            Return
        End If

        ' Fallback: nur den Text sprechen
        Speak(labelText)
    End Sub

    ''' <summary>
    ''' Gibt den am besten geeigneten Control-Name für die Sprachausgabe zurück
    ''' </summary>
    Private Shared Function GetControlSpeechName(ctrl As Control) As String
        ' Wenn Control eine Bezeichnung hat (Tag oder Text), nutze diese
        If ctrl.Tag IsNot Nothing AndAlso ctrl.Tag.ToString.Trim <> "" Then
            ' Tag wins over Text. For a TextBox without a Tag the Text is its content, so the
            ' content is spoken as the label; Name is the last resort.
            Return ctrl.Tag.ToString.Trim

        ElseIf Not String.IsNullOrWhiteSpace(ctrl.Text) Then
            Return ctrl.Text.Trim

        Else
            ' Sonst: Control-Name verwenden
            Return ctrl.Name
        End If
    End Function


    ''' <summary>
    ''' Spricht den QAC-Setup Text vor. Spricht immer, unabhängig von der myHelp-Einstellung.
    ''' </summary>
    Public Shared Sub SpeakQAC(text As String)
        ' Behaves exactly like SpeakAlways; the text-box echo and SpeakQACValue go through it and
        ' therefore speak regardless of myHelp.
        If Not String.IsNullOrWhiteSpace(text) Then
            Try
                ApplySettings()
                synth.SpeakAsyncCancelAll()
                synth.SpeakAsync(text)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Registriert KeyPress-, KeyDown- und MouseUp-Events für verbesserte Sprachausgabe
    ''' </summary>
    Public Shared Sub RegisterAccessibleTextBox(tb As TextBox)
        ' Separate opt-in that RegisterForm does not call, and it has no duplicate guard, so
        ' calling it twice for one box attaches each handler twice.
        If tb Is Nothing Then Return

        AddHandler tb.KeyPress, AddressOf AccessibleTextBox_KeyPress
        AddHandler tb.KeyDown, AddressOf AccessibleTextBox_KeyDown
        AddHandler tb.MouseUp, AddressOf AccessibleTextBox_SelectionChanged
    End Sub

    Private Shared Sub AccessibleTextBox_KeyPress(sender As Object, e As KeyPressEventArgs)
        Dim tb As TextBox = TryCast(sender, TextBox)
        If tb Is Nothing Then Return

        ' Sprich das eingegebene Zeichen (keine Steuerzeichen)
        If Not Char.IsControl(e.KeyChar) Then
            ' KeyPress delivers the translated character; control characters such as Backspace are
            ' skipped here because KeyDown handles deletion.
            SpeakQAC(e.KeyChar.ToString())
        End If
    End Sub

    Private Shared Sub AccessibleTextBox_KeyDown(sender As Object, e As KeyEventArgs)
        Dim tb As TextBox = TryCast(sender, TextBox)
        If tb Is Nothing Then Return

        ' KeyDown runs before the TextBox removes anything, so the selection and caret still show
        ' what is about to go. Example: in "abc" with the caret at 2, Backspace reads Substring(1,
        ' 1) = "b".
        If e.KeyCode = Keys.Back Then
            ' Backspace: Sprich was gelöscht wurde
            If tb.SelectionLength > 0 Then
                ' Text ist markiert - sprich markierten Text
                Dim deleted As String = tb.SelectedText
                If Not String.IsNullOrEmpty(deleted) Then
                    SpeakQAC(deleted & " gelöscht")
                End If
            ElseIf tb.SelectionStart > 0 AndAlso tb.TextLength > 0 Then
                ' Keine Markierung - sprich das Zeichen vor dem Cursor
                Dim deletedChar As String = tb.Text.Substring(tb.SelectionStart - 1, 1)
                SpeakQAC(deletedChar & " gelöscht")
            End If
        ElseIf e.KeyCode = Keys.Delete Then
            ' Delete: Sprich was gelöscht wurde
            If tb.SelectionLength > 0 Then
                ' Text ist markiert - sprich markierten Text
                Dim deleted As String = tb.SelectedText
                If Not String.IsNullOrEmpty(deleted) Then
                    SpeakQAC(deleted & " gelöscht")
                End If
            ElseIf tb.SelectionStart < tb.TextLength Then
                ' Keine Markierung - sprich das Zeichen das gelöscht wird
                ' (nach dem Löschen ist der Cursor dort, wo das gelöschte Zeichen war)
                Dim deletedChar As String = tb.Text.Substring(tb.SelectionStart, 1)
                ' Example: in "abc" with the caret at 1, Delete reads Substring(1, 1) = "b"; at
                ' the end of the text nothing is spoken.
                SpeakQAC(deletedChar & " gelöscht")
            End If
        ElseIf e.Control AndAlso e.KeyCode = Keys.A Then
            ' Strg+A: Sprich was markiert wurde
            ' Nach Verarbeitung der Taste ausführen (BeginInvoke)
            BeginInvokeTextBoxSpeech(tb, Sub()
                                             ' Queued with BeginInvoke so this runs after the
                                             ' TextBox has processed Ctrl+A and the selection
                                             ' covers the whole text.
                                             If tb.SelectionLength > 0 Then
                                                 SpeakQAC(tb.SelectedText & " markiert")
                                             End If
                                         End Sub)
        ElseIf e.KeyCode = Keys.Left OrElse e.KeyCode = Keys.Right OrElse e.KeyCode = Keys.Home OrElse e.KeyCode = Keys.End Then
            ' Navigationstasten: Sprich was markiert wurde
            ' Nach Verarbeitung der Taste ausführen (BeginInvoke)
            BeginInvokeTextBoxSpeech(tb, Sub()
                                             ' Also runs after the key is handled, so it sees the
                                             ' new caret; with Shift held the selection has grown
                                             ' and the whole selection is spoken, otherwise the
                                             ' character right of the caret or "Textende" at the
                                             ' end.
                                             If tb.SelectionLength > 0 Then
                                                 ' Text wurde markiert - sprich markierten Text
                                                 SpeakQAC(tb.SelectedText & " markiert")
                                             ElseIf tb.SelectionStart < tb.TextLength Then
                                                 ' Cursor ist auf einem Zeichen
                                                 Dim charAtCursor As String = tb.Text.Substring(tb.SelectionStart, 1)
                                                 SpeakQAC(charAtCursor)
                                             Else
                                                 ' Cursor ist am Ende
                                                 SpeakQAC("Textende")
                                             End If
                                         End Sub)
        End If
    End Sub

    ''' <summary>
    ''' Tied to MouseUp, so it reports selections made by dragging or double-clicking.
    ''' </summary>
    Private Shared Sub AccessibleTextBox_SelectionChanged(sender As Object, e As EventArgs)
        Dim tb As TextBox = TryCast(sender, TextBox)
        If tb Is Nothing Then Return

        ' Sprich wenn Text markiert wurde
        If tb.SelectionLength > 0 Then
            SpeakQAC(tb.SelectedText & " markiert")
        End If
    End Sub

    ' Sprachausgabe für die TextBox nach Verarbeitung der Taste ausführen
    Private Shared Sub BeginInvokeTextBoxSpeech(tb As TextBox, action As Action)
        If tb Is Nothing Then Return

        ' BeginInvoke on a disposed control would fail, so it is skipped; other failures, such as
        ' a missing window handle, are swallowed by the Try.
        If Not tb.IsDisposed Then
            Try
                tb.BeginInvoke(action)
            Catch ex As Exception
                ' Ignoriere Fehler
            End Try
        End If
    End Sub

End Class
