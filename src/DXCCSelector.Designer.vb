<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DXCCSelector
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
        TableLayoutPanel1 = New TableLayoutPanel()
        TableLayoutPanel2 = New TableLayoutPanel()
        btnOK = New Button()
        btnCancel = New Button()
        lbInfoDXCC = New Label()
        lbDXCC = New ListBox()
        TableLayoutPanel1.SuspendLayout()
        TableLayoutPanel2.SuspendLayout()
        SuspendLayout()
        ' 
        ' TableLayoutPanel1
        ' 
        TableLayoutPanel1.ColumnCount = 1
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        TableLayoutPanel1.Controls.Add(TableLayoutPanel2, 0, 2)
        TableLayoutPanel1.Controls.Add(lbInfoDXCC, 0, 0)
        TableLayoutPanel1.Controls.Add(lbDXCC, 0, 1)
        TableLayoutPanel1.Dock = DockStyle.Fill
        TableLayoutPanel1.Font = New Font("Segoe UI Semibold", 11.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        TableLayoutPanel1.Location = New Point(0, 0)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 3
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 14.197531F))
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 71.296295F))
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 14.506173F))
        TableLayoutPanel1.Size = New Size(239, 324)
        TableLayoutPanel1.TabIndex = 0
        ' 
        ' TableLayoutPanel2
        ' 
        TableLayoutPanel2.ColumnCount = 2
        TableLayoutPanel2.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        TableLayoutPanel2.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        TableLayoutPanel2.Controls.Add(btnOK, 0, 0)
        TableLayoutPanel2.Controls.Add(btnCancel, 1, 0)
        TableLayoutPanel2.Dock = DockStyle.Fill
        TableLayoutPanel2.Location = New Point(3, 280)
        TableLayoutPanel2.Name = "TableLayoutPanel2"
        TableLayoutPanel2.RowCount = 1
        TableLayoutPanel2.RowStyles.Add(New RowStyle(SizeType.Percent, 50F))
        TableLayoutPanel2.Size = New Size(233, 41)
        TableLayoutPanel2.TabIndex = 1
        ' 
        ' btnOK
        ' 
        btnOK.Dock = DockStyle.Fill
        btnOK.Font = New Font("Segoe UI Semibold", 9F, FontStyle.Bold)
        btnOK.Location = New Point(3, 3)
        btnOK.Name = "btnOK"
        btnOK.Size = New Size(110, 35)
        btnOK.TabIndex = 0
        btnOK.Text = "OK"
        btnOK.UseVisualStyleBackColor = True
        ' 
        ' btnCancel
        ' 
        btnCancel.Dock = DockStyle.Fill
        btnCancel.Font = New Font("Segoe UI Semibold", 9F, FontStyle.Bold)
        btnCancel.Location = New Point(119, 3)
        btnCancel.Name = "btnCancel"
        btnCancel.Size = New Size(111, 35)
        btnCancel.TabIndex = 1
        btnCancel.Text = "Cancel"
        btnCancel.UseVisualStyleBackColor = True
        ' 
        ' lbInfoDXCC
        ' 
        lbInfoDXCC.AutoSize = True
        lbInfoDXCC.Dock = DockStyle.Fill
        lbInfoDXCC.Font = New Font("Microsoft Sans Serif", 9.75F)
        lbInfoDXCC.ForeColor = Color.Red
        lbInfoDXCC.Location = New Point(3, 0)
        lbInfoDXCC.Name = "lbInfoDXCC"
        lbInfoDXCC.Size = New Size(233, 46)
        lbInfoDXCC.TabIndex = 1
        lbInfoDXCC.Text = "Info"
        ' 
        ' lbDXCC
        ' 
        lbDXCC.Dock = DockStyle.Fill
        lbDXCC.Font = New Font("Microsoft Sans Serif", 9.75F)
        lbDXCC.FormattingEnabled = True
        lbDXCC.Location = New Point(3, 49)
        lbDXCC.Name = "lbDXCC"
        lbDXCC.Size = New Size(233, 225)
        lbDXCC.TabIndex = 2
        ' 
        ' DXCCSelector
        ' 
        AcceptButton = btnOK
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        CancelButton = btnCancel
        ClientSize = New Size(239, 324)
        Controls.Add(TableLayoutPanel1)
        Font = New Font("Segoe UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        MaximizeBox = False
        MinimizeBox = False
        Name = "DXCCSelector"
        StartPosition = FormStartPosition.CenterScreen
        Text = "SelectionDXCC"
        TableLayoutPanel1.ResumeLayout(False)
        TableLayoutPanel1.PerformLayout()
        TableLayoutPanel2.ResumeLayout(False)
        ResumeLayout(False)
    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents lbInfoDXCC As Label
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents lbDXCC As ListBox
End Class
