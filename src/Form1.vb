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

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        tbMyCall.Text = My.Settings.MyCall
        AddHandler My.Settings.PropertyChanged, AddressOf MySettings_PropertyChanged
        SpeechManager.RegisterForm(Me)
        ShowNavBar(My.Settings.myNavBarVisible)
    End Sub

    Private Sub Form1_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        RemoveHandler My.Settings.PropertyChanged, AddressOf MySettings_PropertyChanged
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

    Private Sub Form1_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F11
                ToggleSettings()
            Case Else
                Return
        End Select
        e.Handled = True
        e.SuppressKeyPress = True
    End Sub

    ''' <summary>
    ''' Opens the Settings window, or closes it when it is already open (it saves on closing).
    ''' </summary>
    Public Sub ToggleSettings()
        If settingsWindow IsNot Nothing AndAlso Not settingsWindow.IsDisposed Then
            settingsWindow.Close()
            Return
        End If
        settingsWindow = New Settings()
        settingsWindow.Show(Me)
    End Sub

    Private Sub settingsWindow_CatSettingsChanged(sender As Object, e As EventArgs) Handles settingsWindow.CatSettingsChanged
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

    ' ******************** Karte ********************
    Public Sub ZeigeZweiPunkteAufKarte(lat1 As Double, lon1 As Double, lat2 As Double, lon2 As Double,
                                       label1 As String, label2 As String, label3 As String, label4 As String,
                                       label5 As String, label6 As String, label7 As String, label8 As String,
                                       label9 As String, label10 As String, label11 As String, label12 As String)
    End Sub

    ' ******************** DX-Cluster ********************
    Public Sub RefreshDXClusterGrid()
    End Sub

    Public Sub SetDXClusterEnabled(name As String, enabled As Boolean)
    End Sub

    ' ******************** Tri-Band-Watch ********************
    Public ReadOnly Property IsTBWRunning As Boolean

    Public Sub StartTBW()
    End Sub

    Public Sub StopTBW()
    End Sub

End Class
