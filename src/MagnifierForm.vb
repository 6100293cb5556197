''' <summary>
''' Borderless, always-on-top window that about every 33 ms copies a screen region centred on the
''' mouse cursor and stretches it over its client area, magnifying by the current zoom of 2 to 5.
''' Position, size, zoom and visibility live in My.Settings; they are loaded in OnLoad and saved
''' after moves, resizes, zoom changes and closing. isLoadingSettings stops the Move and Resize
''' handlers from saving while the stored bounds are applied. When the cursor comes near, the window
''' jumps out of its way, at most once per cooldown period.
''' </summary>
Public Class MagnifierForm
    Private WithEvents captureTimer As New Timer()
    Private capturedBmp As Bitmap = Nothing
    Private currentZoom As Integer = 2
    Private isLoadingSettings As Boolean = False

    ''' <summary>
    ''' Konstante für die minimale Lupenentfernung
    ''' </summary>
    Private Const AvoidDistance As Integer = 50
    Private Const AvoidExtraDistance As Integer = 75

    ''' <summary>
    ''' Sorgt dafür, dass sich die Lupe bei Annäherung an den Mauszeiger verschiebt.
    ''' </summary>
    Private lastAvoidMove As DateTime = DateTime.MinValue
    ''' <summary>
    ''' Konstante für die minimale Intervall der Lupenverschiebung
    ''' </summary>
    Private Const AvoidCooldownMs As Integer = 500


    Public Sub New()
        InitializeComponent()
        Me.StartPosition = FormStartPosition.Manual
        Me.FormBorderStyle = FormBorderStyle.None
        Me.TopMost = True
        Me.ShowInTaskbar = False
        Me.DoubleBuffered = True
        Me.KeyPreview = True
        captureTimer.Interval = 33 ' ca. 30 FPS
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        LoadSettings()
        Me.captureTimer.Start()
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        ' The timer is stopped before the bitmap is released so that no further tick creates a new
        ' capture while the form closes.
        captureTimer.Stop()
        If capturedBmp IsNot Nothing Then
            capturedBmp.Dispose()
            capturedBmp = Nothing
        End If
        SaveSettings()
        MyBase.OnFormClosing(e)
    End Sub

    Private Sub LoadSettings()
        isLoadingSettings = True
        Try
            ' The stored zoom is clamped to 2..5, so a stored 0 becomes 2.
            currentZoom = Math.Max(2, Math.Min(5, My.Settings.MagnifierZoom))
            If My.Settings.MagnifierWidth > 0 AndAlso My.Settings.MagnifierHeight > 0 Then
                Me.SetBounds(
                My.Settings.MagnifierLeft,
                My.Settings.MagnifierTop,
                My.Settings.MagnifierWidth,
                My.Settings.MagnifierHeight
            )
            Else
                ' A non-positive stored width or height counts as no saved state and falls back to
                ' a 400×300 window at (100,100).
                Me.SetBounds(100, 100, 400, 300)
                currentZoom = 2
            End If
            KeepInsideScreen()
        Finally
            isLoadingSettings = False
        End Try
    End Sub

    Private Sub SaveSettings()
        My.Settings.MagnifierLeft = Me.Left
        My.Settings.MagnifierTop = Me.Top
        My.Settings.MagnifierWidth = Me.Width
        My.Settings.MagnifierHeight = Me.Height
        My.Settings.MagnifierZoom = currentZoom
        My.Settings.myMagnifier = Me.Visible
        My.Settings.Save()
    End Sub

    Public Sub CycleZoom()
        ' Wenn nicht sichtbar, sichtbar machen und auf Startzoom setzen
        If Not Me.Visible Then
            currentZoom = 2
            Me.Show()
            Me.BringToFront()
            SaveSettings()
            Return
        End If

        ' Zoom cycles 2 → 3 → 4 → 5. A further call hides the window and resets to 2, so the next
        ' call shows it again at zoom 2.
        Select Case currentZoom
            Case 2
                currentZoom = 3
            Case 3
                currentZoom = 4
            Case 4
                currentZoom = 5
            Case 5
                Me.Hide()
                currentZoom = 2
                SaveSettings()
                Return
        End Select

        SaveSettings()
    End Sub

    Private Sub AvoidMouseIfTooClose()
        If (DateTime.Now - lastAvoidMove).TotalMilliseconds < AvoidCooldownMs Then Exit Sub
        Dim mouse = System.Windows.Forms.Cursor.Position
        Dim windowRect = Me.Bounds
        Dim screenArea = Screen.FromPoint(mouse).WorkingArea
        ' The avoid zone reaches 50 px beyond each edge. A 400×300 window at (100,100) reacts to
        ' the cursor anywhere in x 50–549, y 50–449.
        Dim avoidRect As New Rectangle(windowRect.Left - AvoidDistance, windowRect.Top - AvoidDistance, windowRect.Width + 100, windowRect.Height + 100)

        If avoidRect.Contains(mouse) Then
            ' Directions are tried in the order below, right, left, above. Each check asks whether
            ' a full window height or width of room is left beyond the current edge. If none is,
            ' the window stays put, but the cooldown still restarts.
            Dim belowPossible As Boolean = (windowRect.Bottom + Me.Height) <= screenArea.Bottom
            Dim rightPossible As Boolean = (windowRect.Right + Me.Width) <= screenArea.Right
            Dim leftPossible As Boolean = (windowRect.Left - Me.Width) >= screenArea.Left
            Dim abovePossible As Boolean = (windowRect.Top - Me.Height) >= screenArea.Top

            ' Example: a 400×300 window moves 475 px sideways or 375 px vertically.
            Dim dxx = Me.Width + AvoidExtraDistance
            Dim dyy = Me.Height + AvoidExtraDistance

            If belowPossible Then
                Me.Top += dyy
            ElseIf rightPossible Then
                Me.Left += dxx
            ElseIf leftPossible Then
                Me.Left -= dxx
            ElseIf abovePossible Then
                Me.Top -= dyy
            End If

            lastAvoidMove = DateTime.Now
            Me.KeepInsideScreen()
            Me.SaveSettings()
        End If
    End Sub

    Public Sub MoveBy(dx As Integer, dy As Integer)
        Me.Left += dx
        Me.Top += dy
        Me.KeepInsideScreen()
        SaveSettings()
    End Sub

    Public Sub ResizeBy(dw As Integer, dh As Integer)
        Dim newW = Math.Max(100, Me.Width + dw)
        Dim newH = Math.Max(100, Me.Height + dh)
        Me.Width = newW
        Me.Height = newH
        Me.KeepInsideScreen()
        SaveSettings()
    End Sub

    Private Sub KeepInsideScreen()
        ' Clamping uses the working area of the screen showing the open form named Form1, not the
        ' magnifier's own screen. Left and top are fixed first, so a window larger than the area
        ' ends up aligned to the right and bottom edges.
        Dim screenArea = Screen.FromControl(Application.OpenForms("Form1")).WorkingArea
        If Me.Left < screenArea.Left Then Me.Left = screenArea.Left
        If Me.Top < screenArea.Top Then Me.Top = screenArea.Top
        If Me.Right > screenArea.Right Then Me.Left = screenArea.Right - Me.Width
        If Me.Bottom > screenArea.Bottom Then Me.Top = screenArea.Bottom - Me.Height
    End Sub

    Private Sub MagnifierForm_Move(sender As Object, e As EventArgs) Handles MyBase.Move
        If Not isLoadingSettings AndAlso Me.Visible Then SaveSettings()
    End Sub

    Private Sub MagnifierForm_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        If Not isLoadingSettings AndAlso Me.Visible Then SaveSettings()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        If capturedBmp IsNot Nothing Then
            e.Graphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            e.Graphics.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
            e.Graphics.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            e.Graphics.DrawImage(capturedBmp, Me.ClientRectangle)
        End If
        ' The 3 px pen is centred on the rectangle's outline, so insetting by 1 and shrinking by 3
        ' keeps the orange border within the client area.
        Using border As New Pen(Color.Orange, 3)
            Dim rect As New Rectangle(1, 1, Me.ClientSize.Width - 3, Me.ClientSize.Height - 3)
            e.Graphics.DrawRectangle(border, rect)
        End Using
    End Sub

    ' ÖFFENTLICHE METHODE zum Speichern
    Public Sub SaveCurrentState()
        My.Settings.MagnifierLeft = Me.Left
        My.Settings.MagnifierTop = Me.Top
        My.Settings.MagnifierWidth = Me.Width
        My.Settings.MagnifierHeight = Me.Height
        My.Settings.MagnifierZoom = currentZoom
        My.Settings.myMagnifier = Me.Visible
        My.Settings.Save()
    End Sub

    Private Sub captureTimer_Tick(sender As Object, e As EventArgs) Handles captureTimer.Tick
        If Me.Visible Then
            AvoidMouseIfTooClose()
            Try
                Dim zoom = currentZoom
                ' The capture is the client size divided by zoom, and DrawImage in OnPaint scales
                ' it back up. For example, a 400×300 client at zoom 2 grabs 200×150 pixels,
                ' starting 100 px left of and 75 px above the cursor.
                Dim captureWidth = Me.ClientSize.Width \ zoom
                Dim captureHeight = Me.ClientSize.Height \ zoom
                Dim mouse = System.Windows.Forms.Cursor.Position
                Dim captureX = mouse.X - (captureWidth \ 2)
                Dim captureY = mouse.Y - (captureHeight \ 2)

                ' The previous frame is disposed before a new one is made. If creating the new
                ' bitmap fails, for example when the client size divided by zoom gives zero,
                ' capturedBmp stays Nothing and OnPaint draws only the border.
                If capturedBmp IsNot Nothing Then
                    capturedBmp.Dispose()
                    capturedBmp = Nothing
                End If

                capturedBmp = New Bitmap(captureWidth, captureHeight)
                Using g = Graphics.FromImage(capturedBmp)
                    g.CopyFromScreen(captureX, captureY, 0, 0, capturedBmp.Size)
                End Using
                Me.Invalidate()
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub MagnifierForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        SpeechManager.RegisterForm(Me)
    End Sub

End Class
