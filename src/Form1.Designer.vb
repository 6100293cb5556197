<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        lblMyCall = New Label()
        tbMyCall = New TextBox()
        lblCall = New Label()
        tbCall = New TextBox()
        lblQTH = New Label()
        tbQTH = New TextBox()
        lblLocator = New Label()
        tbLocator = New TextBox()
        lblDistance = New Label()
        tbDistance = New TextBox()
        lblCountries = New Label()
        cbxCountries = New ComboBox()
        btnAddCountry = New Button()
        lblCatStatus = New Label()
        lblRadio = New Label()
        pnlMap = New Panel()
        pnlDXCluster = New Panel()
        dgvDXCluster = New DataGridView()
        lblDXStatus = New Label()
        tmrCAT = New Timer(components)
        pnlDXCluster.SuspendLayout()
        CType(dgvDXCluster, System.ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' lblMyCall
        ' 
        lblMyCall.AutoSize = True
        lblMyCall.Location = New Point(12, 15)
        lblMyCall.Name = "lblMyCall"
        lblMyCall.Text = "Eigenes Rufzeichen"
        ' 
        ' tbMyCall
        ' 
        tbMyCall.Location = New Point(150, 12)
        tbMyCall.Name = "tbMyCall"
        tbMyCall.ReadOnly = True
        tbMyCall.Size = New Size(180, 23)
        tbMyCall.TabIndex = 0
        tbMyCall.Tag = "Eigenes Rufzeichen"
        ' 
        ' lblCall
        ' 
        lblCall.AutoSize = True
        lblCall.Location = New Point(12, 44)
        lblCall.Name = "lblCall"
        lblCall.Text = "Rufzeichen"
        ' 
        ' tbCall
        ' 
        tbCall.CharacterCasing = CharacterCasing.Upper
        tbCall.Location = New Point(150, 41)
        tbCall.Name = "tbCall"
        tbCall.Size = New Size(180, 23)
        tbCall.TabIndex = 1
        tbCall.Tag = "Rufzeichen der Gegenstation"
        ' 
        ' lblQTH
        ' 
        lblQTH.AutoSize = True
        lblQTH.Location = New Point(12, 73)
        lblQTH.Name = "lblQTH"
        lblQTH.Text = "QTH"
        ' 
        ' tbQTH
        ' 
        tbQTH.Location = New Point(150, 70)
        tbQTH.Name = "tbQTH"
        tbQTH.Size = New Size(180, 23)
        tbQTH.TabIndex = 2
        tbQTH.Tag = "Standort der Gegenstation"
        ' 
        ' lblLocator
        ' 
        lblLocator.AutoSize = True
        lblLocator.Location = New Point(12, 102)
        lblLocator.Name = "lblLocator"
        lblLocator.Text = "Locator"
        ' 
        ' tbLocator
        ' 
        tbLocator.CharacterCasing = CharacterCasing.Upper
        tbLocator.Location = New Point(150, 99)
        tbLocator.Name = "tbLocator"
        tbLocator.Size = New Size(180, 23)
        tbLocator.TabIndex = 3
        tbLocator.Tag = "Locator der Gegenstation"
        ' 
        ' lblDistance
        ' 
        lblDistance.AutoSize = True
        lblDistance.Location = New Point(12, 131)
        lblDistance.Name = "lblDistance"
        lblDistance.Text = "Distanz (km)"
        ' 
        ' tbDistance
        ' 
        tbDistance.Location = New Point(150, 128)
        tbDistance.Name = "tbDistance"
        tbDistance.Size = New Size(180, 23)
        tbDistance.TabIndex = 4
        tbDistance.Tag = "Distanz"
        ' 
        ' lblCountries
        ' 
        lblCountries.AutoSize = True
        lblCountries.Location = New Point(12, 160)
        lblCountries.Name = "lblCountries"
        lblCountries.Text = "Land"
        ' 
        ' cbxCountries
        ' 
        cbxCountries.DropDownStyle = ComboBoxStyle.DropDownList
        cbxCountries.Location = New Point(150, 157)
        cbxCountries.Name = "cbxCountries"
        cbxCountries.Size = New Size(180, 23)
        cbxCountries.TabIndex = 5
        cbxCountries.Tag = "Länderliste"
        ' 
        ' btnAddCountry
        ' 
        btnAddCountry.Location = New Point(336, 156)
        btnAddCountry.Name = "btnAddCountry"
        btnAddCountry.Size = New Size(130, 25)
        btnAddCountry.TabIndex = 6
        btnAddCountry.Tag = "Land hinzufügen"
        btnAddCountry.Text = "Land hinzufügen"
        ' 
        ' lblCatStatus
        ' 
        lblCatStatus.AutoSize = True
        lblCatStatus.Location = New Point(12, 192)
        lblCatStatus.Name = "lblCatStatus"
        lblCatStatus.Text = "CAT: aus"
        ' 
        ' lblRadio
        ' 
        lblRadio.AutoSize = True
        lblRadio.Location = New Point(12, 214)
        lblRadio.Name = "lblRadio"
        lblRadio.Text = ""
        ' 
        ' pnlMap
        ' 
        pnlMap.BorderStyle = BorderStyle.FixedSingle
        pnlMap.Location = New Point(480, 12)
        pnlMap.Name = "pnlMap"
        pnlMap.Size = New Size(360, 220)
        ' 
        ' pnlDXCluster
        ' 
        pnlDXCluster.Controls.Add(dgvDXCluster)
        pnlDXCluster.Controls.Add(lblDXStatus)
        pnlDXCluster.Dock = DockStyle.Bottom
        pnlDXCluster.Name = "pnlDXCluster"
        pnlDXCluster.Size = New Size(852, 250)
        pnlDXCluster.Visible = False
        ' 
        ' dgvDXCluster
        ' 
        dgvDXCluster.AllowUserToAddRows = False
        dgvDXCluster.AllowUserToDeleteRows = False
        dgvDXCluster.Dock = DockStyle.Fill
        dgvDXCluster.Name = "dgvDXCluster"
        dgvDXCluster.ReadOnly = True
        dgvDXCluster.RowHeadersVisible = False
        dgvDXCluster.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvDXCluster.TabIndex = 7
        dgvDXCluster.Tag = "DX-Cluster"
        ' 
        ' lblDXStatus
        ' 
        lblDXStatus.Dock = DockStyle.Top
        lblDXStatus.Name = "lblDXStatus"
        lblDXStatus.Size = New Size(852, 20)
        lblDXStatus.Text = "DX-Cluster"
        ' 
        ' Form1
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(852, 500)
        Controls.Add(lblMyCall)
        Controls.Add(tbMyCall)
        Controls.Add(lblCall)
        Controls.Add(tbCall)
        Controls.Add(lblQTH)
        Controls.Add(tbQTH)
        Controls.Add(lblLocator)
        Controls.Add(tbLocator)
        Controls.Add(lblDistance)
        Controls.Add(tbDistance)
        Controls.Add(lblCountries)
        Controls.Add(cbxCountries)
        Controls.Add(btnAddCountry)
        Controls.Add(lblCatStatus)
        Controls.Add(lblRadio)
        Controls.Add(pnlMap)
        Controls.Add(pnlDXCluster)
        KeyPreview = True
        Name = "Form1"
        StartPosition = FormStartPosition.CenterScreen
        Text = "ZENLARA"
        pnlDXCluster.ResumeLayout(False)
        CType(dgvDXCluster, System.ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents lblMyCall As Label
    Friend WithEvents tbMyCall As TextBox
    Friend WithEvents lblCall As Label
    Friend WithEvents tbCall As TextBox
    Friend WithEvents lblQTH As Label
    Friend WithEvents tbQTH As TextBox
    Friend WithEvents lblLocator As Label
    Friend WithEvents tbLocator As TextBox
    Friend WithEvents lblDistance As Label
    Friend WithEvents tbDistance As TextBox
    Friend WithEvents lblCountries As Label
    Friend WithEvents cbxCountries As ComboBox
    Friend WithEvents btnAddCountry As Button
    Friend WithEvents lblCatStatus As Label
    Friend WithEvents lblRadio As Label
    Friend WithEvents pnlMap As Panel
    Friend WithEvents pnlDXCluster As Panel
    Friend WithEvents dgvDXCluster As DataGridView
    Friend WithEvents lblDXStatus As Label
    Friend WithEvents tmrCAT As Timer

End Class
