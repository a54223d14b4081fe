Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents commSelectTab As System.Windows.Forms.TabControl
    Friend WithEvents serialTab As System.Windows.Forms.TabPage
    Friend WithEvents networkTab As System.Windows.Forms.TabPage
    Friend WithEvents serialTypeCombo As System.Windows.Forms.ComboBox
    Friend WithEvents serialServerGB As System.Windows.Forms.GroupBox
    Friend WithEvents baudCombo As System.Windows.Forms.ComboBox
    Friend WithEvents portCombo As System.Windows.Forms.ComboBox
    Friend WithEvents parityCombo As System.Windows.Forms.ComboBox
    Friend WithEvents serialAddrEntryHeadLab As System.Windows.Forms.Label
    Friend WithEvents serialAddrEntry As System.Windows.Forms.TextBox
    Friend WithEvents serialServerBtn As System.Windows.Forms.Button
    Friend WithEvents guiTimer As System.Windows.Forms.Timer
    Friend WithEvents networkServerGb As System.Windows.Forms.GroupBox
    Friend WithEvents networkServerBtn As System.Windows.Forms.Button
    Friend WithEvents networkAddrEntryHeadLab As System.Windows.Forms.Label
    Friend WithEvents networkAddrEntry As System.Windows.Forms.TextBox
    Friend WithEvents networkTypeCombo As System.Windows.Forms.ComboBox
    Friend WithEvents ipEntryHeadLab As System.Windows.Forms.Label
    Friend WithEvents ipEntry As System.Windows.Forms.TextBox
    Friend WithEvents serialTimer As System.Windows.Forms.Timer
    Friend WithEvents serialDataGb As System.Windows.Forms.GroupBox
    Friend WithEvents serialRegLv As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents serSlaveRregGb As System.Windows.Forms.GroupBox
    Friend WithEvents serSlaveWregGb As System.Windows.Forms.GroupBox
    Friend WithEvents serialSlavePan As System.Windows.Forms.Panel
    Friend WithEvents serSlaveRaddHead As System.Windows.Forms.Label
    Friend WithEvents serSlaveRadd As System.Windows.Forms.TextBox
    Friend WithEvents serSlaveRnumRegHead As System.Windows.Forms.Label
    Friend WithEvents serSlaveRnumReg As System.Windows.Forms.TextBox
    Friend WithEvents serSlaveRregNumHead As System.Windows.Forms.Label
    Friend WithEvents serSlaveRregNum As System.Windows.Forms.TextBox
    Friend WithEvents serSlaveWnumRegHead As System.Windows.Forms.Label
    Friend WithEvents serSlaveWadd As System.Windows.Forms.TextBox
    Friend WithEvents serSlaveWnumReg As System.Windows.Forms.TextBox
    Friend WithEvents serSlaveWaddHead As System.Windows.Forms.Label
    Friend WithEvents serSlaveWregNumHead As System.Windows.Forms.Label
    Friend WithEvents serSlaveWregNum As System.Windows.Forms.TextBox
    Friend WithEvents serSlaveWdataLv As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents serialDataDecEntry As System.Windows.Forms.TextBox
    Friend WithEvents serialDataBinEntry As System.Windows.Forms.TextBox
    Friend WithEvents serialMasterPan As System.Windows.Forms.Panel
    Friend WithEvents serMasterWregGb As System.Windows.Forms.GroupBox
    Friend WithEvents serMasterWvalueHead As System.Windows.Forms.Label
    Friend WithEvents serMasterWvalue As System.Windows.Forms.TextBox
    Friend WithEvents serMasterWregNumHead As System.Windows.Forms.Label
    Friend WithEvents serMasterWregNum As System.Windows.Forms.TextBox
    Friend WithEvents serMasterWaddHead As System.Windows.Forms.Label
    Friend WithEvents serMasterWadd As System.Windows.Forms.TextBox
    Friend WithEvents serMasterRregGb As System.Windows.Forms.GroupBox
    Friend WithEvents serMasterRnumRegHead As System.Windows.Forms.Label
    Friend WithEvents serMasterRadd As System.Windows.Forms.TextBox
    Friend WithEvents serMasterRnumReg As System.Windows.Forms.TextBox
    Friend WithEvents serMasterRaddHead As System.Windows.Forms.Label
    Friend WithEvents serMasterRregNumHead As System.Windows.Forms.Label
    Friend WithEvents serMasterRregNum As System.Windows.Forms.TextBox
    Friend WithEvents serAutoReadBtn As System.Windows.Forms.Button
    Friend WithEvents serSingleReadBtn As System.Windows.Forms.Button
    Friend WithEvents serServerStatusLab As System.Windows.Forms.Label
    Friend WithEvents serServerStatusHeadLab As System.Windows.Forms.Label
    Friend WithEvents serSingleWriteBtn As System.Windows.Forms.Button
    Friend WithEvents netServerStatusLab As System.Windows.Forms.Label
    Friend WithEvents netServerStatusHeadLab As System.Windows.Forms.Label
    Friend WithEvents networkDataGb As System.Windows.Forms.GroupBox
    Friend WithEvents networkDataBinEntry As System.Windows.Forms.TextBox
    Friend WithEvents networkDataDecEntry As System.Windows.Forms.TextBox
    Friend WithEvents networkRegLv As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents networkMasterPan As System.Windows.Forms.Panel
    Friend WithEvents netMasterWregGb As System.Windows.Forms.GroupBox
    Friend WithEvents netSingleWriteBtn As System.Windows.Forms.Button
    Friend WithEvents netMasterWvalueHead As System.Windows.Forms.Label
    Friend WithEvents netMasterWvalue As System.Windows.Forms.TextBox
    Friend WithEvents netMasterWregNumHead As System.Windows.Forms.Label
    Friend WithEvents netMasterWregNum As System.Windows.Forms.TextBox
    Friend WithEvents netMasterWaddHead As System.Windows.Forms.Label
    Friend WithEvents netMasterWadd As System.Windows.Forms.TextBox
    Friend WithEvents netMasterRregGb As System.Windows.Forms.GroupBox
    Friend WithEvents netAutoReadBtn As System.Windows.Forms.Button
    Friend WithEvents netSingleReadBtn As System.Windows.Forms.Button
    Friend WithEvents netMasterRnumRegHead As System.Windows.Forms.Label
    Friend WithEvents netMasterRadd As System.Windows.Forms.TextBox
    Friend WithEvents netMasterRnumReg As System.Windows.Forms.TextBox
    Friend WithEvents netMasterRaddHead As System.Windows.Forms.Label
    Friend WithEvents netMasterRregNumHead As System.Windows.Forms.Label
    Friend WithEvents netMasterRregNum As System.Windows.Forms.TextBox
    Friend WithEvents networkSlavePan As System.Windows.Forms.Panel
    Friend WithEvents netSlaveRregGb As System.Windows.Forms.GroupBox
    Friend WithEvents netSlaveRnumRegHead As System.Windows.Forms.Label
    Friend WithEvents netSlaveRnumReg As System.Windows.Forms.TextBox
    Friend WithEvents netSlaveRregNumHead As System.Windows.Forms.Label
    Friend WithEvents netSlaveRregNum As System.Windows.Forms.TextBox
    Friend WithEvents netSlaveRaddHead As System.Windows.Forms.Label
    Friend WithEvents netSlaveRadd As System.Windows.Forms.TextBox
    Friend WithEvents netSlaveWregGb As System.Windows.Forms.GroupBox
    Friend WithEvents netSlaveWdataLv As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents netSlaveWnumRegHead As System.Windows.Forms.Label
    Friend WithEvents netSlaveWadd As System.Windows.Forms.TextBox
    Friend WithEvents netSlaveWnumReg As System.Windows.Forms.TextBox
    Friend WithEvents netSlaveWaddHead As System.Windows.Forms.Label
    Friend WithEvents netSlaveWregNumHead As System.Windows.Forms.Label
    Friend WithEvents netSlaveWregNum As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.commSelectTab = New System.Windows.Forms.TabControl
        Me.serialTab = New System.Windows.Forms.TabPage
        Me.serialMasterPan = New System.Windows.Forms.Panel
        Me.serMasterWregGb = New System.Windows.Forms.GroupBox
        Me.serSingleWriteBtn = New System.Windows.Forms.Button
        Me.serMasterWvalueHead = New System.Windows.Forms.Label
        Me.serMasterWvalue = New System.Windows.Forms.TextBox
        Me.serMasterWregNumHead = New System.Windows.Forms.Label
        Me.serMasterWregNum = New System.Windows.Forms.TextBox
        Me.serMasterWaddHead = New System.Windows.Forms.Label
        Me.serMasterWadd = New System.Windows.Forms.TextBox
        Me.serMasterRregGb = New System.Windows.Forms.GroupBox
        Me.serAutoReadBtn = New System.Windows.Forms.Button
        Me.serSingleReadBtn = New System.Windows.Forms.Button
        Me.serMasterRnumRegHead = New System.Windows.Forms.Label
        Me.serMasterRadd = New System.Windows.Forms.TextBox
        Me.serMasterRnumReg = New System.Windows.Forms.TextBox
        Me.serMasterRaddHead = New System.Windows.Forms.Label
        Me.serMasterRregNumHead = New System.Windows.Forms.Label
        Me.serMasterRregNum = New System.Windows.Forms.TextBox
        Me.serServerStatusLab = New System.Windows.Forms.Label
        Me.serServerStatusHeadLab = New System.Windows.Forms.Label
        Me.serialDataGb = New System.Windows.Forms.GroupBox
        Me.serialDataBinEntry = New System.Windows.Forms.TextBox
        Me.serialDataDecEntry = New System.Windows.Forms.TextBox
        Me.serialRegLv = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.serialServerGB = New System.Windows.Forms.GroupBox
        Me.sAutoIntervalLab = New System.Windows.Forms.Label
        Me.sAutoIntervalEntry = New System.Windows.Forms.TextBox
        Me.sComLogCB = New System.Windows.Forms.CheckBox
        Me.serialServerBtn = New System.Windows.Forms.Button
        Me.serialAddrEntryHeadLab = New System.Windows.Forms.Label
        Me.serialAddrEntry = New System.Windows.Forms.TextBox
        Me.parityCombo = New System.Windows.Forms.ComboBox
        Me.baudCombo = New System.Windows.Forms.ComboBox
        Me.portCombo = New System.Windows.Forms.ComboBox
        Me.serialTypeCombo = New System.Windows.Forms.ComboBox
        Me.serialSlavePan = New System.Windows.Forms.Panel
        Me.serSlaveRregGb = New System.Windows.Forms.GroupBox
        Me.serSlaveRnumRegHead = New System.Windows.Forms.Label
        Me.serSlaveRnumReg = New System.Windows.Forms.TextBox
        Me.serSlaveRregNumHead = New System.Windows.Forms.Label
        Me.serSlaveRregNum = New System.Windows.Forms.TextBox
        Me.serSlaveRaddHead = New System.Windows.Forms.Label
        Me.serSlaveRadd = New System.Windows.Forms.TextBox
        Me.serSlaveWregGb = New System.Windows.Forms.GroupBox
        Me.serSlaveWdataLv = New System.Windows.Forms.ListView
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.serSlaveWnumRegHead = New System.Windows.Forms.Label
        Me.serSlaveWadd = New System.Windows.Forms.TextBox
        Me.serSlaveWnumReg = New System.Windows.Forms.TextBox
        Me.serSlaveWaddHead = New System.Windows.Forms.Label
        Me.serSlaveWregNumHead = New System.Windows.Forms.Label
        Me.serSlaveWregNum = New System.Windows.Forms.TextBox
        Me.networkTab = New System.Windows.Forms.TabPage
        Me.networkMasterPan = New System.Windows.Forms.Panel
        Me.netMasterWregGb = New System.Windows.Forms.GroupBox
        Me.netSingleWriteBtn = New System.Windows.Forms.Button
        Me.netMasterWvalueHead = New System.Windows.Forms.Label
        Me.netMasterWvalue = New System.Windows.Forms.TextBox
        Me.netMasterWregNumHead = New System.Windows.Forms.Label
        Me.netMasterWregNum = New System.Windows.Forms.TextBox
        Me.netMasterWaddHead = New System.Windows.Forms.Label
        Me.netMasterWadd = New System.Windows.Forms.TextBox
        Me.netMasterRregGb = New System.Windows.Forms.GroupBox
        Me.netAutoReadBtn = New System.Windows.Forms.Button
        Me.netSingleReadBtn = New System.Windows.Forms.Button
        Me.netMasterRnumRegHead = New System.Windows.Forms.Label
        Me.netMasterRadd = New System.Windows.Forms.TextBox
        Me.netMasterRnumReg = New System.Windows.Forms.TextBox
        Me.netMasterRaddHead = New System.Windows.Forms.Label
        Me.netMasterRregNumHead = New System.Windows.Forms.Label
        Me.netMasterRregNum = New System.Windows.Forms.TextBox
        Me.networkDataGb = New System.Windows.Forms.GroupBox
        Me.networkDataBinEntry = New System.Windows.Forms.TextBox
        Me.networkDataDecEntry = New System.Windows.Forms.TextBox
        Me.networkRegLv = New System.Windows.Forms.ListView
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        Me.netServerStatusLab = New System.Windows.Forms.Label
        Me.netServerStatusHeadLab = New System.Windows.Forms.Label
        Me.networkServerGb = New System.Windows.Forms.GroupBox
        Me.nComLogCB = New System.Windows.Forms.CheckBox
        Me.ipEntry = New System.Windows.Forms.TextBox
        Me.ipEntryHeadLab = New System.Windows.Forms.Label
        Me.networkServerBtn = New System.Windows.Forms.Button
        Me.networkAddrEntryHeadLab = New System.Windows.Forms.Label
        Me.networkAddrEntry = New System.Windows.Forms.TextBox
        Me.networkTypeCombo = New System.Windows.Forms.ComboBox
        Me.networkSlavePan = New System.Windows.Forms.Panel
        Me.netSlaveRregGb = New System.Windows.Forms.GroupBox
        Me.netSlaveRnumRegHead = New System.Windows.Forms.Label
        Me.netSlaveRnumReg = New System.Windows.Forms.TextBox
        Me.netSlaveRregNumHead = New System.Windows.Forms.Label
        Me.netSlaveRregNum = New System.Windows.Forms.TextBox
        Me.netSlaveRaddHead = New System.Windows.Forms.Label
        Me.netSlaveRadd = New System.Windows.Forms.TextBox
        Me.netSlaveWregGb = New System.Windows.Forms.GroupBox
        Me.netSlaveWdataLv = New System.Windows.Forms.ListView
        Me.ColumnHeader9 = New System.Windows.Forms.ColumnHeader
        Me.netSlaveWnumRegHead = New System.Windows.Forms.Label
        Me.netSlaveWadd = New System.Windows.Forms.TextBox
        Me.netSlaveWnumReg = New System.Windows.Forms.TextBox
        Me.netSlaveWaddHead = New System.Windows.Forms.Label
        Me.netSlaveWregNumHead = New System.Windows.Forms.Label
        Me.netSlaveWregNum = New System.Windows.Forms.TextBox
        Me.guiTimer = New System.Windows.Forms.Timer(Me.components)
        Me.serialTimer = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader
        Me.Label4 = New System.Windows.Forms.Label
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.nAutoIntervalLab = New System.Windows.Forms.Label
        Me.nAutoIntervalEntry = New System.Windows.Forms.TextBox
        Me.commSelectTab.SuspendLayout()
        Me.serialTab.SuspendLayout()
        Me.serialMasterPan.SuspendLayout()
        Me.serMasterWregGb.SuspendLayout()
        Me.serMasterRregGb.SuspendLayout()
        Me.serialDataGb.SuspendLayout()
        Me.serialServerGB.SuspendLayout()
        Me.serialSlavePan.SuspendLayout()
        Me.serSlaveRregGb.SuspendLayout()
        Me.serSlaveWregGb.SuspendLayout()
        Me.networkTab.SuspendLayout()
        Me.networkMasterPan.SuspendLayout()
        Me.netMasterWregGb.SuspendLayout()
        Me.netMasterRregGb.SuspendLayout()
        Me.networkDataGb.SuspendLayout()
        Me.networkServerGb.SuspendLayout()
        Me.networkSlavePan.SuspendLayout()
        Me.netSlaveRregGb.SuspendLayout()
        Me.netSlaveWregGb.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'commSelectTab
        '
        Me.commSelectTab.Controls.Add(Me.serialTab)
        Me.commSelectTab.Controls.Add(Me.networkTab)
        Me.commSelectTab.Location = New System.Drawing.Point(12, 12)
        Me.commSelectTab.Name = "commSelectTab"
        Me.commSelectTab.SelectedIndex = 0
        Me.commSelectTab.Size = New System.Drawing.Size(770, 447)
        Me.commSelectTab.TabIndex = 0
        Me.commSelectTab.TabStop = False
        '
        'serialTab
        '
        Me.serialTab.Controls.Add(Me.serialMasterPan)
        Me.serialTab.Controls.Add(Me.serServerStatusLab)
        Me.serialTab.Controls.Add(Me.serServerStatusHeadLab)
        Me.serialTab.Controls.Add(Me.serialDataGb)
        Me.serialTab.Controls.Add(Me.serialServerGB)
        Me.serialTab.Controls.Add(Me.serialSlavePan)
        Me.serialTab.Location = New System.Drawing.Point(4, 25)
        Me.serialTab.Name = "serialTab"
        Me.serialTab.Padding = New System.Windows.Forms.Padding(3)
        Me.serialTab.Size = New System.Drawing.Size(762, 418)
        Me.serialTab.TabIndex = 0
        Me.serialTab.Text = "Serial"
        Me.serialTab.UseVisualStyleBackColor = True
        '
        'serialMasterPan
        '
        Me.serialMasterPan.Controls.Add(Me.serMasterWregGb)
        Me.serialMasterPan.Controls.Add(Me.serMasterRregGb)
        Me.serialMasterPan.Location = New System.Drawing.Point(162, 6)
        Me.serialMasterPan.Name = "serialMasterPan"
        Me.serialMasterPan.Size = New System.Drawing.Size(250, 386)
        Me.serialMasterPan.TabIndex = 8
        Me.serialMasterPan.Visible = False
        '
        'serMasterWregGb
        '
        Me.serMasterWregGb.Controls.Add(Me.serSingleWriteBtn)
        Me.serMasterWregGb.Controls.Add(Me.serMasterWvalueHead)
        Me.serMasterWregGb.Controls.Add(Me.serMasterWvalue)
        Me.serMasterWregGb.Controls.Add(Me.serMasterWregNumHead)
        Me.serMasterWregGb.Controls.Add(Me.serMasterWregNum)
        Me.serMasterWregGb.Controls.Add(Me.serMasterWaddHead)
        Me.serMasterWregGb.Controls.Add(Me.serMasterWadd)
        Me.serMasterWregGb.Location = New System.Drawing.Point(9, 207)
        Me.serMasterWregGb.Name = "serMasterWregGb"
        Me.serMasterWregGb.Size = New System.Drawing.Size(230, 168)
        Me.serMasterWregGb.TabIndex = 6
        Me.serMasterWregGb.TabStop = False
        Me.serMasterWregGb.Text = "Write Register Command"
        '
        'serSingleWriteBtn
        '
        Me.serSingleWriteBtn.Location = New System.Drawing.Point(16, 124)
        Me.serSingleWriteBtn.Name = "serSingleWriteBtn"
        Me.serSingleWriteBtn.Size = New System.Drawing.Size(198, 32)
        Me.serSingleWriteBtn.TabIndex = 19
        Me.serSingleWriteBtn.TabStop = False
        Me.serSingleWriteBtn.Text = "Single Write (on click)"
        Me.serSingleWriteBtn.UseVisualStyleBackColor = True
        '
        'serMasterWvalueHead
        '
        Me.serMasterWvalueHead.Location = New System.Drawing.Point(13, 92)
        Me.serMasterWvalueHead.Name = "serMasterWvalueHead"
        Me.serMasterWvalueHead.Size = New System.Drawing.Size(96, 18)
        Me.serMasterWvalueHead.TabIndex = 9
        Me.serMasterWvalueHead.Text = "Register Value"
        '
        'serMasterWvalue
        '
        Me.serMasterWvalue.Location = New System.Drawing.Point(144, 89)
        Me.serMasterWvalue.Name = "serMasterWvalue"
        Me.serMasterWvalue.Size = New System.Drawing.Size(70, 23)
        Me.serMasterWvalue.TabIndex = 10
        Me.serMasterWvalue.TabStop = False
        Me.serMasterWvalue.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'serMasterWregNumHead
        '
        Me.serMasterWregNumHead.Location = New System.Drawing.Point(13, 63)
        Me.serMasterWregNumHead.Name = "serMasterWregNumHead"
        Me.serMasterWregNumHead.Size = New System.Drawing.Size(96, 18)
        Me.serMasterWregNumHead.TabIndex = 7
        Me.serMasterWregNumHead.Text = "Register #"
        '
        'serMasterWregNum
        '
        Me.serMasterWregNum.Location = New System.Drawing.Point(144, 60)
        Me.serMasterWregNum.Name = "serMasterWregNum"
        Me.serMasterWregNum.Size = New System.Drawing.Size(70, 23)
        Me.serMasterWregNum.TabIndex = 8
        Me.serMasterWregNum.TabStop = False
        Me.serMasterWregNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'serMasterWaddHead
        '
        Me.serMasterWaddHead.Location = New System.Drawing.Point(13, 34)
        Me.serMasterWaddHead.Name = "serMasterWaddHead"
        Me.serMasterWaddHead.Size = New System.Drawing.Size(96, 18)
        Me.serMasterWaddHead.TabIndex = 5
        Me.serMasterWaddHead.Text = "Address"
        '
        'serMasterWadd
        '
        Me.serMasterWadd.Enabled = False
        Me.serMasterWadd.Location = New System.Drawing.Point(144, 31)
        Me.serMasterWadd.Name = "serMasterWadd"
        Me.serMasterWadd.Size = New System.Drawing.Size(70, 23)
        Me.serMasterWadd.TabIndex = 6
        Me.serMasterWadd.TabStop = False
        Me.serMasterWadd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'serMasterRregGb
        '
        Me.serMasterRregGb.Controls.Add(Me.serAutoReadBtn)
        Me.serMasterRregGb.Controls.Add(Me.serSingleReadBtn)
        Me.serMasterRregGb.Controls.Add(Me.serMasterRnumRegHead)
        Me.serMasterRregGb.Controls.Add(Me.serMasterRadd)
        Me.serMasterRregGb.Controls.Add(Me.serMasterRnumReg)
        Me.serMasterRregGb.Controls.Add(Me.serMasterRaddHead)
        Me.serMasterRregGb.Controls.Add(Me.serMasterRregNumHead)
        Me.serMasterRregGb.Controls.Add(Me.serMasterRregNum)
        Me.serMasterRregGb.Location = New System.Drawing.Point(9, 10)
        Me.serMasterRregGb.Name = "serMasterRregGb"
        Me.serMasterRregGb.Size = New System.Drawing.Size(230, 181)
        Me.serMasterRregGb.TabIndex = 5
        Me.serMasterRregGb.TabStop = False
        Me.serMasterRregGb.Text = "Read Registers Command"
        '
        'serAutoReadBtn
        '
        Me.serAutoReadBtn.BackColor = System.Drawing.Color.SteelBlue
        Me.serAutoReadBtn.ForeColor = System.Drawing.Color.White
        Me.serAutoReadBtn.Location = New System.Drawing.Point(121, 124)
        Me.serAutoReadBtn.Name = "serAutoReadBtn"
        Me.serAutoReadBtn.Size = New System.Drawing.Size(93, 45)
        Me.serAutoReadBtn.TabIndex = 18
        Me.serAutoReadBtn.TabStop = False
        Me.serAutoReadBtn.Text = "Start Auto Read"
        Me.serAutoReadBtn.UseVisualStyleBackColor = False
        '
        'serSingleReadBtn
        '
        Me.serSingleReadBtn.Location = New System.Drawing.Point(16, 124)
        Me.serSingleReadBtn.Name = "serSingleReadBtn"
        Me.serSingleReadBtn.Size = New System.Drawing.Size(93, 45)
        Me.serSingleReadBtn.TabIndex = 17
        Me.serSingleReadBtn.TabStop = False
        Me.serSingleReadBtn.Text = "Single Read (on click)"
        Me.serSingleReadBtn.UseVisualStyleBackColor = True
        '
        'serMasterRnumRegHead
        '
        Me.serMasterRnumRegHead.Location = New System.Drawing.Point(13, 92)
        Me.serMasterRnumRegHead.Name = "serMasterRnumRegHead"
        Me.serMasterRnumRegHead.Size = New System.Drawing.Size(96, 18)
        Me.serMasterRnumRegHead.TabIndex = 15
        Me.serMasterRnumRegHead.Text = "# of Registers"
        '
        'serMasterRadd
        '
        Me.serMasterRadd.Enabled = False
        Me.serMasterRadd.Location = New System.Drawing.Point(144, 31)
        Me.serMasterRadd.Name = "serMasterRadd"
        Me.serMasterRadd.Size = New System.Drawing.Size(70, 23)
        Me.serMasterRadd.TabIndex = 12
        Me.serMasterRadd.TabStop = False
        Me.serMasterRadd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'serMasterRnumReg
        '
        Me.serMasterRnumReg.Location = New System.Drawing.Point(144, 89)
        Me.serMasterRnumReg.Name = "serMasterRnumReg"
        Me.serMasterRnumReg.Size = New System.Drawing.Size(70, 23)
        Me.serMasterRnumReg.TabIndex = 16
        Me.serMasterRnumReg.TabStop = False
        Me.serMasterRnumReg.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'serMasterRaddHead
        '
        Me.serMasterRaddHead.Location = New System.Drawing.Point(13, 34)
        Me.serMasterRaddHead.Name = "serMasterRaddHead"
        Me.serMasterRaddHead.Size = New System.Drawing.Size(96, 18)
        Me.serMasterRaddHead.TabIndex = 11
        Me.serMasterRaddHead.Text = "Address"
        '
        'serMasterRregNumHead
        '
        Me.serMasterRregNumHead.Location = New System.Drawing.Point(13, 63)
        Me.serMasterRregNumHead.Name = "serMasterRregNumHead"
        Me.serMasterRregNumHead.Size = New System.Drawing.Size(96, 18)
        Me.serMasterRregNumHead.TabIndex = 13
        Me.serMasterRregNumHead.Text = "Start Register"
        '
        'serMasterRregNum
        '
        Me.serMasterRregNum.Location = New System.Drawing.Point(144, 60)
        Me.serMasterRregNum.Name = "serMasterRregNum"
        Me.serMasterRregNum.Size = New System.Drawing.Size(70, 23)
        Me.serMasterRregNum.TabIndex = 14
        Me.serMasterRregNum.TabStop = False
        Me.serMasterRregNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'serServerStatusLab
        '
        Me.serServerStatusLab.Location = New System.Drawing.Point(109, 393)
        Me.serServerStatusLab.Name = "serServerStatusLab"
        Me.serServerStatusLab.Size = New System.Drawing.Size(634, 23)
        Me.serServerStatusLab.TabIndex = 10
        Me.serServerStatusLab.Text = "Offline"
        '
        'serServerStatusHeadLab
        '
        Me.serServerStatusHeadLab.Location = New System.Drawing.Point(13, 393)
        Me.serServerStatusHeadLab.Name = "serServerStatusHeadLab"
        Me.serServerStatusHeadLab.Size = New System.Drawing.Size(96, 23)
        Me.serServerStatusHeadLab.TabIndex = 9
        Me.serServerStatusHeadLab.Text = "Server Status:"
        '
        'serialDataGb
        '
        Me.serialDataGb.Controls.Add(Me.serialDataBinEntry)
        Me.serialDataGb.Controls.Add(Me.serialDataDecEntry)
        Me.serialDataGb.Controls.Add(Me.serialRegLv)
        Me.serialDataGb.Location = New System.Drawing.Point(418, 16)
        Me.serialDataGb.Name = "serialDataGb"
        Me.serialDataGb.Size = New System.Drawing.Size(325, 365)
        Me.serialDataGb.TabIndex = 3
        Me.serialDataGb.TabStop = False
        Me.serialDataGb.Text = "Data Registers"
        '
        'serialDataBinEntry
        '
        Me.serialDataBinEntry.Location = New System.Drawing.Point(302, 34)
        Me.serialDataBinEntry.Name = "serialDataBinEntry"
        Me.serialDataBinEntry.Size = New System.Drawing.Size(19, 23)
        Me.serialDataBinEntry.TabIndex = 9
        Me.serialDataBinEntry.TabStop = False
        Me.serialDataBinEntry.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.serialDataBinEntry.Visible = False
        Me.serialDataBinEntry.WordWrap = False
        '
        'serialDataDecEntry
        '
        Me.serialDataDecEntry.Location = New System.Drawing.Point(302, 12)
        Me.serialDataDecEntry.Name = "serialDataDecEntry"
        Me.serialDataDecEntry.Size = New System.Drawing.Size(19, 23)
        Me.serialDataDecEntry.TabIndex = 8
        Me.serialDataDecEntry.TabStop = False
        Me.serialDataDecEntry.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.serialDataDecEntry.Visible = False
        Me.serialDataDecEntry.WordWrap = False
        '
        'serialRegLv
        '
        Me.serialRegLv.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.serialRegLv.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.serialRegLv.FullRowSelect = True
        Me.serialRegLv.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.serialRegLv.Location = New System.Drawing.Point(5, 31)
        Me.serialRegLv.MultiSelect = False
        Me.serialRegLv.Name = "serialRegLv"
        Me.serialRegLv.Size = New System.Drawing.Size(315, 328)
        Me.serialRegLv.TabIndex = 4
        Me.serialRegLv.TabStop = False
        Me.serialRegLv.UseCompatibleStateImageBehavior = False
        Me.serialRegLv.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Reg #"
        Me.ColumnHeader1.Width = 65
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Binary"
        Me.ColumnHeader2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader2.Width = 165
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Decimal"
        Me.ColumnHeader3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader3.Width = 65
        '
        'serialServerGB
        '
        Me.serialServerGB.Controls.Add(Me.sAutoIntervalLab)
        Me.serialServerGB.Controls.Add(Me.sAutoIntervalEntry)
        Me.serialServerGB.Controls.Add(Me.sComLogCB)
        Me.serialServerGB.Controls.Add(Me.serialServerBtn)
        Me.serialServerGB.Controls.Add(Me.serialAddrEntryHeadLab)
        Me.serialServerGB.Controls.Add(Me.serialAddrEntry)
        Me.serialServerGB.Controls.Add(Me.parityCombo)
        Me.serialServerGB.Controls.Add(Me.baudCombo)
        Me.serialServerGB.Controls.Add(Me.portCombo)
        Me.serialServerGB.Controls.Add(Me.serialTypeCombo)
        Me.serialServerGB.Location = New System.Drawing.Point(16, 16)
        Me.serialServerGB.Name = "serialServerGB"
        Me.serialServerGB.Size = New System.Drawing.Size(140, 365)
        Me.serialServerGB.TabIndex = 1
        Me.serialServerGB.TabStop = False
        Me.serialServerGB.Text = "Server Settings"
        '
        'sAutoIntervalLab
        '
        Me.sAutoIntervalLab.Location = New System.Drawing.Point(10, 245)
        Me.sAutoIntervalLab.Name = "sAutoIntervalLab"
        Me.sAutoIntervalLab.Size = New System.Drawing.Size(73, 35)
        Me.sAutoIntervalLab.TabIndex = 6
        Me.sAutoIntervalLab.Text = "Auto Read Interval"
        Me.sAutoIntervalLab.Visible = False
        '
        'sAutoIntervalEntry
        '
        Me.sAutoIntervalEntry.Location = New System.Drawing.Point(89, 251)
        Me.sAutoIntervalEntry.Name = "sAutoIntervalEntry"
        Me.sAutoIntervalEntry.Size = New System.Drawing.Size(41, 23)
        Me.sAutoIntervalEntry.TabIndex = 7
        Me.sAutoIntervalEntry.TabStop = False
        Me.sAutoIntervalEntry.Text = "1"
        Me.sAutoIntervalEntry.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.sAutoIntervalEntry.Visible = False
        '
        'sComLogCB
        '
        Me.sComLogCB.AutoSize = True
        Me.sComLogCB.Location = New System.Drawing.Point(13, 286)
        Me.sComLogCB.Name = "sComLogCB"
        Me.sComLogCB.Size = New System.Drawing.Size(86, 20)
        Me.sComLogCB.TabIndex = 5
        Me.sComLogCB.Text = "Log to File"
        Me.sComLogCB.UseVisualStyleBackColor = True
        Me.sComLogCB.Visible = False
        '
        'serialServerBtn
        '
        Me.serialServerBtn.BackColor = System.Drawing.Color.LimeGreen
        Me.serialServerBtn.Location = New System.Drawing.Point(10, 321)
        Me.serialServerBtn.Name = "serialServerBtn"
        Me.serialServerBtn.Size = New System.Drawing.Size(120, 32)
        Me.serialServerBtn.TabIndex = 2
        Me.serialServerBtn.TabStop = False
        Me.serialServerBtn.Text = "Start"
        Me.serialServerBtn.UseVisualStyleBackColor = False
        '
        'serialAddrEntryHeadLab
        '
        Me.serialAddrEntryHeadLab.Location = New System.Drawing.Point(10, 187)
        Me.serialAddrEntryHeadLab.Name = "serialAddrEntryHeadLab"
        Me.serialAddrEntryHeadLab.Size = New System.Drawing.Size(63, 35)
        Me.serialAddrEntryHeadLab.TabIndex = 2
        Me.serialAddrEntryHeadLab.Text = "Device Address"
        '
        'serialAddrEntry
        '
        Me.serialAddrEntry.Location = New System.Drawing.Point(89, 193)
        Me.serialAddrEntry.Name = "serialAddrEntry"
        Me.serialAddrEntry.Size = New System.Drawing.Size(41, 23)
        Me.serialAddrEntry.TabIndex = 4
        Me.serialAddrEntry.TabStop = False
        Me.serialAddrEntry.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'parityCombo
        '
        Me.parityCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.parityCombo.FormattingEnabled = True
        Me.parityCombo.Items.AddRange(New Object() {"Parity", "None", "Odd", "Even"})
        Me.parityCombo.Location = New System.Drawing.Point(10, 148)
        Me.parityCombo.Name = "parityCombo"
        Me.parityCombo.Size = New System.Drawing.Size(120, 24)
        Me.parityCombo.TabIndex = 3
        Me.parityCombo.TabStop = False
        '
        'baudCombo
        '
        Me.baudCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.baudCombo.FormattingEnabled = True
        Me.baudCombo.Items.AddRange(New Object() {"Baud Rate", "4800", "9600", "14400", "19200", "38400"})
        Me.baudCombo.Location = New System.Drawing.Point(10, 109)
        Me.baudCombo.Name = "baudCombo"
        Me.baudCombo.Size = New System.Drawing.Size(120, 24)
        Me.baudCombo.TabIndex = 2
        Me.baudCombo.TabStop = False
        '
        'portCombo
        '
        Me.portCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.portCombo.FormattingEnabled = True
        Me.portCombo.Items.AddRange(New Object() {"Port", "Com1", "Com2", "Com3", "Com4", "Com5", "Com6", "Com7", "Com8", "Com9"})
        Me.portCombo.Location = New System.Drawing.Point(10, 70)
        Me.portCombo.Name = "portCombo"
        Me.portCombo.Size = New System.Drawing.Size(120, 24)
        Me.portCombo.TabIndex = 1
        Me.portCombo.TabStop = False
        '
        'serialTypeCombo
        '
        Me.serialTypeCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.serialTypeCombo.FormattingEnabled = True
        Me.serialTypeCombo.Items.AddRange(New Object() {"Type", "Master", "Slave"})
        Me.serialTypeCombo.Location = New System.Drawing.Point(10, 31)
        Me.serialTypeCombo.Name = "serialTypeCombo"
        Me.serialTypeCombo.Size = New System.Drawing.Size(120, 24)
        Me.serialTypeCombo.TabIndex = 0
        Me.serialTypeCombo.TabStop = False
        '
        'serialSlavePan
        '
        Me.serialSlavePan.Controls.Add(Me.serSlaveRregGb)
        Me.serialSlavePan.Controls.Add(Me.serSlaveWregGb)
        Me.serialSlavePan.Location = New System.Drawing.Point(162, 6)
        Me.serialSlavePan.Name = "serialSlavePan"
        Me.serialSlavePan.Size = New System.Drawing.Size(250, 386)
        Me.serialSlavePan.TabIndex = 7
        Me.serialSlavePan.Visible = False
        '
        'serSlaveRregGb
        '
        Me.serSlaveRregGb.Controls.Add(Me.serSlaveRnumRegHead)
        Me.serSlaveRregGb.Controls.Add(Me.serSlaveRnumReg)
        Me.serSlaveRregGb.Controls.Add(Me.serSlaveRregNumHead)
        Me.serSlaveRregGb.Controls.Add(Me.serSlaveRregNum)
        Me.serSlaveRregGb.Controls.Add(Me.serSlaveRaddHead)
        Me.serSlaveRregGb.Controls.Add(Me.serSlaveRadd)
        Me.serSlaveRregGb.Location = New System.Drawing.Point(9, 245)
        Me.serSlaveRregGb.Name = "serSlaveRregGb"
        Me.serSlaveRregGb.Size = New System.Drawing.Size(230, 130)
        Me.serSlaveRregGb.TabIndex = 6
        Me.serSlaveRregGb.TabStop = False
        Me.serSlaveRregGb.Text = "Previous Read Request"
        '
        'serSlaveRnumRegHead
        '
        Me.serSlaveRnumRegHead.Location = New System.Drawing.Point(13, 92)
        Me.serSlaveRnumRegHead.Name = "serSlaveRnumRegHead"
        Me.serSlaveRnumRegHead.Size = New System.Drawing.Size(96, 18)
        Me.serSlaveRnumRegHead.TabIndex = 9
        Me.serSlaveRnumRegHead.Text = "# of Registers"
        '
        'serSlaveRnumReg
        '
        Me.serSlaveRnumReg.Enabled = False
        Me.serSlaveRnumReg.Location = New System.Drawing.Point(144, 89)
        Me.serSlaveRnumReg.Name = "serSlaveRnumReg"
        Me.serSlaveRnumReg.Size = New System.Drawing.Size(70, 23)
        Me.serSlaveRnumReg.TabIndex = 10
        Me.serSlaveRnumReg.TabStop = False
        Me.serSlaveRnumReg.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'serSlaveRregNumHead
        '
        Me.serSlaveRregNumHead.Location = New System.Drawing.Point(13, 63)
        Me.serSlaveRregNumHead.Name = "serSlaveRregNumHead"
        Me.serSlaveRregNumHead.Size = New System.Drawing.Size(96, 18)
        Me.serSlaveRregNumHead.TabIndex = 7
        Me.serSlaveRregNumHead.Text = "Register #"
        '
        'serSlaveRregNum
        '
        Me.serSlaveRregNum.Enabled = False
        Me.serSlaveRregNum.Location = New System.Drawing.Point(144, 60)
        Me.serSlaveRregNum.Name = "serSlaveRregNum"
        Me.serSlaveRregNum.Size = New System.Drawing.Size(70, 23)
        Me.serSlaveRregNum.TabIndex = 8
        Me.serSlaveRregNum.TabStop = False
        Me.serSlaveRregNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'serSlaveRaddHead
        '
        Me.serSlaveRaddHead.Location = New System.Drawing.Point(13, 34)
        Me.serSlaveRaddHead.Name = "serSlaveRaddHead"
        Me.serSlaveRaddHead.Size = New System.Drawing.Size(96, 18)
        Me.serSlaveRaddHead.TabIndex = 5
        Me.serSlaveRaddHead.Text = "Address"
        '
        'serSlaveRadd
        '
        Me.serSlaveRadd.Enabled = False
        Me.serSlaveRadd.Location = New System.Drawing.Point(144, 31)
        Me.serSlaveRadd.Name = "serSlaveRadd"
        Me.serSlaveRadd.Size = New System.Drawing.Size(70, 23)
        Me.serSlaveRadd.TabIndex = 6
        Me.serSlaveRadd.TabStop = False
        Me.serSlaveRadd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'serSlaveWregGb
        '
        Me.serSlaveWregGb.Controls.Add(Me.serSlaveWdataLv)
        Me.serSlaveWregGb.Controls.Add(Me.serSlaveWnumRegHead)
        Me.serSlaveWregGb.Controls.Add(Me.serSlaveWadd)
        Me.serSlaveWregGb.Controls.Add(Me.serSlaveWnumReg)
        Me.serSlaveWregGb.Controls.Add(Me.serSlaveWaddHead)
        Me.serSlaveWregGb.Controls.Add(Me.serSlaveWregNumHead)
        Me.serSlaveWregGb.Controls.Add(Me.serSlaveWregNum)
        Me.serSlaveWregGb.Location = New System.Drawing.Point(9, 10)
        Me.serSlaveWregGb.Name = "serSlaveWregGb"
        Me.serSlaveWregGb.Size = New System.Drawing.Size(230, 210)
        Me.serSlaveWregGb.TabIndex = 5
        Me.serSlaveWregGb.TabStop = False
        Me.serSlaveWregGb.Text = "Previous Write Command"
        '
        'serSlaveWdataLv
        '
        Me.serSlaveWdataLv.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4})
        Me.serSlaveWdataLv.Enabled = False
        Me.serSlaveWdataLv.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.serSlaveWdataLv.Location = New System.Drawing.Point(115, 34)
        Me.serSlaveWdataLv.MultiSelect = False
        Me.serSlaveWdataLv.Name = "serSlaveWdataLv"
        Me.serSlaveWdataLv.Size = New System.Drawing.Size(98, 158)
        Me.serSlaveWdataLv.TabIndex = 17
        Me.serSlaveWdataLv.TabStop = False
        Me.serSlaveWdataLv.UseCompatibleStateImageBehavior = False
        Me.serSlaveWdataLv.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Data"
        Me.ColumnHeader4.Width = 70
        '
        'serSlaveWnumRegHead
        '
        Me.serSlaveWnumRegHead.Location = New System.Drawing.Point(13, 149)
        Me.serSlaveWnumRegHead.Name = "serSlaveWnumRegHead"
        Me.serSlaveWnumRegHead.Size = New System.Drawing.Size(96, 18)
        Me.serSlaveWnumRegHead.TabIndex = 15
        Me.serSlaveWnumRegHead.Text = "# of Registers"
        '
        'serSlaveWadd
        '
        Me.serSlaveWadd.Enabled = False
        Me.serSlaveWadd.Location = New System.Drawing.Point(16, 55)
        Me.serSlaveWadd.Name = "serSlaveWadd"
        Me.serSlaveWadd.Size = New System.Drawing.Size(70, 23)
        Me.serSlaveWadd.TabIndex = 12
        Me.serSlaveWadd.TabStop = False
        Me.serSlaveWadd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'serSlaveWnumReg
        '
        Me.serSlaveWnumReg.Enabled = False
        Me.serSlaveWnumReg.Location = New System.Drawing.Point(16, 170)
        Me.serSlaveWnumReg.Name = "serSlaveWnumReg"
        Me.serSlaveWnumReg.Size = New System.Drawing.Size(70, 23)
        Me.serSlaveWnumReg.TabIndex = 16
        Me.serSlaveWnumReg.TabStop = False
        Me.serSlaveWnumReg.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'serSlaveWaddHead
        '
        Me.serSlaveWaddHead.Location = New System.Drawing.Point(13, 34)
        Me.serSlaveWaddHead.Name = "serSlaveWaddHead"
        Me.serSlaveWaddHead.Size = New System.Drawing.Size(96, 18)
        Me.serSlaveWaddHead.TabIndex = 11
        Me.serSlaveWaddHead.Text = "Address"
        '
        'serSlaveWregNumHead
        '
        Me.serSlaveWregNumHead.Location = New System.Drawing.Point(13, 90)
        Me.serSlaveWregNumHead.Name = "serSlaveWregNumHead"
        Me.serSlaveWregNumHead.Size = New System.Drawing.Size(96, 18)
        Me.serSlaveWregNumHead.TabIndex = 13
        Me.serSlaveWregNumHead.Text = "Start Register"
        '
        'serSlaveWregNum
        '
        Me.serSlaveWregNum.Enabled = False
        Me.serSlaveWregNum.Location = New System.Drawing.Point(16, 111)
        Me.serSlaveWregNum.Name = "serSlaveWregNum"
        Me.serSlaveWregNum.Size = New System.Drawing.Size(70, 23)
        Me.serSlaveWregNum.TabIndex = 14
        Me.serSlaveWregNum.TabStop = False
        Me.serSlaveWregNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'networkTab
        '
        Me.networkTab.Controls.Add(Me.networkMasterPan)
        Me.networkTab.Controls.Add(Me.networkDataGb)
        Me.networkTab.Controls.Add(Me.netServerStatusLab)
        Me.networkTab.Controls.Add(Me.netServerStatusHeadLab)
        Me.networkTab.Controls.Add(Me.networkServerGb)
        Me.networkTab.Controls.Add(Me.networkSlavePan)
        Me.networkTab.Location = New System.Drawing.Point(4, 25)
        Me.networkTab.Name = "networkTab"
        Me.networkTab.Padding = New System.Windows.Forms.Padding(3)
        Me.networkTab.Size = New System.Drawing.Size(762, 418)
        Me.networkTab.TabIndex = 1
        Me.networkTab.Text = "TCP/IP"
        Me.networkTab.UseVisualStyleBackColor = True
        '
        'networkMasterPan
        '
        Me.networkMasterPan.Controls.Add(Me.netMasterWregGb)
        Me.networkMasterPan.Controls.Add(Me.netMasterRregGb)
        Me.networkMasterPan.Location = New System.Drawing.Point(162, 6)
        Me.networkMasterPan.Name = "networkMasterPan"
        Me.networkMasterPan.Size = New System.Drawing.Size(250, 386)
        Me.networkMasterPan.TabIndex = 14
        Me.networkMasterPan.Visible = False
        '
        'netMasterWregGb
        '
        Me.netMasterWregGb.Controls.Add(Me.netSingleWriteBtn)
        Me.netMasterWregGb.Controls.Add(Me.netMasterWvalueHead)
        Me.netMasterWregGb.Controls.Add(Me.netMasterWvalue)
        Me.netMasterWregGb.Controls.Add(Me.netMasterWregNumHead)
        Me.netMasterWregGb.Controls.Add(Me.netMasterWregNum)
        Me.netMasterWregGb.Controls.Add(Me.netMasterWaddHead)
        Me.netMasterWregGb.Controls.Add(Me.netMasterWadd)
        Me.netMasterWregGb.Location = New System.Drawing.Point(9, 207)
        Me.netMasterWregGb.Name = "netMasterWregGb"
        Me.netMasterWregGb.Size = New System.Drawing.Size(230, 168)
        Me.netMasterWregGb.TabIndex = 6
        Me.netMasterWregGb.TabStop = False
        Me.netMasterWregGb.Text = "Write Register Command"
        '
        'netSingleWriteBtn
        '
        Me.netSingleWriteBtn.Location = New System.Drawing.Point(16, 124)
        Me.netSingleWriteBtn.Name = "netSingleWriteBtn"
        Me.netSingleWriteBtn.Size = New System.Drawing.Size(198, 32)
        Me.netSingleWriteBtn.TabIndex = 19
        Me.netSingleWriteBtn.TabStop = False
        Me.netSingleWriteBtn.Text = "Single Write (on click)"
        Me.netSingleWriteBtn.UseVisualStyleBackColor = True
        '
        'netMasterWvalueHead
        '
        Me.netMasterWvalueHead.Location = New System.Drawing.Point(13, 92)
        Me.netMasterWvalueHead.Name = "netMasterWvalueHead"
        Me.netMasterWvalueHead.Size = New System.Drawing.Size(96, 18)
        Me.netMasterWvalueHead.TabIndex = 9
        Me.netMasterWvalueHead.Text = "Register Value"
        '
        'netMasterWvalue
        '
        Me.netMasterWvalue.Location = New System.Drawing.Point(144, 89)
        Me.netMasterWvalue.Name = "netMasterWvalue"
        Me.netMasterWvalue.Size = New System.Drawing.Size(70, 23)
        Me.netMasterWvalue.TabIndex = 10
        Me.netMasterWvalue.TabStop = False
        Me.netMasterWvalue.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'netMasterWregNumHead
        '
        Me.netMasterWregNumHead.Location = New System.Drawing.Point(13, 63)
        Me.netMasterWregNumHead.Name = "netMasterWregNumHead"
        Me.netMasterWregNumHead.Size = New System.Drawing.Size(96, 18)
        Me.netMasterWregNumHead.TabIndex = 7
        Me.netMasterWregNumHead.Text = "Register #"
        '
        'netMasterWregNum
        '
        Me.netMasterWregNum.Location = New System.Drawing.Point(144, 60)
        Me.netMasterWregNum.Name = "netMasterWregNum"
        Me.netMasterWregNum.Size = New System.Drawing.Size(70, 23)
        Me.netMasterWregNum.TabIndex = 8
        Me.netMasterWregNum.TabStop = False
        Me.netMasterWregNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'netMasterWaddHead
        '
        Me.netMasterWaddHead.Location = New System.Drawing.Point(13, 34)
        Me.netMasterWaddHead.Name = "netMasterWaddHead"
        Me.netMasterWaddHead.Size = New System.Drawing.Size(96, 18)
        Me.netMasterWaddHead.TabIndex = 5
        Me.netMasterWaddHead.Text = "Address"
        '
        'netMasterWadd
        '
        Me.netMasterWadd.Enabled = False
        Me.netMasterWadd.Location = New System.Drawing.Point(144, 31)
        Me.netMasterWadd.Name = "netMasterWadd"
        Me.netMasterWadd.Size = New System.Drawing.Size(70, 23)
        Me.netMasterWadd.TabIndex = 6
        Me.netMasterWadd.TabStop = False
        Me.netMasterWadd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'netMasterRregGb
        '
        Me.netMasterRregGb.Controls.Add(Me.netAutoReadBtn)
        Me.netMasterRregGb.Controls.Add(Me.netSingleReadBtn)
        Me.netMasterRregGb.Controls.Add(Me.netMasterRnumRegHead)
        Me.netMasterRregGb.Controls.Add(Me.netMasterRadd)
        Me.netMasterRregGb.Controls.Add(Me.netMasterRnumReg)
        Me.netMasterRregGb.Controls.Add(Me.netMasterRaddHead)
        Me.netMasterRregGb.Controls.Add(Me.netMasterRregNumHead)
        Me.netMasterRregGb.Controls.Add(Me.netMasterRregNum)
        Me.netMasterRregGb.Location = New System.Drawing.Point(9, 10)
        Me.netMasterRregGb.Name = "netMasterRregGb"
        Me.netMasterRregGb.Size = New System.Drawing.Size(230, 181)
        Me.netMasterRregGb.TabIndex = 5
        Me.netMasterRregGb.TabStop = False
        Me.netMasterRregGb.Text = "Read Registers Command"
        '
        'netAutoReadBtn
        '
        Me.netAutoReadBtn.BackColor = System.Drawing.Color.SteelBlue
        Me.netAutoReadBtn.ForeColor = System.Drawing.Color.White
        Me.netAutoReadBtn.Location = New System.Drawing.Point(121, 124)
        Me.netAutoReadBtn.Name = "netAutoReadBtn"
        Me.netAutoReadBtn.Size = New System.Drawing.Size(93, 45)
        Me.netAutoReadBtn.TabIndex = 18
        Me.netAutoReadBtn.TabStop = False
        Me.netAutoReadBtn.Text = "Start Auto Read"
        Me.netAutoReadBtn.UseVisualStyleBackColor = False
        '
        'netSingleReadBtn
        '
        Me.netSingleReadBtn.Location = New System.Drawing.Point(16, 124)
        Me.netSingleReadBtn.Name = "netSingleReadBtn"
        Me.netSingleReadBtn.Size = New System.Drawing.Size(93, 45)
        Me.netSingleReadBtn.TabIndex = 17
        Me.netSingleReadBtn.TabStop = False
        Me.netSingleReadBtn.Text = "Single Read (on click)"
        Me.netSingleReadBtn.UseVisualStyleBackColor = True
        '
        'netMasterRnumRegHead
        '
        Me.netMasterRnumRegHead.Location = New System.Drawing.Point(13, 92)
        Me.netMasterRnumRegHead.Name = "netMasterRnumRegHead"
        Me.netMasterRnumRegHead.Size = New System.Drawing.Size(96, 18)
        Me.netMasterRnumRegHead.TabIndex = 15
        Me.netMasterRnumRegHead.Text = "# of Registers"
        '
        'netMasterRadd
        '
        Me.netMasterRadd.Enabled = False
        Me.netMasterRadd.Location = New System.Drawing.Point(144, 31)
        Me.netMasterRadd.Name = "netMasterRadd"
        Me.netMasterRadd.Size = New System.Drawing.Size(70, 23)
        Me.netMasterRadd.TabIndex = 12
        Me.netMasterRadd.TabStop = False
        Me.netMasterRadd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'netMasterRnumReg
        '
        Me.netMasterRnumReg.Location = New System.Drawing.Point(144, 89)
        Me.netMasterRnumReg.Name = "netMasterRnumReg"
        Me.netMasterRnumReg.Size = New System.Drawing.Size(70, 23)
        Me.netMasterRnumReg.TabIndex = 16
        Me.netMasterRnumReg.TabStop = False
        Me.netMasterRnumReg.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'netMasterRaddHead
        '
        Me.netMasterRaddHead.Location = New System.Drawing.Point(13, 34)
        Me.netMasterRaddHead.Name = "netMasterRaddHead"
        Me.netMasterRaddHead.Size = New System.Drawing.Size(96, 18)
        Me.netMasterRaddHead.TabIndex = 11
        Me.netMasterRaddHead.Text = "Address"
        '
        'netMasterRregNumHead
        '
        Me.netMasterRregNumHead.Location = New System.Drawing.Point(13, 63)
        Me.netMasterRregNumHead.Name = "netMasterRregNumHead"
        Me.netMasterRregNumHead.Size = New System.Drawing.Size(96, 18)
        Me.netMasterRregNumHead.TabIndex = 13
        Me.netMasterRregNumHead.Text = "Start Register"
        '
        'netMasterRregNum
        '
        Me.netMasterRregNum.Location = New System.Drawing.Point(144, 60)
        Me.netMasterRregNum.Name = "netMasterRregNum"
        Me.netMasterRregNum.Size = New System.Drawing.Size(70, 23)
        Me.netMasterRregNum.TabIndex = 14
        Me.netMasterRregNum.TabStop = False
        Me.netMasterRregNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'networkDataGb
        '
        Me.networkDataGb.Controls.Add(Me.networkDataBinEntry)
        Me.networkDataGb.Controls.Add(Me.networkDataDecEntry)
        Me.networkDataGb.Controls.Add(Me.networkRegLv)
        Me.networkDataGb.Location = New System.Drawing.Point(418, 16)
        Me.networkDataGb.Name = "networkDataGb"
        Me.networkDataGb.Size = New System.Drawing.Size(325, 365)
        Me.networkDataGb.TabIndex = 13
        Me.networkDataGb.TabStop = False
        Me.networkDataGb.Text = "Data Registers"
        '
        'networkDataBinEntry
        '
        Me.networkDataBinEntry.Location = New System.Drawing.Point(302, 34)
        Me.networkDataBinEntry.Name = "networkDataBinEntry"
        Me.networkDataBinEntry.Size = New System.Drawing.Size(19, 23)
        Me.networkDataBinEntry.TabIndex = 9
        Me.networkDataBinEntry.TabStop = False
        Me.networkDataBinEntry.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.networkDataBinEntry.Visible = False
        Me.networkDataBinEntry.WordWrap = False
        '
        'networkDataDecEntry
        '
        Me.networkDataDecEntry.Location = New System.Drawing.Point(302, 12)
        Me.networkDataDecEntry.Name = "networkDataDecEntry"
        Me.networkDataDecEntry.Size = New System.Drawing.Size(19, 23)
        Me.networkDataDecEntry.TabIndex = 8
        Me.networkDataDecEntry.TabStop = False
        Me.networkDataDecEntry.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.networkDataDecEntry.Visible = False
        Me.networkDataDecEntry.WordWrap = False
        '
        'networkRegLv
        '
        Me.networkRegLv.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.networkRegLv.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7})
        Me.networkRegLv.FullRowSelect = True
        Me.networkRegLv.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.networkRegLv.Location = New System.Drawing.Point(5, 31)
        Me.networkRegLv.MultiSelect = False
        Me.networkRegLv.Name = "networkRegLv"
        Me.networkRegLv.Size = New System.Drawing.Size(315, 328)
        Me.networkRegLv.TabIndex = 4
        Me.networkRegLv.TabStop = False
        Me.networkRegLv.UseCompatibleStateImageBehavior = False
        Me.networkRegLv.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Reg #"
        Me.ColumnHeader5.Width = 65
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Binary"
        Me.ColumnHeader6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader6.Width = 165
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Decimal"
        Me.ColumnHeader7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader7.Width = 65
        '
        'netServerStatusLab
        '
        Me.netServerStatusLab.Location = New System.Drawing.Point(109, 393)
        Me.netServerStatusLab.Name = "netServerStatusLab"
        Me.netServerStatusLab.Size = New System.Drawing.Size(634, 23)
        Me.netServerStatusLab.TabIndex = 12
        Me.netServerStatusLab.Text = "Offline"
        '
        'netServerStatusHeadLab
        '
        Me.netServerStatusHeadLab.Location = New System.Drawing.Point(13, 393)
        Me.netServerStatusHeadLab.Name = "netServerStatusHeadLab"
        Me.netServerStatusHeadLab.Size = New System.Drawing.Size(96, 23)
        Me.netServerStatusHeadLab.TabIndex = 11
        Me.netServerStatusHeadLab.Text = "Server Status:"
        '
        'networkServerGb
        '
        Me.networkServerGb.Controls.Add(Me.nAutoIntervalLab)
        Me.networkServerGb.Controls.Add(Me.nAutoIntervalEntry)
        Me.networkServerGb.Controls.Add(Me.nComLogCB)
        Me.networkServerGb.Controls.Add(Me.ipEntry)
        Me.networkServerGb.Controls.Add(Me.ipEntryHeadLab)
        Me.networkServerGb.Controls.Add(Me.networkServerBtn)
        Me.networkServerGb.Controls.Add(Me.networkAddrEntryHeadLab)
        Me.networkServerGb.Controls.Add(Me.networkAddrEntry)
        Me.networkServerGb.Controls.Add(Me.networkTypeCombo)
        Me.networkServerGb.Location = New System.Drawing.Point(16, 16)
        Me.networkServerGb.Name = "networkServerGb"
        Me.networkServerGb.Size = New System.Drawing.Size(140, 365)
        Me.networkServerGb.TabIndex = 2
        Me.networkServerGb.TabStop = False
        Me.networkServerGb.Text = "Server Settings"
        '
        'nComLogCB
        '
        Me.nComLogCB.AutoSize = True
        Me.nComLogCB.Location = New System.Drawing.Point(13, 286)
        Me.nComLogCB.Name = "nComLogCB"
        Me.nComLogCB.Size = New System.Drawing.Size(86, 20)
        Me.nComLogCB.TabIndex = 7
        Me.nComLogCB.Text = "Log to File"
        Me.nComLogCB.UseVisualStyleBackColor = True
        Me.nComLogCB.Visible = False
        '
        'ipEntry
        '
        Me.ipEntry.AcceptsTab = True
        Me.ipEntry.BackColor = System.Drawing.SystemColors.Window
        Me.ipEntry.Enabled = False
        Me.ipEntry.Location = New System.Drawing.Point(10, 148)
        Me.ipEntry.Name = "ipEntry"
        Me.ipEntry.Size = New System.Drawing.Size(120, 23)
        Me.ipEntry.TabIndex = 6
        Me.ipEntry.TabStop = False
        Me.ipEntry.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ipEntryHeadLab
        '
        Me.ipEntryHeadLab.Location = New System.Drawing.Point(10, 127)
        Me.ipEntryHeadLab.Name = "ipEntryHeadLab"
        Me.ipEntryHeadLab.Size = New System.Drawing.Size(120, 23)
        Me.ipEntryHeadLab.TabIndex = 5
        Me.ipEntryHeadLab.Text = "IP Address"
        Me.ipEntryHeadLab.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'networkServerBtn
        '
        Me.networkServerBtn.BackColor = System.Drawing.Color.LimeGreen
        Me.networkServerBtn.Location = New System.Drawing.Point(10, 321)
        Me.networkServerBtn.Name = "networkServerBtn"
        Me.networkServerBtn.Size = New System.Drawing.Size(120, 32)
        Me.networkServerBtn.TabIndex = 2
        Me.networkServerBtn.TabStop = False
        Me.networkServerBtn.Text = "Start"
        Me.networkServerBtn.UseVisualStyleBackColor = False
        '
        'networkAddrEntryHeadLab
        '
        Me.networkAddrEntryHeadLab.Location = New System.Drawing.Point(10, 187)
        Me.networkAddrEntryHeadLab.Name = "networkAddrEntryHeadLab"
        Me.networkAddrEntryHeadLab.Size = New System.Drawing.Size(63, 35)
        Me.networkAddrEntryHeadLab.TabIndex = 2
        Me.networkAddrEntryHeadLab.Text = "Device Address"
        '
        'networkAddrEntry
        '
        Me.networkAddrEntry.Location = New System.Drawing.Point(89, 193)
        Me.networkAddrEntry.Name = "networkAddrEntry"
        Me.networkAddrEntry.Size = New System.Drawing.Size(41, 23)
        Me.networkAddrEntry.TabIndex = 4
        Me.networkAddrEntry.TabStop = False
        Me.networkAddrEntry.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'networkTypeCombo
        '
        Me.networkTypeCombo.BackColor = System.Drawing.SystemColors.Window
        Me.networkTypeCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.networkTypeCombo.FormattingEnabled = True
        Me.networkTypeCombo.Items.AddRange(New Object() {"Type", "Master", "Slave"})
        Me.networkTypeCombo.Location = New System.Drawing.Point(10, 31)
        Me.networkTypeCombo.Name = "networkTypeCombo"
        Me.networkTypeCombo.Size = New System.Drawing.Size(120, 24)
        Me.networkTypeCombo.TabIndex = 0
        Me.networkTypeCombo.TabStop = False
        '
        'networkSlavePan
        '
        Me.networkSlavePan.Controls.Add(Me.netSlaveRregGb)
        Me.networkSlavePan.Controls.Add(Me.netSlaveWregGb)
        Me.networkSlavePan.Location = New System.Drawing.Point(162, 6)
        Me.networkSlavePan.Name = "networkSlavePan"
        Me.networkSlavePan.Size = New System.Drawing.Size(250, 386)
        Me.networkSlavePan.TabIndex = 11
        Me.networkSlavePan.Visible = False
        '
        'netSlaveRregGb
        '
        Me.netSlaveRregGb.Controls.Add(Me.netSlaveRnumRegHead)
        Me.netSlaveRregGb.Controls.Add(Me.netSlaveRnumReg)
        Me.netSlaveRregGb.Controls.Add(Me.netSlaveRregNumHead)
        Me.netSlaveRregGb.Controls.Add(Me.netSlaveRregNum)
        Me.netSlaveRregGb.Controls.Add(Me.netSlaveRaddHead)
        Me.netSlaveRregGb.Controls.Add(Me.netSlaveRadd)
        Me.netSlaveRregGb.Location = New System.Drawing.Point(9, 245)
        Me.netSlaveRregGb.Name = "netSlaveRregGb"
        Me.netSlaveRregGb.Size = New System.Drawing.Size(230, 130)
        Me.netSlaveRregGb.TabIndex = 6
        Me.netSlaveRregGb.TabStop = False
        Me.netSlaveRregGb.Text = "Previous Read Request"
        '
        'netSlaveRnumRegHead
        '
        Me.netSlaveRnumRegHead.Location = New System.Drawing.Point(13, 92)
        Me.netSlaveRnumRegHead.Name = "netSlaveRnumRegHead"
        Me.netSlaveRnumRegHead.Size = New System.Drawing.Size(96, 18)
        Me.netSlaveRnumRegHead.TabIndex = 9
        Me.netSlaveRnumRegHead.Text = "# of Registers"
        '
        'netSlaveRnumReg
        '
        Me.netSlaveRnumReg.Enabled = False
        Me.netSlaveRnumReg.Location = New System.Drawing.Point(144, 89)
        Me.netSlaveRnumReg.Name = "netSlaveRnumReg"
        Me.netSlaveRnumReg.Size = New System.Drawing.Size(70, 23)
        Me.netSlaveRnumReg.TabIndex = 10
        Me.netSlaveRnumReg.TabStop = False
        Me.netSlaveRnumReg.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'netSlaveRregNumHead
        '
        Me.netSlaveRregNumHead.Location = New System.Drawing.Point(13, 63)
        Me.netSlaveRregNumHead.Name = "netSlaveRregNumHead"
        Me.netSlaveRregNumHead.Size = New System.Drawing.Size(96, 18)
        Me.netSlaveRregNumHead.TabIndex = 7
        Me.netSlaveRregNumHead.Text = "Register #"
        '
        'netSlaveRregNum
        '
        Me.netSlaveRregNum.Enabled = False
        Me.netSlaveRregNum.Location = New System.Drawing.Point(144, 60)
        Me.netSlaveRregNum.Name = "netSlaveRregNum"
        Me.netSlaveRregNum.Size = New System.Drawing.Size(70, 23)
        Me.netSlaveRregNum.TabIndex = 8
        Me.netSlaveRregNum.TabStop = False
        Me.netSlaveRregNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'netSlaveRaddHead
        '
        Me.netSlaveRaddHead.Location = New System.Drawing.Point(13, 34)
        Me.netSlaveRaddHead.Name = "netSlaveRaddHead"
        Me.netSlaveRaddHead.Size = New System.Drawing.Size(96, 18)
        Me.netSlaveRaddHead.TabIndex = 5
        Me.netSlaveRaddHead.Text = "Address"
        '
        'netSlaveRadd
        '
        Me.netSlaveRadd.Enabled = False
        Me.netSlaveRadd.Location = New System.Drawing.Point(144, 31)
        Me.netSlaveRadd.Name = "netSlaveRadd"
        Me.netSlaveRadd.Size = New System.Drawing.Size(70, 23)
        Me.netSlaveRadd.TabIndex = 6
        Me.netSlaveRadd.TabStop = False
        Me.netSlaveRadd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'netSlaveWregGb
        '
        Me.netSlaveWregGb.Controls.Add(Me.netSlaveWdataLv)
        Me.netSlaveWregGb.Controls.Add(Me.netSlaveWnumRegHead)
        Me.netSlaveWregGb.Controls.Add(Me.netSlaveWadd)
        Me.netSlaveWregGb.Controls.Add(Me.netSlaveWnumReg)
        Me.netSlaveWregGb.Controls.Add(Me.netSlaveWaddHead)
        Me.netSlaveWregGb.Controls.Add(Me.netSlaveWregNumHead)
        Me.netSlaveWregGb.Controls.Add(Me.netSlaveWregNum)
        Me.netSlaveWregGb.Location = New System.Drawing.Point(9, 10)
        Me.netSlaveWregGb.Name = "netSlaveWregGb"
        Me.netSlaveWregGb.Size = New System.Drawing.Size(230, 210)
        Me.netSlaveWregGb.TabIndex = 5
        Me.netSlaveWregGb.TabStop = False
        Me.netSlaveWregGb.Text = "Previous Write Command"
        '
        'netSlaveWdataLv
        '
        Me.netSlaveWdataLv.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader9})
        Me.netSlaveWdataLv.Enabled = False
        Me.netSlaveWdataLv.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.netSlaveWdataLv.Location = New System.Drawing.Point(115, 34)
        Me.netSlaveWdataLv.MultiSelect = False
        Me.netSlaveWdataLv.Name = "netSlaveWdataLv"
        Me.netSlaveWdataLv.Size = New System.Drawing.Size(98, 158)
        Me.netSlaveWdataLv.TabIndex = 17
        Me.netSlaveWdataLv.TabStop = False
        Me.netSlaveWdataLv.UseCompatibleStateImageBehavior = False
        Me.netSlaveWdataLv.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Data"
        Me.ColumnHeader9.Width = 70
        '
        'netSlaveWnumRegHead
        '
        Me.netSlaveWnumRegHead.Location = New System.Drawing.Point(13, 149)
        Me.netSlaveWnumRegHead.Name = "netSlaveWnumRegHead"
        Me.netSlaveWnumRegHead.Size = New System.Drawing.Size(96, 18)
        Me.netSlaveWnumRegHead.TabIndex = 15
        Me.netSlaveWnumRegHead.Text = "# of Registers"
        '
        'netSlaveWadd
        '
        Me.netSlaveWadd.Enabled = False
        Me.netSlaveWadd.Location = New System.Drawing.Point(16, 55)
        Me.netSlaveWadd.Name = "netSlaveWadd"
        Me.netSlaveWadd.Size = New System.Drawing.Size(70, 23)
        Me.netSlaveWadd.TabIndex = 12
        Me.netSlaveWadd.TabStop = False
        Me.netSlaveWadd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'netSlaveWnumReg
        '
        Me.netSlaveWnumReg.Enabled = False
        Me.netSlaveWnumReg.Location = New System.Drawing.Point(16, 170)
        Me.netSlaveWnumReg.Name = "netSlaveWnumReg"
        Me.netSlaveWnumReg.Size = New System.Drawing.Size(70, 23)
        Me.netSlaveWnumReg.TabIndex = 16
        Me.netSlaveWnumReg.TabStop = False
        Me.netSlaveWnumReg.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'netSlaveWaddHead
        '
        Me.netSlaveWaddHead.Location = New System.Drawing.Point(13, 34)
        Me.netSlaveWaddHead.Name = "netSlaveWaddHead"
        Me.netSlaveWaddHead.Size = New System.Drawing.Size(96, 18)
        Me.netSlaveWaddHead.TabIndex = 11
        Me.netSlaveWaddHead.Text = "Address"
        '
        'netSlaveWregNumHead
        '
        Me.netSlaveWregNumHead.Location = New System.Drawing.Point(13, 90)
        Me.netSlaveWregNumHead.Name = "netSlaveWregNumHead"
        Me.netSlaveWregNumHead.Size = New System.Drawing.Size(96, 18)
        Me.netSlaveWregNumHead.TabIndex = 13
        Me.netSlaveWregNumHead.Text = "Start Register"
        '
        'netSlaveWregNum
        '
        Me.netSlaveWregNum.Enabled = False
        Me.netSlaveWregNum.Location = New System.Drawing.Point(16, 111)
        Me.netSlaveWregNum.Name = "netSlaveWregNum"
        Me.netSlaveWregNum.Size = New System.Drawing.Size(70, 23)
        Me.netSlaveWregNum.TabIndex = 14
        Me.netSlaveWregNum.TabStop = False
        Me.netSlaveWregNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'guiTimer
        '
        Me.guiTimer.Interval = 200
        '
        'serialTimer
        '
        Me.serialTimer.Interval = 1000
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.TextBox2)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.TextBox3)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 245)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(230, 130)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Previous Read Request"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(13, 92)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 18)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "# of Registers"
        '
        'TextBox1
        '
        Me.TextBox1.Enabled = False
        Me.TextBox1.Location = New System.Drawing.Point(144, 89)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(70, 20)
        Me.TextBox1.TabIndex = 10
        Me.TextBox1.TabStop = False
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(13, 63)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 18)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Register #"
        '
        'TextBox2
        '
        Me.TextBox2.Enabled = False
        Me.TextBox2.Location = New System.Drawing.Point(144, 60)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(70, 20)
        Me.TextBox2.TabIndex = 8
        Me.TextBox2.TabStop = False
        Me.TextBox2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(13, 34)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 18)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Address"
        '
        'TextBox3
        '
        Me.TextBox3.Enabled = False
        Me.TextBox3.Location = New System.Drawing.Point(144, 31)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(70, 20)
        Me.TextBox3.TabIndex = 6
        Me.TextBox3.TabStop = False
        Me.TextBox3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ListView1)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.TextBox4)
        Me.GroupBox2.Controls.Add(Me.TextBox5)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.TextBox6)
        Me.GroupBox2.Location = New System.Drawing.Point(9, 10)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(230, 210)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Previous Write Command"
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader8})
        Me.ListView1.Enabled = False
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView1.Location = New System.Drawing.Point(115, 34)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(98, 158)
        Me.ListView1.TabIndex = 17
        Me.ListView1.TabStop = False
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Data"
        Me.ColumnHeader8.Width = 70
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(13, 149)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 18)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "# of Registers"
        '
        'TextBox4
        '
        Me.TextBox4.Enabled = False
        Me.TextBox4.Location = New System.Drawing.Point(16, 55)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(70, 20)
        Me.TextBox4.TabIndex = 12
        Me.TextBox4.TabStop = False
        Me.TextBox4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox5
        '
        Me.TextBox5.Enabled = False
        Me.TextBox5.Location = New System.Drawing.Point(16, 170)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(70, 20)
        Me.TextBox5.TabIndex = 16
        Me.TextBox5.TabStop = False
        Me.TextBox5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(13, 34)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 18)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Address"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(13, 90)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 18)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Start Register"
        '
        'TextBox6
        '
        Me.TextBox6.Enabled = False
        Me.TextBox6.Location = New System.Drawing.Point(16, 111)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(70, 20)
        Me.TextBox6.TabIndex = 14
        Me.TextBox6.TabStop = False
        Me.TextBox6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'nAutoIntervalLab
        '
        Me.nAutoIntervalLab.Location = New System.Drawing.Point(10, 245)
        Me.nAutoIntervalLab.Name = "nAutoIntervalLab"
        Me.nAutoIntervalLab.Size = New System.Drawing.Size(73, 35)
        Me.nAutoIntervalLab.TabIndex = 8
        Me.nAutoIntervalLab.Text = "Auto Read Interval"
        Me.nAutoIntervalLab.Visible = False
        '
        'nAutoIntervalEntry
        '
        Me.nAutoIntervalEntry.Location = New System.Drawing.Point(89, 251)
        Me.nAutoIntervalEntry.Name = "nAutoIntervalEntry"
        Me.nAutoIntervalEntry.Size = New System.Drawing.Size(41, 23)
        Me.nAutoIntervalEntry.TabIndex = 9
        Me.nAutoIntervalEntry.TabStop = False
        Me.nAutoIntervalEntry.Text = "1"
        Me.nAutoIntervalEntry.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nAutoIntervalEntry.Visible = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(794, 471)
        Me.Controls.Add(Me.commSelectTab)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.ShowIcon = False
        Me.Text = "Modbus Communications Utility"
        Me.commSelectTab.ResumeLayout(False)
        Me.serialTab.ResumeLayout(False)
        Me.serialMasterPan.ResumeLayout(False)
        Me.serMasterWregGb.ResumeLayout(False)
        Me.serMasterWregGb.PerformLayout()
        Me.serMasterRregGb.ResumeLayout(False)
        Me.serMasterRregGb.PerformLayout()
        Me.serialDataGb.ResumeLayout(False)
        Me.serialDataGb.PerformLayout()
        Me.serialServerGB.ResumeLayout(False)
        Me.serialServerGB.PerformLayout()
        Me.serialSlavePan.ResumeLayout(False)
        Me.serSlaveRregGb.ResumeLayout(False)
        Me.serSlaveRregGb.PerformLayout()
        Me.serSlaveWregGb.ResumeLayout(False)
        Me.serSlaveWregGb.PerformLayout()
        Me.networkTab.ResumeLayout(False)
        Me.networkMasterPan.ResumeLayout(False)
        Me.netMasterWregGb.ResumeLayout(False)
        Me.netMasterWregGb.PerformLayout()
        Me.netMasterRregGb.ResumeLayout(False)
        Me.netMasterRregGb.PerformLayout()
        Me.networkDataGb.ResumeLayout(False)
        Me.networkDataGb.PerformLayout()
        Me.networkServerGb.ResumeLayout(False)
        Me.networkServerGb.PerformLayout()
        Me.networkSlavePan.ResumeLayout(False)
        Me.netSlaveRregGb.ResumeLayout(False)
        Me.netSlaveRregGb.PerformLayout()
        Me.netSlaveWregGb.ResumeLayout(False)
        Me.netSlaveWregGb.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
