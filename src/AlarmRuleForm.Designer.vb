<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class AlarmRuleForm
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        TableLayoutPanel1 = New TableLayoutPanel()
        TableLayoutPanel2 = New TableLayoutPanel()
        btnCancel = New Button()
        btnOK = New Button()
        cmbAlarmMode = New ComboBox()
        cmbAlarmBand = New ComboBox()
        Label1 = New Label()
        Label2 = New Label()
        Label3 = New Label()
        Label4 = New Label()
        Label5 = New Label()
        cmbAlarmType = New ComboBox()
        tbAlarmValue = New TextBox()
        chkAlarmRuleActive = New CheckBox()
        ToolTip1 = New ToolTip(components)
        TableLayoutPanel1.SuspendLayout()
        TableLayoutPanel2.SuspendLayout()
        SuspendLayout()
        ' 
        ' TableLayoutPanel1
        ' 
        TableLayoutPanel1.ColumnCount = 2
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 36.89568F))
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 63.104324F))
        TableLayoutPanel1.Controls.Add(TableLayoutPanel2, 1, 5)
        TableLayoutPanel1.Controls.Add(cmbAlarmMode, 1, 3)
        TableLayoutPanel1.Controls.Add(cmbAlarmBand, 1, 2)
        TableLayoutPanel1.Controls.Add(Label1, 0, 0)
        TableLayoutPanel1.Controls.Add(Label2, 0, 1)
        TableLayoutPanel1.Controls.Add(Label3, 0, 2)
        TableLayoutPanel1.Controls.Add(Label4, 0, 3)
        TableLayoutPanel1.Controls.Add(Label5, 0, 4)
        TableLayoutPanel1.Controls.Add(cmbAlarmType, 1, 0)
        TableLayoutPanel1.Controls.Add(tbAlarmValue, 1, 1)
        TableLayoutPanel1.Controls.Add(chkAlarmRuleActive, 1, 4)
        TableLayoutPanel1.Dock = DockStyle.Fill
        TableLayoutPanel1.Location = New Point(0, 0)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 6
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 16.129036F))
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 16.129032F))
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 16.129032F))
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 16.129032F))
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 16.129032F))
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 19.35484F))
        TableLayoutPanel1.Size = New Size(393, 182)
        TableLayoutPanel1.TabIndex = 0
        ' 
        ' TableLayoutPanel2
        ' 
        TableLayoutPanel2.ColumnCount = 2
        TableLayoutPanel2.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        TableLayoutPanel2.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        TableLayoutPanel2.Controls.Add(btnCancel, 1, 0)
        TableLayoutPanel2.Controls.Add(btnOK, 0, 0)
        TableLayoutPanel2.Dock = DockStyle.Fill
        TableLayoutPanel2.Location = New Point(148, 148)
        TableLayoutPanel2.Name = "TableLayoutPanel2"
        TableLayoutPanel2.RowCount = 1
        TableLayoutPanel2.RowStyles.Add(New RowStyle(SizeType.Percent, 50F))
        TableLayoutPanel2.Size = New Size(242, 31)
        TableLayoutPanel2.TabIndex = 1
        ' 
        ' btnCancel
        ' 
        btnCancel.DialogResult = DialogResult.Cancel
        btnCancel.Location = New Point(124, 3)
        btnCancel.Name = "btnCancel"
        btnCancel.Size = New Size(114, 25)
        btnCancel.TabIndex = 1
        btnCancel.Text = "Cancel"
        btnCancel.UseVisualStyleBackColor = True
        ' 
        ' btnOK
        ' 
        btnOK.Location = New Point(3, 3)
        btnOK.Name = "btnOK"
        btnOK.Size = New Size(113, 25)
        btnOK.TabIndex = 0
        btnOK.Text = "OK"
        btnOK.UseVisualStyleBackColor = True
        ' 
        ' cmbAlarmMode
        ' 
        cmbAlarmMode.Dock = DockStyle.Fill
        cmbAlarmMode.FormattingEnabled = True
        cmbAlarmMode.Items.AddRange(New Object() {"All", "CW", "Phonie", "DIGI"})
        cmbAlarmMode.Location = New Point(148, 90)
        cmbAlarmMode.Name = "cmbAlarmMode"
        cmbAlarmMode.Size = New Size(242, 23)
        cmbAlarmMode.TabIndex = 11
        ' 
        ' cmbAlarmBand
        ' 
        cmbAlarmBand.Dock = DockStyle.Fill
        cmbAlarmBand.FormattingEnabled = True
        cmbAlarmBand.Items.AddRange(New Object() {"All", "70cm", "2m", "4m", "6m", "10m", "12m", "15m", "17m", "20m", "30m", "40m", "60m", "80m", "160m", "LF"})
        cmbAlarmBand.Location = New Point(148, 61)
        cmbAlarmBand.Name = "cmbAlarmBand"
        cmbAlarmBand.Size = New Size(242, 23)
        cmbAlarmBand.TabIndex = 10
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Dock = DockStyle.Fill
        Label1.Location = New Point(3, 0)
        Label1.Name = "Label1"
        Label1.Size = New Size(139, 29)
        Label1.TabIndex = 2
        Label1.Text = "Search type:"
        Label1.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Dock = DockStyle.Fill
        Label2.Location = New Point(3, 29)
        Label2.Name = "Label2"
        Label2.Size = New Size(139, 29)
        Label2.TabIndex = 3
        Label2.Text = "Search value:"
        Label2.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Dock = DockStyle.Fill
        Label3.Location = New Point(3, 58)
        Label3.Name = "Label3"
        Label3.Size = New Size(139, 29)
        Label3.TabIndex = 4
        Label3.Text = "Band:"
        Label3.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Label4
        ' 
        Label4.AutoSize = True
        Label4.Dock = DockStyle.Fill
        Label4.Location = New Point(3, 87)
        Label4.Name = "Label4"
        Label4.Size = New Size(139, 29)
        Label4.TabIndex = 5
        Label4.Text = "Mode:"
        Label4.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Label5
        ' 
        Label5.AutoSize = True
        Label5.Dock = DockStyle.Fill
        Label5.Location = New Point(3, 116)
        Label5.Name = "Label5"
        Label5.Size = New Size(139, 29)
        Label5.TabIndex = 6
        Label5.Text = "Active:"
        Label5.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' cmbAlarmType
        ' 
        cmbAlarmType.Dock = DockStyle.Fill
        cmbAlarmType.FormattingEnabled = True
        cmbAlarmType.Items.AddRange(New Object() {"Callsign", "Prefix", "Country / DXCC"})
        cmbAlarmType.Location = New Point(148, 3)
        cmbAlarmType.Name = "cmbAlarmType"
        cmbAlarmType.Size = New Size(242, 23)
        cmbAlarmType.TabIndex = 8
        ' 
        ' tbAlarmValue
        ' 
        tbAlarmValue.Dock = DockStyle.Fill
        tbAlarmValue.Location = New Point(148, 32)
        tbAlarmValue.Name = "tbAlarmValue"
        tbAlarmValue.Size = New Size(242, 23)
        tbAlarmValue.TabIndex = 9
        ' 
        ' chkAlarmRuleActive
        ' 
        chkAlarmRuleActive.AutoSize = True
        chkAlarmRuleActive.Checked = True
        chkAlarmRuleActive.CheckState = CheckState.Checked
        chkAlarmRuleActive.Dock = DockStyle.Fill
        chkAlarmRuleActive.Location = New Point(148, 119)
        chkAlarmRuleActive.Name = "chkAlarmRuleActive"
        chkAlarmRuleActive.Size = New Size(242, 23)
        chkAlarmRuleActive.TabIndex = 12
        chkAlarmRuleActive.Text = "Active"
        chkAlarmRuleActive.UseVisualStyleBackColor = True
        ' 
        ' ToolTip1
        ' 
        ToolTip1.AutomaticDelay = 0
        ToolTip1.AutoPopDelay = 32767
        ToolTip1.BackColor = SystemColors.ControlText
        ToolTip1.ForeColor = SystemColors.Info
        ToolTip1.ShowAlways = True
        ' 
        ' AlarmRuleForm
        ' 
        AcceptButton = btnOK
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        CancelButton = btnCancel
        ClientSize = New Size(393, 182)
        Controls.Add(TableLayoutPanel1)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        Name = "AlarmRuleForm"
        StartPosition = FormStartPosition.CenterParent
        Text = "DX Alarm Rule"
        TableLayoutPanel1.ResumeLayout(False)
        TableLayoutPanel1.PerformLayout()
        TableLayoutPanel2.ResumeLayout(False)
        ResumeLayout(False)
    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents cmbAlarmMode As ComboBox
    Friend WithEvents cmbAlarmBand As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents cmbAlarmType As ComboBox
    Friend WithEvents tbAlarmValue As TextBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents chkAlarmRuleActive As CheckBox
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents ToolTip1 As ToolTip
End Class
