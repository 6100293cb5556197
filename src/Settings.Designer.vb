Partial Class Settings
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        TableLayoutPanel1 = New TableLayoutPanel()
        TableLayoutPanel3 = New TableLayoutPanel()
        gbVoice = New GroupBox()
        TableLayoutPanel4 = New TableLayoutPanel()
        gbLevels = New GroupBox()
        TableLayoutPanel2 = New TableLayoutPanel()
        TableLayoutPanel7 = New TableLayoutPanel()
        TableLayoutPanel12 = New TableLayoutPanel()
        TableLayoutPanel16 = New TableLayoutPanel()
        btnInfoSubscriber = New Button()
        tmrSettings = New Timer(components)
        TabControl1 = New TabControl()
        Basic = New TabPage()
        TableLayoutPanel19 = New TableLayoutPanel()
        cbShowNavBar = New CheckBox()
        LBLMenueBar = New Label()
        tbMyGrid = New TextBox()
        tbMyCall = New TextBox()
        tbMyQTH = New TextBox()
        Label4 = New Label()
        Label5 = New Label()
        Label12 = New Label()
        cbSplash = New CheckBox()
        Label11 = New Label()
        cbIgnoreNewOM = New CheckBox()
        cbSpeechOutput = New CheckBox()
        Label10 = New Label()
        tbarVolume = New TrackBar()
        lbVolume = New Label()
        lbSpeedRate = New Label()
        Label7 = New Label()
        listVoices = New ListBox()
        tbarSpeedRate = New TrackBar()
        Label6 = New Label()
        tbOperatorname = New TextBox()
        Label8 = New Label()
        Label9 = New Label()
        cbAutostart = New CheckBox()
        lbCulture = New Label()
        Label13 = New Label()
        tbPushTarget = New TextBox()
        CATIF = New TabPage()
        TableLayoutPanel21 = New TableLayoutPanel()
        grpCatSettings = New GroupBox()
        TableLayoutPanel9 = New TableLayoutPanel()
        TableLayoutPanel6 = New TableLayoutPanel()
        btnTestCat = New Button()
        btnRefreshComPorts = New Button()
        chkCatEnabled = New CheckBox()
        lblCatConnectionType = New Label()
        cmbCatConnectionType = New ComboBox()
        lblRigModel = New Label()
        cmbRigModel = New ComboBox()
        lblComPort = New Label()
        cmbComPort = New ComboBox()
        lblBaudrate = New Label()
        cmbBaudrate = New ComboBox()
        lblRigHost = New Label()
        txtRigHost = New TextBox()
        lblRigPort = New Label()
        numRigPort = New NumericUpDown()
        lblPollInterval = New Label()
        numPollInterval = New NumericUpDown()
        btnPoserReset = New Button()
        grpRadio = New GroupBox()
        TableLayoutPanel8 = New TableLayoutPanel()
        lblCompany = New Label()
        lblDevice = New Label()
        cboCompany = New ComboBox()
        cboDevice = New ComboBox()
        tabQAC = New TabPage()
        tabQACSettings = New TabControl()
        tabQACGeneral = New TabPage()
        TableLayoutPanel27 = New TableLayoutPanel()
        chkQACConfirmChanges = New CheckBox()
        chkQACAnnounceStartup = New CheckBox()
        lblEnableQAC = New Label()
        lblAnnounceQAC = New Label()
        lblConfirmBySpeech = New Label()
        lblQACLanguages = New Label()
        chkQACEnabled = New CheckBox()
        cbxQACLanguage = New ComboBox()
        gbTBW = New GroupBox()
        TableLayoutPanel32 = New TableLayoutPanel()
        tbPanTBW = New TableLayoutPanel()
        lblMainF = New Label()
        lbl2ndF = New Label()
        lbl3rdF = New Label()
        Label18 = New Label()
        Label19 = New Label()
        Label20 = New Label()
        tbTBWTimeMain = New TextBox()
        tbTBWTime2 = New TextBox()
        tbTBWTime3 = New TextBox()
        numTBWMEM2 = New NumericUpDown()
        numTBWMEM1 = New NumericUpDown()
        numTBWMEM3 = New NumericUpDown()
        TableLayoutPanel34 = New TableLayoutPanel()
        TableLayoutPanel33 = New TableLayoutPanel()
        cbTBW = New CheckBox()
        btnMEMReset = New Button()
        TableLayoutPanel31 = New TableLayoutPanel()
        cbTunerAlwaysOn = New CheckBox()
        cbDNRAlwaysOn = New CheckBox()
        tabQACFunctions = New TabPage()
        TableLayoutPanel29 = New TableLayoutPanel()
        dgvQACFunctions = New DataGridView()
        TableLayoutPanel30 = New TableLayoutPanel()
        btnDown = New Button()
        btnDisableAll = New Button()
        btnEnableAll = New Button()
        btnUp = New Button()
        PictureBox1 = New PictureBox()
        cbxQACFilter = New ComboBox()
        lblQACFilterInfo = New Label()
        XParty = New TabPage()
        TableLayoutPanel23 = New TableLayoutPanel()
        gbLogQRZ = New GroupBox()
        TableLayoutPanel10 = New TableLayoutPanel()
        btnSaveQRZLOGIN = New Button()
        TableLayoutPanel11 = New TableLayoutPanel()
        Label1 = New Label()
        Label2 = New Label()
        Label3 = New Label()
        tbQRZCALLSIGN = New TextBox()
        tbQRAPIKEY = New TextBox()
        tbQRZPASSWORD = New TextBox()
        btnShowQRZQOMPW = New Button()
        btnShowAPIKEY = New Button()
        gbHAMQTH = New GroupBox()
        TableLayoutPanel5 = New TableLayoutPanel()
        tbHAMQTHUSER = New TextBox()
        tbPW1 = New TextBox()
        tbPW2 = New TextBox()
        btnInfo = New Button()
        btnSaveHAMQTHSettings = New Button()
        btnShowPW = New Button()
        TableLayoutPanel24 = New TableLayoutPanel()
        btnQRZ_Widget = New Button()
        tbQRZ_Widget = New TextBox()
        cbEnableQRZ = New CheckBox()
        cbQRZAutoReg = New CheckBox()
        DXCLUSTER = New TabPage()
        TableLayoutPanel20 = New TableLayoutPanel()
        TableLayoutPanel15 = New TableLayoutPanel()
        GroupBox1 = New GroupBox()
        TableLayoutPanel13 = New TableLayoutPanel()
        chkDXDIGI = New CheckBox()
        chkDXSSB = New CheckBox()
        chkDXCW = New CheckBox()
        chkDXLF = New CheckBox()
        chkDX160m = New CheckBox()
        chkDX80m = New CheckBox()
        chkDX60m = New CheckBox()
        chkDX40m = New CheckBox()
        chkDX30m = New CheckBox()
        chkDX20m = New CheckBox()
        chkDX17m = New CheckBox()
        chkDX15m = New CheckBox()
        chkDX12m = New CheckBox()
        chkDX10m = New CheckBox()
        chkDX6m = New CheckBox()
        chkDX4m = New CheckBox()
        chkDX2m = New CheckBox()
        chkDX70cm = New CheckBox()
        GroupBox2 = New GroupBox()
        TableLayoutPanel14 = New TableLayoutPanel()
        chkVisitByDoubleClick = New CheckBox()
        chkshowFlags = New CheckBox()
        chkactivateCluster = New CheckBox()
        chkQSODetails = New CheckBox()
        gbDXClusterSelection = New GroupBox()
        tlpDXClusterSelection = New TableLayoutPanel()
        lblHamServeState = New Label()
        lblARState = New Label()
        lblEA7JXHState = New Label()
        lblDXSpiderState = New Label()
        lblHamService = New Label()
        lblAR = New Label()
        lblcbEA7JXH = New Label()
        lblDXSpider = New Label()
        cbHamServe = New CheckBox()
        cbAR = New CheckBox()
        cbEA7JXH = New CheckBox()
        cbDXSpider = New CheckBox()
        cbVE7CC = New CheckBox()
        lblVE7CC = New Label()
        lblVE7CCState = New Label()
        DXAlert = New TabPage()
        TableLayoutPanel22 = New TableLayoutPanel()
        gbAlertSettings = New GroupBox()
        TableLayoutPanel17 = New TableLayoutPanel()
        chkDXAlarmEnabled = New CheckBox()
        dgvDXAlert = New DataGridView()
        TableLayoutPanel18 = New TableLayoutPanel()
        btnTestPush = New Button()
        btnDelete = New Button()
        btnChange = New Button()
        btnNew = New Button()
        lblDXKindOfAlert = New Label()
        tblLayoutAlert = New TableLayoutPanel()
        lblDXOnlyIfHidden = New Label()
        lblDXInfoPushToPhone = New Label()
        lblDXInfoVoiceIfActive = New Label()
        lblDXInfoMSGB = New Label()
        chkDXSignalSound = New CheckBox()
        chkDXMessageBox = New CheckBox()
        chkDXVoiceMessage = New CheckBox()
        chkDXPushToPhone = New CheckBox()
        lblDXInfoSignal = New Label()
        tbDXCancelDoulbleAlert = New TextBox()
        lblDXInfoIgnoreDoubleAlerts = New Label()
        chkAlarmOnlyIfClusteristHidden = New CheckBox()
        About = New TabPage()
        TableLayoutPanel25 = New TableLayoutPanel()
        TableLayoutPanel26 = New TableLayoutPanel()
        llHomepage = New LinkLabel()
        lbAboutCopyright = New Label()
        lbAboutVersion = New Label()
        lbAboutTitle = New Label()
        lblStatemnet = New Label()
        pbWorldisnotenough = New PictureBox()
        TableLayoutPanel1.SuspendLayout()
        TableLayoutPanel3.SuspendLayout()
        TableLayoutPanel4.SuspendLayout()
        gbLevels.SuspendLayout()
        TabControl1.SuspendLayout()
        Basic.SuspendLayout()
        TableLayoutPanel19.SuspendLayout()
        CType(tbarVolume, ComponentModel.ISupportInitialize).BeginInit()
        CType(tbarSpeedRate, ComponentModel.ISupportInitialize).BeginInit()
        CATIF.SuspendLayout()
        TableLayoutPanel21.SuspendLayout()
        grpCatSettings.SuspendLayout()
        TableLayoutPanel9.SuspendLayout()
        TableLayoutPanel6.SuspendLayout()
        CType(numRigPort, ComponentModel.ISupportInitialize).BeginInit()
        CType(numPollInterval, ComponentModel.ISupportInitialize).BeginInit()
        grpRadio.SuspendLayout()
        TableLayoutPanel8.SuspendLayout()
        tabQAC.SuspendLayout()
        tabQACSettings.SuspendLayout()
        tabQACGeneral.SuspendLayout()
        TableLayoutPanel27.SuspendLayout()
        gbTBW.SuspendLayout()
        TableLayoutPanel32.SuspendLayout()
        tbPanTBW.SuspendLayout()
        CType(numTBWMEM2, ComponentModel.ISupportInitialize).BeginInit()
        CType(numTBWMEM1, ComponentModel.ISupportInitialize).BeginInit()
        CType(numTBWMEM3, ComponentModel.ISupportInitialize).BeginInit()
        TableLayoutPanel31.SuspendLayout()
        tabQACFunctions.SuspendLayout()
        TableLayoutPanel29.SuspendLayout()
        CType(dgvQACFunctions, ComponentModel.ISupportInitialize).BeginInit()
        TableLayoutPanel30.SuspendLayout()
        CType(PictureBox1, ComponentModel.ISupportInitialize).BeginInit()
        XParty.SuspendLayout()
        TableLayoutPanel23.SuspendLayout()
        gbLogQRZ.SuspendLayout()
        TableLayoutPanel10.SuspendLayout()
        TableLayoutPanel11.SuspendLayout()
        gbHAMQTH.SuspendLayout()
        TableLayoutPanel5.SuspendLayout()
        TableLayoutPanel24.SuspendLayout()
        DXCLUSTER.SuspendLayout()
        TableLayoutPanel20.SuspendLayout()
        GroupBox1.SuspendLayout()
        TableLayoutPanel13.SuspendLayout()
        GroupBox2.SuspendLayout()
        TableLayoutPanel14.SuspendLayout()
        gbDXClusterSelection.SuspendLayout()
        tlpDXClusterSelection.SuspendLayout()
        DXAlert.SuspendLayout()
        TableLayoutPanel22.SuspendLayout()
        gbAlertSettings.SuspendLayout()
        TableLayoutPanel17.SuspendLayout()
        CType(dgvDXAlert, ComponentModel.ISupportInitialize).BeginInit()
        TableLayoutPanel18.SuspendLayout()
        tblLayoutAlert.SuspendLayout()
        About.SuspendLayout()
        TableLayoutPanel25.SuspendLayout()
        TableLayoutPanel26.SuspendLayout()
        CType(pbWorldisnotenough, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' TableLayoutPanel1
        ' 
        TableLayoutPanel1.ColumnCount = 4
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 20.153551F))
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 25.267857F))
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 23F))
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 31.75F))
        TableLayoutPanel1.Controls.Add(TableLayoutPanel3, 0, 0)
        TableLayoutPanel1.Controls.Add(TableLayoutPanel4, 1, 0)
        TableLayoutPanel1.Controls.Add(TableLayoutPanel7, 0, 1)
        TableLayoutPanel1.Controls.Add(TableLayoutPanel12, 2, 1)
        TableLayoutPanel1.Controls.Add(TableLayoutPanel16, 3, 0)
        TableLayoutPanel1.Location = New Point(30, 25)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 2
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 28.409088F))
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 71.59091F))
        TableLayoutPanel1.Size = New Size(62, 47)
        TableLayoutPanel1.TabIndex = 0
        ' 
        ' TableLayoutPanel3
        ' 
        TableLayoutPanel3.ColumnCount = 1
        TableLayoutPanel3.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        TableLayoutPanel3.Controls.Add(gbVoice, 0, 0)
        TableLayoutPanel3.Dock = DockStyle.Fill
        TableLayoutPanel3.Location = New Point(3, 3)
        TableLayoutPanel3.Name = "TableLayoutPanel3"
        TableLayoutPanel3.RowCount = 2
        TableLayoutPanel3.RowStyles.Add(New RowStyle(SizeType.Percent, 83.125F))
        TableLayoutPanel3.RowStyles.Add(New RowStyle(SizeType.Percent, 16.875F))
        TableLayoutPanel3.Size = New Size(6, 7)
        TableLayoutPanel3.TabIndex = 4
        ' 
        ' gbVoice
        ' 
        gbVoice.Dock = DockStyle.Fill
        gbVoice.ForeColor = SystemColors.ControlText
        gbVoice.Location = New Point(3, 3)
        gbVoice.Name = "gbVoice"
        gbVoice.Size = New Size(1, 1)
        gbVoice.TabIndex = 0
        gbVoice.TabStop = False
        gbVoice.Text = "Voices ..."
        ' 
        ' TableLayoutPanel4
        ' 
        TableLayoutPanel4.ColumnCount = 1
        TableLayoutPanel4.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        TableLayoutPanel4.Controls.Add(gbLevels, 0, 0)
        TableLayoutPanel4.Dock = DockStyle.Fill
        TableLayoutPanel4.Location = New Point(15, 3)
        TableLayoutPanel4.Name = "TableLayoutPanel4"
        TableLayoutPanel4.RowCount = 4
        TableLayoutPanel4.RowStyles.Add(New RowStyle(SizeType.Percent, 82.781456F))
        TableLayoutPanel4.RowStyles.Add(New RowStyle(SizeType.Percent, 11.258278F))
        TableLayoutPanel4.RowStyles.Add(New RowStyle(SizeType.Percent, 5.970149F))
        TableLayoutPanel4.RowStyles.Add(New RowStyle(SizeType.Absolute, 8F))
        TableLayoutPanel4.Size = New Size(9, 7)
        TableLayoutPanel4.TabIndex = 5
        ' 
        ' gbLevels
        ' 
        gbLevels.Controls.Add(TableLayoutPanel2)
        gbLevels.Dock = DockStyle.Fill
        gbLevels.Location = New Point(3, 3)
        gbLevels.Name = "gbLevels"
        gbLevels.Size = New Size(3, 1)
        gbLevels.TabIndex = 1
        gbLevels.TabStop = False
        gbLevels.Text = "Levels"
        ' 
        ' TableLayoutPanel2
        ' 
        TableLayoutPanel2.ColumnCount = 1
        TableLayoutPanel2.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        TableLayoutPanel2.Dock = DockStyle.Fill
        TableLayoutPanel2.Location = New Point(3, 19)
        TableLayoutPanel2.Name = "TableLayoutPanel2"
        TableLayoutPanel2.RowCount = 4
        TableLayoutPanel2.RowStyles.Add(New RowStyle(SizeType.Percent, 30F))
        TableLayoutPanel2.RowStyles.Add(New RowStyle(SizeType.Percent, 21.686747F))
        TableLayoutPanel2.RowStyles.Add(New RowStyle(SizeType.Percent, 26.506023F))
        TableLayoutPanel2.RowStyles.Add(New RowStyle(SizeType.Percent, 20F))
        TableLayoutPanel2.Size = New Size(0, 0)
        TableLayoutPanel2.TabIndex = 3
        ' 
        ' TableLayoutPanel7
        ' 
        TableLayoutPanel7.ColumnCount = 1
        TableLayoutPanel7.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 70.096466F))
        TableLayoutPanel7.Dock = DockStyle.Fill
        TableLayoutPanel7.Location = New Point(3, 16)
        TableLayoutPanel7.Name = "TableLayoutPanel7"
        TableLayoutPanel7.RowCount = 10
        TableLayoutPanel7.RowStyles.Add(New RowStyle(SizeType.Percent, 75.34247F))
        TableLayoutPanel7.RowStyles.Add(New RowStyle(SizeType.Percent, 24.657534F))
        TableLayoutPanel7.RowStyles.Add(New RowStyle(SizeType.Absolute, 37F))
        TableLayoutPanel7.RowStyles.Add(New RowStyle(SizeType.Absolute, 23F))
        TableLayoutPanel7.RowStyles.Add(New RowStyle(SizeType.Absolute, 26F))
        TableLayoutPanel7.RowStyles.Add(New RowStyle(SizeType.Absolute, 29F))
        TableLayoutPanel7.RowStyles.Add(New RowStyle(SizeType.Absolute, 29F))
        TableLayoutPanel7.RowStyles.Add(New RowStyle(SizeType.Absolute, 26F))
        TableLayoutPanel7.RowStyles.Add(New RowStyle(SizeType.Absolute, 8F))
        TableLayoutPanel7.RowStyles.Add(New RowStyle(SizeType.Absolute, 20F))
        TableLayoutPanel7.Size = New Size(6, 28)
        TableLayoutPanel7.TabIndex = 8
        ' 
        ' TableLayoutPanel12
        ' 
        TableLayoutPanel12.ColumnCount = 2
        TableLayoutPanel12.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 84.19244F))
        TableLayoutPanel12.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 15.80756F))
        TableLayoutPanel12.Dock = DockStyle.Fill
        TableLayoutPanel12.Location = New Point(30, 16)
        TableLayoutPanel12.Name = "TableLayoutPanel12"
        TableLayoutPanel12.RowCount = 3
        TableLayoutPanel12.RowStyles.Add(New RowStyle(SizeType.Absolute, 35F))
        TableLayoutPanel12.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        TableLayoutPanel12.RowStyles.Add(New RowStyle(SizeType.Absolute, 176F))
        TableLayoutPanel12.Size = New Size(8, 28)
        TableLayoutPanel12.TabIndex = 10
        ' 
        ' TableLayoutPanel16
        ' 
        TableLayoutPanel16.ColumnCount = 1
        TableLayoutPanel16.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        TableLayoutPanel16.Dock = DockStyle.Fill
        TableLayoutPanel16.Location = New Point(44, 3)
        TableLayoutPanel16.Name = "TableLayoutPanel16"
        TableLayoutPanel16.RowCount = 1
        TableLayoutPanel16.RowStyles.Add(New RowStyle(SizeType.Percent, 50F))
        TableLayoutPanel16.Size = New Size(15, 7)
        TableLayoutPanel16.TabIndex = 11
        ' 
        ' btnInfoSubscriber
        ' 
        btnInfoSubscriber.Dock = DockStyle.Fill
        btnInfoSubscriber.FlatStyle = FlatStyle.Flat
        btnInfoSubscriber.Location = New Point(261, 153)
        btnInfoSubscriber.Name = "btnInfoSubscriber"
        btnInfoSubscriber.Size = New Size(42, 30)
        btnInfoSubscriber.TabIndex = 12
        btnInfoSubscriber.Text = "i"
        btnInfoSubscriber.UseVisualStyleBackColor = True
        ' 
        ' TabControl1
        ' 
        TabControl1.Controls.Add(Basic)
        TabControl1.Controls.Add(CATIF)
        TabControl1.Controls.Add(tabQAC)
        TabControl1.Controls.Add(XParty)
        TabControl1.Controls.Add(DXCLUSTER)
        TabControl1.Controls.Add(DXAlert)
        TabControl1.Controls.Add(About)
        TabControl1.Dock = DockStyle.Fill
        TabControl1.Font = New Font("Segoe UI Semilight", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        TabControl1.Location = New Point(0, 0)
        TabControl1.Name = "TabControl1"
        TabControl1.SelectedIndex = 0
        TabControl1.Size = New Size(575, 534)
        TabControl1.TabIndex = 1
        ' 
        ' Basic
        ' 
        Basic.Controls.Add(TableLayoutPanel19)
        Basic.Location = New Point(4, 26)
        Basic.Name = "Basic"
        Basic.Padding = New Padding(3)
        Basic.Size = New Size(567, 504)
        Basic.TabIndex = 0
        Basic.Text = "Basic"
        Basic.UseVisualStyleBackColor = True
        ' 
        ' TableLayoutPanel19
        ' 
        TableLayoutPanel19.ColumnCount = 2
        TableLayoutPanel19.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 39.07563F))
        TableLayoutPanel19.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 60.92437F))
        TableLayoutPanel19.Controls.Add(cbShowNavBar, 1, 11)
        TableLayoutPanel19.Controls.Add(LBLMenueBar, 0, 11)
        TableLayoutPanel19.Controls.Add(tbMyGrid, 1, 2)
        TableLayoutPanel19.Controls.Add(tbMyCall, 1, 0)
        TableLayoutPanel19.Controls.Add(tbMyQTH, 1, 1)
        TableLayoutPanel19.Controls.Add(Label4, 0, 0)
        TableLayoutPanel19.Controls.Add(Label5, 0, 1)
        TableLayoutPanel19.Controls.Add(Label12, 0, 9)
        TableLayoutPanel19.Controls.Add(cbSplash, 1, 9)
        TableLayoutPanel19.Controls.Add(Label11, 0, 8)
        TableLayoutPanel19.Controls.Add(cbIgnoreNewOM, 1, 8)
        TableLayoutPanel19.Controls.Add(cbSpeechOutput, 1, 7)
        TableLayoutPanel19.Controls.Add(Label10, 0, 7)
        TableLayoutPanel19.Controls.Add(tbarVolume, 1, 6)
        TableLayoutPanel19.Controls.Add(lbVolume, 0, 6)
        TableLayoutPanel19.Controls.Add(lbSpeedRate, 0, 5)
        TableLayoutPanel19.Controls.Add(Label7, 0, 4)
        TableLayoutPanel19.Controls.Add(listVoices, 1, 4)
        TableLayoutPanel19.Controls.Add(tbarSpeedRate, 1, 5)
        TableLayoutPanel19.Controls.Add(Label6, 0, 3)
        TableLayoutPanel19.Controls.Add(tbOperatorname, 1, 3)
        TableLayoutPanel19.Controls.Add(Label8, 0, 2)
        TableLayoutPanel19.Controls.Add(Label9, 0, 10)
        TableLayoutPanel19.Controls.Add(cbAutostart, 1, 10)
        TableLayoutPanel19.Controls.Add(lbCulture, 0, 13)
        TableLayoutPanel19.Controls.Add(Label13, 0, 12)
        TableLayoutPanel19.Controls.Add(tbPushTarget, 1, 12)
        TableLayoutPanel19.Dock = DockStyle.Fill
        TableLayoutPanel19.Font = New Font("Segoe UI Semibold", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        TableLayoutPanel19.Location = New Point(3, 3)
        TableLayoutPanel19.Name = "TableLayoutPanel19"
        TableLayoutPanel19.RowCount = 14
        TableLayoutPanel19.RowStyles.Add(New RowStyle(SizeType.Percent, 6.568302F))
        TableLayoutPanel19.RowStyles.Add(New RowStyle(SizeType.Percent, 6.568302F))
        TableLayoutPanel19.RowStyles.Add(New RowStyle(SizeType.Percent, 6.568302F))
        TableLayoutPanel19.RowStyles.Add(New RowStyle(SizeType.Percent, 6.568302F))
        TableLayoutPanel19.RowStyles.Add(New RowStyle(SizeType.Percent, 27.748676F))
        TableLayoutPanel19.RowStyles.Add(New RowStyle(SizeType.Percent, 6.568302F))
        TableLayoutPanel19.RowStyles.Add(New RowStyle(SizeType.Percent, 6.568302F))
        TableLayoutPanel19.RowStyles.Add(New RowStyle(SizeType.Percent, 6.568302F))
        TableLayoutPanel19.RowStyles.Add(New RowStyle(SizeType.Percent, 6.568302F))
        TableLayoutPanel19.RowStyles.Add(New RowStyle(SizeType.Percent, 6.568302F))
        TableLayoutPanel19.RowStyles.Add(New RowStyle(SizeType.Percent, 6.568302F))
        TableLayoutPanel19.RowStyles.Add(New RowStyle(SizeType.Percent, 6.568302F))
        TableLayoutPanel19.RowStyles.Add(New RowStyle(SizeType.Absolute, 20F))
        TableLayoutPanel19.RowStyles.Add(New RowStyle(SizeType.Absolute, 20F))
        TableLayoutPanel19.Size = New Size(561, 498)
        TableLayoutPanel19.TabIndex = 1
        ' 
        ' cbShowNavBar
        ' 
        cbShowNavBar.AutoSize = True
        cbShowNavBar.Dock = DockStyle.Fill
        cbShowNavBar.Location = New Point(222, 430)
        cbShowNavBar.Name = "cbShowNavBar"
        cbShowNavBar.Size = New Size(336, 24)
        cbShowNavBar.TabIndex = 30
        cbShowNavBar.UseVisualStyleBackColor = True
        ' 
        ' LBLMenueBar
        ' 
        LBLMenueBar.AutoSize = True
        LBLMenueBar.Dock = DockStyle.Fill
        LBLMenueBar.Location = New Point(3, 427)
        LBLMenueBar.Name = "LBLMenueBar"
        LBLMenueBar.Size = New Size(213, 30)
        LBLMenueBar.TabIndex = 29
        LBLMenueBar.Text = "Show Menue Bar"
        LBLMenueBar.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' tbMyGrid
        ' 
        tbMyGrid.BackColor = SystemColors.ControlLightLight
        tbMyGrid.BorderStyle = BorderStyle.FixedSingle
        tbMyGrid.Dock = DockStyle.Fill
        tbMyGrid.Location = New Point(220, 61)
        tbMyGrid.Margin = New Padding(1)
        tbMyGrid.Multiline = True
        tbMyGrid.Name = "tbMyGrid"
        tbMyGrid.Size = New Size(340, 28)
        tbMyGrid.TabIndex = 26
        tbMyGrid.TextAlign = HorizontalAlignment.Center
        ' 
        ' tbMyCall
        ' 
        tbMyCall.BackColor = SystemColors.ControlLightLight
        tbMyCall.BorderStyle = BorderStyle.FixedSingle
        tbMyCall.CharacterCasing = CharacterCasing.Upper
        tbMyCall.Dock = DockStyle.Fill
        tbMyCall.Location = New Point(220, 1)
        tbMyCall.Margin = New Padding(1)
        tbMyCall.Multiline = True
        tbMyCall.Name = "tbMyCall"
        tbMyCall.Size = New Size(340, 28)
        tbMyCall.TabIndex = 10
        tbMyCall.TextAlign = HorizontalAlignment.Center
        ' 
        ' tbMyQTH
        ' 
        tbMyQTH.BackColor = SystemColors.ControlLightLight
        tbMyQTH.BorderStyle = BorderStyle.FixedSingle
        tbMyQTH.Dock = DockStyle.Fill
        tbMyQTH.Location = New Point(220, 31)
        tbMyQTH.Margin = New Padding(1)
        tbMyQTH.Multiline = True
        tbMyQTH.Name = "tbMyQTH"
        tbMyQTH.Size = New Size(340, 28)
        tbMyQTH.TabIndex = 11
        tbMyQTH.TextAlign = HorizontalAlignment.Center
        ' 
        ' Label4
        ' 
        Label4.AutoSize = True
        Label4.Dock = DockStyle.Fill
        Label4.Font = New Font("Segoe UI", 9.75F)
        Label4.Location = New Point(3, 0)
        Label4.Name = "Label4"
        Label4.Size = New Size(213, 30)
        Label4.TabIndex = 0
        Label4.Text = "My Callsign"
        Label4.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' Label5
        ' 
        Label5.AutoSize = True
        Label5.Dock = DockStyle.Fill
        Label5.Font = New Font("Segoe UI", 9.75F)
        Label5.Location = New Point(3, 30)
        Label5.Name = "Label5"
        Label5.Size = New Size(213, 30)
        Label5.TabIndex = 1
        Label5.Text = "My QTH"
        Label5.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' Label12
        ' 
        Label12.AutoSize = True
        Label12.Dock = DockStyle.Fill
        Label12.Font = New Font("Segoe UI", 9.75F)
        Label12.Location = New Point(3, 367)
        Label12.Name = "Label12"
        Label12.Size = New Size(213, 30)
        Label12.TabIndex = 8
        Label12.Text = "Hide SplashScreen"
        Label12.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' cbSplash
        ' 
        cbSplash.AutoSize = True
        cbSplash.Dock = DockStyle.Fill
        cbSplash.Location = New Point(222, 370)
        cbSplash.Name = "cbSplash"
        cbSplash.Size = New Size(336, 24)
        cbSplash.TabIndex = 20
        cbSplash.UseVisualStyleBackColor = True
        ' 
        ' Label11
        ' 
        Label11.AutoSize = True
        Label11.Dock = DockStyle.Fill
        Label11.Font = New Font("Segoe UI", 9.75F)
        Label11.Location = New Point(3, 337)
        Label11.Name = "Label11"
        Label11.Size = New Size(213, 30)
        Label11.TabIndex = 7
        Label11.Text = "Ignore ""New QSO with..."""
        Label11.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' cbIgnoreNewOM
        ' 
        cbIgnoreNewOM.AutoSize = True
        cbIgnoreNewOM.Dock = DockStyle.Fill
        cbIgnoreNewOM.Location = New Point(222, 340)
        cbIgnoreNewOM.Name = "cbIgnoreNewOM"
        cbIgnoreNewOM.Size = New Size(336, 24)
        cbIgnoreNewOM.TabIndex = 19
        cbIgnoreNewOM.UseVisualStyleBackColor = True
        ' 
        ' cbSpeechOutput
        ' 
        cbSpeechOutput.AutoSize = True
        cbSpeechOutput.Dock = DockStyle.Fill
        cbSpeechOutput.Location = New Point(222, 310)
        cbSpeechOutput.Name = "cbSpeechOutput"
        cbSpeechOutput.Size = New Size(336, 24)
        cbSpeechOutput.TabIndex = 18
        cbSpeechOutput.UseVisualStyleBackColor = True
        ' 
        ' Label10
        ' 
        Label10.AutoSize = True
        Label10.Dock = DockStyle.Fill
        Label10.Font = New Font("Segoe UI", 9.75F)
        Label10.Location = New Point(3, 307)
        Label10.Name = "Label10"
        Label10.Size = New Size(213, 30)
        Label10.TabIndex = 6
        Label10.Text = "Voice output Active"
        Label10.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' tbarVolume
        ' 
        tbarVolume.BackColor = SystemColors.ControlLightLight
        tbarVolume.Dock = DockStyle.Fill
        tbarVolume.Location = New Point(222, 280)
        tbarVolume.Name = "tbarVolume"
        tbarVolume.Size = New Size(336, 24)
        tbarVolume.TabIndex = 16
        ' 
        ' lbVolume
        ' 
        lbVolume.AutoSize = True
        lbVolume.Dock = DockStyle.Fill
        lbVolume.Location = New Point(3, 277)
        lbVolume.Name = "lbVolume"
        lbVolume.Size = New Size(213, 30)
        lbVolume.TabIndex = 17
        lbVolume.Text = "Volume"
        lbVolume.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' lbSpeedRate
        ' 
        lbSpeedRate.AutoSize = True
        lbSpeedRate.Dock = DockStyle.Fill
        lbSpeedRate.Location = New Point(3, 247)
        lbSpeedRate.Name = "lbSpeedRate"
        lbSpeedRate.Size = New Size(213, 30)
        lbSpeedRate.TabIndex = 15
        lbSpeedRate.Text = "Speed Rate"
        lbSpeedRate.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' Label7
        ' 
        Label7.AutoSize = True
        Label7.Dock = DockStyle.Fill
        Label7.Font = New Font("Segoe UI", 9.75F)
        Label7.Location = New Point(3, 120)
        Label7.Name = "Label7"
        Label7.Size = New Size(213, 127)
        Label7.TabIndex = 3
        Label7.Text = "Voice"
        Label7.TextAlign = ContentAlignment.TopRight
        ' 
        ' listVoices
        ' 
        listVoices.Dock = DockStyle.Fill
        listVoices.FormattingEnabled = True
        listVoices.ItemHeight = 17
        listVoices.Location = New Point(222, 123)
        listVoices.Name = "listVoices"
        listVoices.Size = New Size(336, 121)
        listVoices.TabIndex = 13
        ' 
        ' tbarSpeedRate
        ' 
        tbarSpeedRate.BackColor = SystemColors.ControlLightLight
        tbarSpeedRate.Dock = DockStyle.Fill
        tbarSpeedRate.Location = New Point(222, 250)
        tbarSpeedRate.Name = "tbarSpeedRate"
        tbarSpeedRate.Size = New Size(336, 24)
        tbarSpeedRate.TabIndex = 14
        tbarSpeedRate.TickStyle = TickStyle.TopLeft
        ' 
        ' Label6
        ' 
        Label6.AutoSize = True
        Label6.Dock = DockStyle.Fill
        Label6.Font = New Font("Segoe UI", 9.75F)
        Label6.Location = New Point(3, 90)
        Label6.Name = "Label6"
        Label6.Size = New Size(213, 30)
        Label6.TabIndex = 2
        Label6.Text = "Operator Name"
        Label6.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' tbOperatorname
        ' 
        tbOperatorname.Dock = DockStyle.Fill
        tbOperatorname.Location = New Point(222, 93)
        tbOperatorname.Name = "tbOperatorname"
        tbOperatorname.Size = New Size(336, 25)
        tbOperatorname.TabIndex = 12
        tbOperatorname.Text = "OM Name"
        ' 
        ' Label8
        ' 
        Label8.AutoSize = True
        Label8.Dock = DockStyle.Fill
        Label8.Location = New Point(3, 60)
        Label8.Name = "Label8"
        Label8.Size = New Size(213, 30)
        Label8.TabIndex = 25
        Label8.Text = "Maidenhead-Locator/GRID"
        Label8.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' Label9
        ' 
        Label9.AutoSize = True
        Label9.Dock = DockStyle.Fill
        Label9.Location = New Point(3, 397)
        Label9.Name = "Label9"
        Label9.Size = New Size(213, 30)
        Label9.TabIndex = 27
        Label9.Text = "Autostart"
        Label9.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' cbAutostart
        ' 
        cbAutostart.AutoSize = True
        cbAutostart.Dock = DockStyle.Fill
        cbAutostart.Location = New Point(222, 400)
        cbAutostart.Name = "cbAutostart"
        cbAutostart.Size = New Size(336, 24)
        cbAutostart.TabIndex = 28
        cbAutostart.UseVisualStyleBackColor = True
        ' 
        ' lbCulture
        ' 
        lbCulture.AutoSize = True
        lbCulture.Dock = DockStyle.Fill
        lbCulture.Location = New Point(3, 477)
        lbCulture.Name = "lbCulture"
        lbCulture.Size = New Size(213, 21)
        lbCulture.TabIndex = 24
        lbCulture.Text = "GERMNAY"
        lbCulture.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' Label13
        ' 
        Label13.AutoSize = True
        Label13.Dock = DockStyle.Fill
        Label13.Font = New Font("Segoe UI", 9.75F)
        Label13.Location = New Point(3, 457)
        Label13.Name = "Label13"
        Label13.Size = New Size(213, 20)
        Label13.TabIndex = 9
        Label13.Text = "Push Block"
        Label13.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' tbPushTarget
        ' 
        tbPushTarget.Dock = DockStyle.Fill
        tbPushTarget.Location = New Point(222, 460)
        tbPushTarget.Name = "tbPushTarget"
        tbPushTarget.Size = New Size(336, 25)
        tbPushTarget.TabIndex = 21
        ' 
        ' CATIF
        ' 
        CATIF.Controls.Add(TableLayoutPanel21)
        CATIF.Location = New Point(4, 26)
        CATIF.Name = "CATIF"
        CATIF.Padding = New Padding(3)
        CATIF.Size = New Size(567, 504)
        CATIF.TabIndex = 1
        CATIF.Text = "CAT"
        CATIF.UseVisualStyleBackColor = True
        ' 
        ' TableLayoutPanel21
        ' 
        TableLayoutPanel21.ColumnCount = 1
        TableLayoutPanel21.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 73.5F))
        TableLayoutPanel21.Controls.Add(grpCatSettings, 0, 0)
        TableLayoutPanel21.Dock = DockStyle.Fill
        TableLayoutPanel21.Location = New Point(3, 3)
        TableLayoutPanel21.Name = "TableLayoutPanel21"
        TableLayoutPanel21.RowCount = 1
        TableLayoutPanel21.RowStyles.Add(New RowStyle(SizeType.Percent, 70.68965F))
        TableLayoutPanel21.Size = New Size(561, 498)
        TableLayoutPanel21.TabIndex = 0
        ' 
        ' grpCatSettings
        ' 
        grpCatSettings.Controls.Add(TableLayoutPanel9)
        grpCatSettings.Dock = DockStyle.Fill
        grpCatSettings.Location = New Point(3, 3)
        grpCatSettings.Name = "grpCatSettings"
        grpCatSettings.Size = New Size(555, 492)
        grpCatSettings.TabIndex = 8
        grpCatSettings.TabStop = False
        grpCatSettings.Text = "CAT-Interface"
        ' 
        ' TableLayoutPanel9
        ' 
        TableLayoutPanel9.ColumnCount = 1
        TableLayoutPanel9.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        TableLayoutPanel9.Controls.Add(TableLayoutPanel6, 0, 1)
        TableLayoutPanel9.Controls.Add(grpRadio, 0, 0)
        TableLayoutPanel9.Dock = DockStyle.Fill
        TableLayoutPanel9.Location = New Point(3, 21)
        TableLayoutPanel9.Name = "TableLayoutPanel9"
        TableLayoutPanel9.RowCount = 2
        TableLayoutPanel9.RowStyles.Add(New RowStyle(SizeType.Percent, 22.5F))
        TableLayoutPanel9.RowStyles.Add(New RowStyle(SizeType.Percent, 77.5F))
        TableLayoutPanel9.Size = New Size(549, 468)
        TableLayoutPanel9.TabIndex = 1
        ' 
        ' TableLayoutPanel6
        ' 
        TableLayoutPanel6.ColumnCount = 2
        TableLayoutPanel6.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 57.74648F))
        TableLayoutPanel6.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 42.25352F))
        TableLayoutPanel6.Controls.Add(btnTestCat, 1, 8)
        TableLayoutPanel6.Controls.Add(btnRefreshComPorts, 1, 9)
        TableLayoutPanel6.Controls.Add(chkCatEnabled, 0, 0)
        TableLayoutPanel6.Controls.Add(lblCatConnectionType, 0, 1)
        TableLayoutPanel6.Controls.Add(cmbCatConnectionType, 1, 1)
        TableLayoutPanel6.Controls.Add(lblRigModel, 0, 2)
        TableLayoutPanel6.Controls.Add(cmbRigModel, 1, 2)
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
    End Sub

End Class
