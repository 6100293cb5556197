''' <summary>
''' A bar window with a button for each of the main window's commands. Its position and size are
''' kept in My.Settings (myNavBarLeft/Top/Width/Height).
''' </summary>
Public Class NavBar
    Inherits Form

    Private ReadOnly mainForm As Form1
    Private ReadOnly buttons As New FlowLayoutPanel With {.Dock = DockStyle.Fill}
    Private ReadOnly btnSettings As Button

    Public Sub New(owner As Form1)
        mainForm = owner
        Text = "NavBar"
        FormBorderStyle = FormBorderStyle.SizableToolWindow
        ShowInTaskbar = False
        StartPosition = FormStartPosition.Manual
        Bounds = New Rectangle(CInt(My.Settings.myNavBarLeft), CInt(My.Settings.myNavBarTop),
                               My.Settings.myNavBarWidth, My.Settings.myNavBarHeight)
        Controls.Add(buttons)
        btnSettings = AddButton("F11 Einstellungen", Keys.F11)
        AddButton("F1 Tastenbeschreibung", Keys.F1)
        AddButton("F5 DX-Ansage", Keys.F5)
        AddButton("F6 DX-Cluster", Keys.F6)
        AddButton("F7 Ansage", Keys.F7)
        AddButton("F8 Lupe", Keys.F8)
        AddButton("F9 Sprachausgabe", Keys.F9)
        AddButton("F10 Distanz", Keys.F10)
        AddButton("Entf Löschen", Keys.Delete)
        AddButton("Strg+S Profil sichern", Keys.Control Or Keys.S)
        AddButton("Strg+R Profil wiederherstellen", Keys.Control Or Keys.R)
        AddButton("Strg+Q QAC", Keys.Control Or Keys.Q)
    End Sub

    ''' <summary>
    ''' Each button runs the same job as its key in the main window.
    ''' </summary>
    Private Function AddButton(text As String, key As Keys) As Button
        Dim btn As New Button With {.Text = text, .AutoSize = True, .Tag = text}
        AddHandler btn.Click, Sub() mainForm.RunKey(key)
        buttons.Controls.Add(btn)
        Return btn
    End Function

    ''' <summary>
    ''' True while the Settings window is open: its button is then disabled.
    ''' </summary>
    Public Sub SetSettingsWindowOpen(settingsOpen As Boolean)
        btnSettings.Enabled = Not settingsOpen
    End Sub

    Private Sub NavBar_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd, Me.Move
        If Not Visible Then Return
        My.Settings.myNavBarLeft = Left
        My.Settings.myNavBarTop = Top
        My.Settings.myNavBarWidth = Width
        My.Settings.myNavBarHeight = Height
    End Sub
End Class
