' Turns a key press into a short German sentence that names the key and its function in the
' application, returning "Ohne Funktion." for any key without an entry. The three Ctrl
' combinations are checked first, so Ctrl+S, Ctrl+R and Ctrl+Q get their own text and do not fall
' through to the plain-key table below.
Imports System.Windows.Forms

Public Module Tastenbeschreibungsmodus
    ''' <summary>
    ''' Starts as False, and nothing in this module reads or changes it.
    ''' </summary>
    Public Property IstAktiv As Boolean = False

    Public Function BeschreibungFuerTaste(e As KeyEventArgs) As String

        ' STRG + S
        If e.Control AndAlso e.KeyCode = Keys.S Then
            Return "Steuerung S. Persönliche Einstellungen sichern."
            ' STRG + R
        ElseIf e.Control AndAlso e.KeyCode = Keys.R Then
            Return "Steuerung R. Persönliche Einstellungen wiederherstellen."

            ' STRG + Q
        ElseIf e.Control AndAlso e.KeyCode = Keys.Q Then
            Return "Steuerung Q. Q A C Modus ein oder aus."
        End If

        ' Modifiers are ignored from here on, so Ctrl+F5 or Shift+Enter get the same text as the
        ' bare key. Ctrl with any letter other than S, R or Q also lands here and ends in Case
        ' Else.
        Select Case e.KeyCode

            Case Keys.F5
                Return "F fünf. DX-Cluster inklusive nutzen."
            Case Keys.F6
                Return "F sechs. DX-Cluster ein oder ausschalten."
            Case Keys.F7
                Return "F sieben. Relevante Daten aus dem Overlay ansagen."
            Case Keys.F8
                Return "F acht. Lupe ein oder aus."
            Case Keys.F9
                Return "F neun. Sprachausgabe ein oder aus."
            Case Keys.F10
                Return "F zehn. Distanz direkt berechnen."
            Case Keys.F11
                Return "F elf. Einstellungen öffnen oder schließen."
            Case Keys.F12
                Return "F zwölf. Tag- oder Nachtmodus."

            Case Keys.Enter
                Return "Enter. Rufzeichen suchen."
            Case Keys.Delete
                Return "Entfernen. Eingabefelder löschen."
            Case Keys.Escape
                Return "Escape. Suchmodus verlassen."

            Case Keys.Left
                Return "Pfeil links. Q A C vorheriger Eintrag."
            Case Keys.Right
                Return "Pfeil rechts. Q A C nächster Eintrag."
            Case Keys.Up
                Return "Pfeil auf. Q A C Wert erhöhen."
            Case Keys.Down
                Return "Pfeil ab. Q A C Wert reduzieren."
            Case Keys.Space
                Return "Leertaste. Kontrollkästchen umschalten."
            Case Else
                Return "Ohne Funktion."
        End Select
    End Function
End Module
