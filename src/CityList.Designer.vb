<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CityList
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbAuswahl = New System.Windows.Forms.ListBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.lbQTH1 = New System.Windows.Forms.Label()
        Me.lbQTH2 = New System.Windows.Forms.Label()
        Me.lbLT1 = New System.Windows.Forms.Label()
        Me.lbLT2 = New System.Windows.Forms.Label()
        Me.tbQTH1 = New System.Windows.Forms.TextBox()
        Me.tbQTH2 = New System.Windows.Forms.TextBox()
        Me.lbUTC = New System.Windows.Forms.Label()
        Me.lbDistance = New System.Windows.Forms.Label()
        Me.btnRechne = New System.Windows.Forms.Button()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbAuswahl
        '
        Me.lbAuswahl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbAuswahl.FormattingEnabled = True
        Me.lbAuswahl.ItemHeight = 15
        Me.lbAuswahl.Location = New System.Drawing.Point(3, 165)
        Me.lbAuswahl.Name = "lbAuswahl"
        Me.lbAuswahl.Size = New System.Drawing.Size(605, 156)
        Me.lbAuswahl.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.Controls.Add(Me.lbQTH1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lbQTH2, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lbLT1, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lbLT2, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.tbQTH1, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.tbQTH2, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lbUTC, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.lbDistance, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.btnRechne, 1, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 52.77778!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 47.22222!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(605, 156)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'lbQTH1
        '
        Me.lbQTH1.AutoSize = True
        Me.lbQTH1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbQTH1.Location = New System.Drawing.Point(3, 38)
        Me.lbQTH1.Name = "lbQTH1"
        Me.lbQTH1.Size = New System.Drawing.Size(195, 34)
        Me.lbQTH1.TabIndex = 0
        Me.lbQTH1.Text = "My QTH"
        Me.lbQTH1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbQTH2
        '
        Me.lbQTH2.AutoSize = True
        Me.lbQTH2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbQTH2.Location = New System.Drawing.Point(3, 72)
        Me.lbQTH2.Name = "lbQTH2"
        Me.lbQTH2.Size = New System.Drawing.Size(195, 28)
        Me.lbQTH2.TabIndex = 1
        Me.lbQTH2.Text = "QTH QSO"
        Me.lbQTH2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbLT1
        '
        Me.lbLT1.AutoSize = True
        Me.lbLT1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbLT1.Location = New System.Drawing.Point(405, 38)
        Me.lbLT1.Name = "lbLT1"
        Me.lbLT1.Size = New System.Drawing.Size(197, 34)
        Me.lbLT1.TabIndex = 2
        Me.lbLT1.Text = "Local Time my QTH"
        Me.lbLT1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbLT2
        '
        Me.lbLT2.AutoSize = True
        Me.lbLT2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbLT2.Location = New System.Drawing.Point(405, 72)
        Me.lbLT2.Name = "lbLT2"
        Me.lbLT2.Size = New System.Drawing.Size(197, 28)
        Me.lbLT2.TabIndex = 3
        Me.lbLT2.Text = "Local Time QSO-Partner"
        Me.lbLT2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbQTH1
        '
        Me.tbQTH1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbQTH1.Location = New System.Drawing.Point(204, 41)
        Me.tbQTH1.Name = "tbQTH1"
        Me.tbQTH1.Size = New System.Drawing.Size(195, 23)
        Me.tbQTH1.TabIndex = 4
        '
        'tbQTH2
        '
        Me.tbQTH2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbQTH2.Location = New System.Drawing.Point(204, 75)
        Me.tbQTH2.Name = "tbQTH2"
        Me.tbQTH2.Size = New System.Drawing.Size(195, 23)
        Me.tbQTH2.TabIndex = 5
        '
        'lbUTC
        '
        Me.lbUTC.AutoSize = True
        Me.lbUTC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbUTC.Location = New System.Drawing.Point(204, 100)
        Me.lbUTC.Name = "lbUTC"
        Me.lbUTC.Size = New System.Drawing.Size(195, 35)
        Me.lbUTC.TabIndex = 6
        Me.lbUTC.Text = "UTC"
        Me.lbUTC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbDistance
        '
        Me.lbDistance.AutoSize = True
        Me.lbDistance.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbDistance.Location = New System.Drawing.Point(204, 135)
        Me.lbDistance.Name = "lbDistance"
        Me.lbDistance.Size = New System.Drawing.Size(195, 21)
        Me.lbDistance.TabIndex = 7
        Me.lbDistance.Text = "km"
        Me.lbDistance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnRechne
        '
        Me.btnRechne.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnRechne.Location = New System.Drawing.Point(204, 3)
        Me.btnRechne.Name = "btnRechne"
        Me.btnRechne.Size = New System.Drawing.Size(195, 32)
        Me.btnRechne.TabIndex = 8
        Me.btnRechne.Text = "Calculate"
        Me.btnRechne.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.lbAuswahl, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel1, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(611, 324)
        Me.TableLayoutPanel2.TabIndex = 2
        '
        'CityList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(611, 324)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Name = "CityList"
        Me.Opacity = 0R
        Me.Text = "Form2"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbAuswahl As ListBox
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents lbQTH1 As Label
    Friend WithEvents lbQTH2 As Label
    Friend WithEvents lbLT1 As Label
    Friend WithEvents lbLT2 As Label
    Friend WithEvents tbQTH1 As TextBox
    Friend WithEvents tbQTH2 As TextBox
    Friend WithEvents lbUTC As Label
    Friend WithEvents lbDistance As Label
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents btnRechne As Button
End Class
