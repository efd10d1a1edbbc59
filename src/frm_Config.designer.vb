Partial Class frm_Config
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_Config))
        Me.txtMachine = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnReadBACnet = New System.Windows.Forms.Button()
        Me.txtPort = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btnBACnetTest = New System.Windows.Forms.Button()
        Me.txtDevNo = New System.Windows.Forms.TextBox()
        Me.txtBOP = New System.Windows.Forms.TextBox()
        Me.txtDevName = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtVer = New System.Windows.Forms.TextBox()
        Me.clbSetupFlag = New System.Windows.Forms.CheckedListBox()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.txtLastReturnIP = New System.Windows.Forms.TextBox()
        Me.cbxReturnIP = New System.Windows.Forms.CheckBox()
        Me.btnWrite = New System.Windows.Forms.Button()
        Me.lvwEthernet = New System.Windows.Forms.ListView()
        Me.tabNetwork = New System.Windows.Forms.TabControl()
        Me.tabBACTest = New System.Windows.Forms.TabPage()
        Me.gbxReadProperty = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtObjCount = New System.Windows.Forms.TextBox()
        Me.lblBOPselected = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtObjType = New System.Windows.Forms.TextBox()
        Me.btnStatusUpdate = New System.Windows.Forms.Button()
        Me.btnStatusON = New System.Windows.Forms.Button()
        Me.btnStatusOFF = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtStatusDisplay = New System.Windows.Forms.TextBox()
        Me.txtObjectID = New System.Windows.Forms.TextBox()
        Me.lvwObjectBACnet = New System.Windows.Forms.ListView()
        Me.objID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.objType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.objName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.txtHistObjectList = New System.Windows.Forms.TextBox()
        Me.cbxScanOutput = New System.Windows.Forms.CheckBox()
        Me.txtObjectList = New System.Windows.Forms.TextBox()
        Me.btnReadScan = New System.Windows.Forms.Button()
        Me.gbxUnconfirmRequest = New System.Windows.Forms.GroupBox()
        Me.IAmDevNum = New System.Windows.Forms.TextBox()
        Me.btnIAm = New System.Windows.Forms.Button()
        Me.SADRValue = New System.Windows.Forms.TextBox()
        Me.SADRNetNum = New System.Windows.Forms.TextBox()
        Me.UseSADR = New System.Windows.Forms.CheckBox()
        Me.USEDADR = New System.Windows.Forms.CheckBox()
        Me.lblVendorName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblVendorID = New System.Windows.Forms.Label()
        Me.lblSegSupport = New System.Windows.Forms.Label()
        Me.lblMaxAPDU = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cbxWhoGlobal = New System.Windows.Forms.CheckBox()
        Me.lblWhoDevNo = New System.Windows.Forms.Label()
        Me.txtWhoDevNo = New System.Windows.Forms.TextBox()
        Me.btnWhoIs = New System.Windows.Forms.Button()
        Me.tabEthCard = New System.Windows.Forms.TabPage()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tabDataFlow = New System.Windows.Forms.TabPage()
        Me.txtRecDec = New System.Windows.Forms.RichTextBox()
        Me.txtRecHex = New System.Windows.Forms.RichTextBox()
        Me.tabSetting = New System.Windows.Forms.TabPage()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.gbxDocument = New System.Windows.Forms.GroupBox()
        Me.btnAbout = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.rtbText = New System.Windows.Forms.RichTextBox()
        Me.btnActiveSet = New System.Windows.Forms.Button()
        Me.lblTechPWD = New System.Windows.Forms.Label()
        Me.txtTechPWD = New System.Windows.Forms.TextBox()
        Me.cbxLCDTech = New System.Windows.Forms.CheckBox()
        Me.tabObjectList = New System.Windows.Forms.TabPage()
        Me.objEditLV = New System.Windows.Forms.DataGridView()
        Me.SelObject = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ObjID2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ObjType2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ObjName2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.objDesc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DecimalNumber = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ObjLCP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ObjAbs = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.btnUploadObjects = New System.Windows.Forms.Button()
        Me.btnLoadUpload = New System.Windows.Forms.Button()
        Me.txtFileToSave = New System.Windows.Forms.TextBox()
        Me.ckbSaveUpload = New System.Windows.Forms.CheckBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.SelNone = New System.Windows.Forms.Button()
        Me.SelAll = New System.Windows.Forms.Button()
        Me.btnScanObjects = New System.Windows.Forms.Button()
        Me.btnForceListBuild = New System.Windows.Forms.Button()
        Me.gbxSetting = New System.Windows.Forms.GroupBox()
        Me.SkipVIDError = New System.Windows.Forms.CheckBox()
        Me.LastIPMask = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.TextBox11 = New System.Windows.Forms.TextBox()
        Me.TextBox12 = New System.Windows.Forms.TextBox()
        Me.IP4 = New System.Windows.Forms.TextBox()
        Me.IP1 = New System.Windows.Forms.TextBox()
        Me.IP3 = New System.Windows.Forms.TextBox()
        Me.IP2 = New System.Windows.Forms.TextBox()
        Me.NetNumber = New System.Windows.Forms.TextBox()
        Me.UseNet = New System.Windows.Forms.CheckBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.SubNet4 = New System.Windows.Forms.TextBox()
        Me.Subnet1 = New System.Windows.Forms.TextBox()
        Me.SubNet3 = New System.Windows.Forms.TextBox()
        Me.Subnet2 = New System.Windows.Forms.TextBox()
        Me.LastSubnetMask = New System.Windows.Forms.TextBox()
        Me.txtLastDevName = New System.Windows.Forms.TextBox()
        Me.txtLastBOP = New System.Windows.Forms.TextBox()
        Me.txtLastDevNo = New System.Windows.Forms.TextBox()
        Me.txtPre7_7 = New System.Windows.Forms.TextBox()
        Me.cbxPreVersion = New System.Windows.Forms.CheckBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.txtRetIP_1 = New System.Windows.Forms.TextBox()
        Me.txtRetIP_4 = New System.Windows.Forms.TextBox()
        Me.txtRetIP_2 = New System.Windows.Forms.TextBox()
        Me.txtRetIP_3 = New System.Windows.Forms.TextBox()
        Me.txtLastIP = New System.Windows.Forms.TextBox()
        Me.txtCommStatus = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.txtIP_1 = New System.Windows.Forms.TextBox()
        Me.txtIP_4 = New System.Windows.Forms.TextBox()
        Me.txtIP_2 = New System.Windows.Forms.TextBox()
        Me.txtIP_3 = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtCardSetupFlag = New System.Windows.Forms.TextBox()
        Me.lblNAsetupFlag = New System.Windows.Forms.Label()
        Me.GetNet = New System.Windows.Forms.Button()
        Me.sendnet = New System.Windows.Forms.Button()
        Me.ofdObjectList = New System.Windows.Forms.OpenFileDialog()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.lblProgBarDesc = New System.Windows.Forms.Label()
        Me.lblProgDesc2 = New System.Windows.Forms.Label()
        Me.lblSoftwareVersion = New System.Windows.Forms.Label()
        Me.tmrCommStatus = New System.Windows.Forms.Timer(Me.components)
        Me.tabNetwork.SuspendLayout()
        Me.tabBACTest.SuspendLayout()
        Me.gbxReadProperty.SuspendLayout()
        Me.gbxUnconfirmRequest.SuspendLayout()
        Me.tabEthCard.SuspendLayout()
        Me.tabDataFlow.SuspendLayout()
        Me.tabSetting.SuspendLayout()
        Me.gbxDocument.SuspendLayout()
        Me.tabObjectList.SuspendLayout()
        CType(Me.objEditLV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.gbxSetting.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtMachine
        '
        Me.txtMachine.BackColor = System.Drawing.Color.White
        Me.txtMachine.Enabled = False
        Me.txtMachine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMachine.Location = New System.Drawing.Point(123, 6)
        Me.txtMachine.Name = "txtMachine"
        Me.txtMachine.ReadOnly = True
        Me.txtMachine.Size = New System.Drawing.Size(200, 21)
        Me.txtMachine.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(59, 36)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Target IP:"
        '
        'btnReadBACnet
        '
        Me.btnReadBACnet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReadBACnet.Location = New System.Drawing.Point(201, 60)
        Me.btnReadBACnet.Name = "btnReadBACnet"
        Me.btnReadBACnet.Size = New System.Drawing.Size(68, 43)
        Me.btnReadBACnet.TabIndex = 6
        Me.btnReadBACnet.Text = "Connect"
        Me.btnReadBACnet.UseVisualStyleBackColor = True
        '
        'txtPort
        '
        Me.txtPort.BackColor = System.Drawing.Color.White
        Me.txtPort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPort.ForeColor = System.Drawing.Color.Green
        Me.txtPort.Location = New System.Drawing.Point(134, 59)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(51, 20)
        Me.txtPort.TabIndex = 5
        Me.txtPort.Text = "47808"
        Me.txtPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(89, 62)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(34, 13)
        Me.Label8.TabIndex = 18
        Me.Label8.Text = "Port:"
        '
        'btnBACnetTest
        '
        Me.btnBACnetTest.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBACnetTest.Location = New System.Drawing.Point(22, 92)
        Me.btnBACnetTest.Name = "btnBACnetTest"
        Me.btnBACnetTest.Size = New System.Drawing.Size(197, 43)
        Me.btnBACnetTest.TabIndex = 40
        Me.btnBACnetTest.Text = "Open BACnet Test"
        Me.btnBACnetTest.UseVisualStyleBackColor = True
        '
        'txtDevNo
        '
        Me.txtDevNo.BackColor = System.Drawing.Color.White
        Me.txtDevNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDevNo.Location = New System.Drawing.Point(533, 46)
        Me.txtDevNo.Name = "txtDevNo"
        Me.txtDevNo.Size = New System.Drawing.Size(126, 20)
        Me.txtDevNo.TabIndex = 6
        Me.txtDevNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBOP
        '
        Me.txtBOP.BackColor = System.Drawing.Color.White
        Me.txtBOP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBOP.Location = New System.Drawing.Point(533, 86)
        Me.txtBOP.Name = "txtBOP"
        Me.txtBOP.Size = New System.Drawing.Size(126, 20)
        Me.txtBOP.TabIndex = 7
        Me.txtBOP.Text = "256"
        Me.txtBOP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtDevName
        '
        Me.txtDevName.BackColor = System.Drawing.Color.White
        Me.txtDevName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDevName.Location = New System.Drawing.Point(465, 123)
        Me.txtDevName.Name = "txtDevName"
        Me.txtDevName.Size = New System.Drawing.Size(208, 20)
        Me.txtDevName.TabIndex = 8
        Me.txtDevName.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(549, 30)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(98, 13)
        Me.Label9.TabIndex = 24
        Me.Label9.Text = "Device Number "
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(536, 72)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(123, 13)
        Me.Label10.TabIndex = 25
        Me.Label10.Text = "Object Base Number"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(528, 107)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(83, 13)
        Me.Label11.TabIndex = 26
        Me.Label11.Text = "Device Name"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(23, 86)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(100, 13)
        Me.Label12.TabIndex = 27
        Me.Label12.Text = "Version Number:"
        '
        'txtVer
        '
        Me.txtVer.BackColor = System.Drawing.Color.White
        Me.txtVer.Enabled = False
        Me.txtVer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVer.Location = New System.Drawing.Point(134, 83)
        Me.txtVer.Name = "txtVer"
        Me.txtVer.ReadOnly = True
        Me.txtVer.Size = New System.Drawing.Size(51, 20)
        Me.txtVer.TabIndex = 28
        Me.txtVer.TabStop = False
        Me.txtVer.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'clbSetupFlag
        '
        Me.clbSetupFlag.BackColor = System.Drawing.SystemColors.Info
        Me.clbSetupFlag.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.clbSetupFlag.FormattingEnabled = True
        Me.clbSetupFlag.Items.AddRange(New Object() {"iDim/iDH Analog Objects", "XDim Analog Objects", "Photocell Analog Objects", "Switch Binary Output Objects", "Group Binary Output Objects", "Relay (LCP/XBus Zones) Binary Output Objects"})
        Me.clbSetupFlag.Location = New System.Drawing.Point(12, 20)
        Me.clbSetupFlag.Name = "clbSetupFlag"
        Me.clbSetupFlag.Size = New System.Drawing.Size(301, 94)
        Me.clbSetupFlag.TabIndex = 32
        '
        'btnReset
        '
        Me.btnReset.Enabled = False
        Me.btnReset.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReset.Location = New System.Drawing.Point(415, 67)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(100, 23)
        Me.btnReset.TabIndex = 33
        Me.btnReset.Text = "Reset Card"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.Location = New System.Drawing.Point(651, 281)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(75, 23)
        Me.btnExit.TabIndex = 34
        Me.btnExit.Text = "Exit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'txtLastReturnIP
        '
        Me.txtLastReturnIP.BackColor = System.Drawing.Color.White
        Me.txtLastReturnIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLastReturnIP.Location = New System.Drawing.Point(652, 230)
        Me.txtLastReturnIP.Name = "txtLastReturnIP"
        Me.txtLastReturnIP.Size = New System.Drawing.Size(18, 20)
        Me.txtLastReturnIP.TabIndex = 10
        Me.txtLastReturnIP.Visible = False
        '
        'cbxReturnIP
        '
        Me.cbxReturnIP.AutoSize = True
        Me.cbxReturnIP.BackColor = System.Drawing.SystemColors.Control
        Me.cbxReturnIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxReturnIP.Location = New System.Drawing.Point(510, 205)
        Me.cbxReturnIP.Name = "cbxReturnIP"
        Me.cbxReturnIP.Size = New System.Drawing.Size(165, 17)
        Me.cbxReturnIP.TabIndex = 9
        Me.cbxReturnIP.Text = "Force Return IP Address"
        Me.cbxReturnIP.UseVisualStyleBackColor = False
        '
        'btnWrite
        '
        Me.btnWrite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWrite.Location = New System.Drawing.Point(415, 38)
        Me.btnWrite.Name = "btnWrite"
        Me.btnWrite.Size = New System.Drawing.Size(100, 23)
        Me.btnWrite.TabIndex = 37
        Me.btnWrite.Text = "Write to Card"
        Me.btnWrite.UseVisualStyleBackColor = True
        '
        'lvwEthernet
        '
        Me.lvwEthernet.FullRowSelect = True
        Me.lvwEthernet.Location = New System.Drawing.Point(6, 32)
        Me.lvwEthernet.MultiSelect = False
        Me.lvwEthernet.Name = "lvwEthernet"
        Me.lvwEthernet.Size = New System.Drawing.Size(716, 114)
        Me.lvwEthernet.TabIndex = 38
        Me.lvwEthernet.UseCompatibleStateImageBehavior = False
        Me.lvwEthernet.View = System.Windows.Forms.View.Details
        '
        'tabNetwork
        '
        Me.tabNetwork.Controls.Add(Me.tabBACTest)
        Me.tabNetwork.Controls.Add(Me.tabEthCard)
        Me.tabNetwork.Controls.Add(Me.tabDataFlow)
        Me.tabNetwork.Controls.Add(Me.tabSetting)
        Me.tabNetwork.Controls.Add(Me.tabObjectList)
        Me.tabNetwork.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabNetwork.Location = New System.Drawing.Point(12, 310)
        Me.tabNetwork.Name = "tabNetwork"
        Me.tabNetwork.SelectedIndex = 0
        Me.tabNetwork.Size = New System.Drawing.Size(747, 334)
        Me.tabNetwork.TabIndex = 39
        '
        'tabBACTest
        '
        Me.tabBACTest.AutoScroll = True
        Me.tabBACTest.Controls.Add(Me.gbxReadProperty)
        Me.tabBACTest.Controls.Add(Me.gbxUnconfirmRequest)
        Me.tabBACTest.Location = New System.Drawing.Point(4, 22)
        Me.tabBACTest.Name = "tabBACTest"
        Me.tabBACTest.Size = New System.Drawing.Size(739, 308)
        Me.tabBACTest.TabIndex = 3
        Me.tabBACTest.Text = "Simple Test"
        Me.tabBACTest.UseVisualStyleBackColor = True
        '
        'gbxReadProperty
        '
        Me.gbxReadProperty.Controls.Add(Me.Label6)
        Me.gbxReadProperty.Controls.Add(Me.txtObjCount)
        Me.gbxReadProperty.Controls.Add(Me.lblBOPselected)
        Me.gbxReadProperty.Controls.Add(Me.Label4)
        Me.gbxReadProperty.Controls.Add(Me.txtObjType)
        Me.gbxReadProperty.Controls.Add(Me.btnStatusUpdate)
        Me.gbxReadProperty.Controls.Add(Me.btnStatusON)
        Me.gbxReadProperty.Controls.Add(Me.btnStatusOFF)
        Me.gbxReadProperty.Controls.Add(Me.Label3)
        Me.gbxReadProperty.Controls.Add(Me.txtStatusDisplay)
        Me.gbxReadProperty.Controls.Add(Me.txtObjectID)
        Me.gbxReadProperty.Controls.Add(Me.lvwObjectBACnet)
        Me.gbxReadProperty.Controls.Add(Me.txtHistObjectList)
        Me.gbxReadProperty.Controls.Add(Me.cbxScanOutput)
        Me.gbxReadProperty.Controls.Add(Me.txtObjectList)
        Me.gbxReadProperty.Controls.Add(Me.btnReadScan)
        Me.gbxReadProperty.Location = New System.Drawing.Point(241, 14)
        Me.gbxReadProperty.Name = "gbxReadProperty"
        Me.gbxReadProperty.Size = New System.Drawing.Size(484, 287)
        Me.gbxReadProperty.TabIndex = 2
        Me.gbxReadProperty.TabStop = False
        Me.gbxReadProperty.Text = "ReadProperty"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(281, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(85, 13)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "Object Count:"
        '
        'txtObjCount
        '
        Me.txtObjCount.BackColor = System.Drawing.Color.White
        Me.txtObjCount.Enabled = False
        Me.txtObjCount.ForeColor = System.Drawing.Color.Black
        Me.txtObjCount.Location = New System.Drawing.Point(366, 13)
        Me.txtObjCount.Name = "txtObjCount"
        Me.txtObjCount.Size = New System.Drawing.Size(52, 20)
        Me.txtObjCount.TabIndex = 16
        Me.txtObjCount.Text = "0"
        '
        'lblBOPselected
        '
        Me.lblBOPselected.AutoSize = True
        Me.lblBOPselected.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBOPselected.Location = New System.Drawing.Point(136, 265)
        Me.lblBOPselected.Name = "lblBOPselected"
        Me.lblBOPselected.Size = New System.Drawing.Size(0, 15)
        Me.lblBOPselected.TabIndex = 15
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(206, 265)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(47, 13)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Status:"
        '
        'txtObjType
        '
        Me.txtObjType.Location = New System.Drawing.Point(30, 260)
        Me.txtObjType.Name = "txtObjType"
        Me.txtObjType.Size = New System.Drawing.Size(18, 20)
        Me.txtObjType.TabIndex = 12
        Me.txtObjType.Visible = False
        '
        'btnStatusUpdate
        '
        Me.btnStatusUpdate.BackColor = System.Drawing.Color.Yellow
        Me.btnStatusUpdate.Location = New System.Drawing.Point(361, 260)
        Me.btnStatusUpdate.Name = "btnStatusUpdate"
        Me.btnStatusUpdate.Size = New System.Drawing.Size(58, 23)
        Me.btnStatusUpdate.TabIndex = 11
        Me.btnStatusUpdate.Text = "Update"
        Me.btnStatusUpdate.UseVisualStyleBackColor = False
        Me.btnStatusUpdate.Visible = False
        '
        'btnStatusON
        '
        Me.btnStatusON.BackColor = System.Drawing.Color.Lime
        Me.btnStatusON.Location = New System.Drawing.Point(259, 260)
        Me.btnStatusON.Name = "btnStatusON"
        Me.btnStatusON.Size = New System.Drawing.Size(48, 23)
        Me.btnStatusON.TabIndex = 10
        Me.btnStatusON.Text = "ON"
        Me.btnStatusON.UseVisualStyleBackColor = False
        Me.btnStatusON.Visible = False
        '
        'btnStatusOFF
        '
        Me.btnStatusOFF.BackColor = System.Drawing.Color.Red
        Me.btnStatusOFF.Location = New System.Drawing.Point(311, 260)
        Me.btnStatusOFF.Name = "btnStatusOFF"
        Me.btnStatusOFF.Size = New System.Drawing.Size(48, 23)
        Me.btnStatusOFF.TabIndex = 9
        Me.btnStatusOFF.Text = "OFF"
        Me.btnStatusOFF.UseVisualStyleBackColor = False
        Me.btnStatusOFF.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 265)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(102, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Selected Object:"
        '
        'txtStatusDisplay
        '
        Me.txtStatusDisplay.BackColor = System.Drawing.Color.White
        Me.txtStatusDisplay.ForeColor = System.Drawing.Color.Blue
        Me.txtStatusDisplay.Location = New System.Drawing.Point(259, 263)
        Me.txtStatusDisplay.Name = "txtStatusDisplay"
        Me.txtStatusDisplay.Size = New System.Drawing.Size(100, 20)
        Me.txtStatusDisplay.TabIndex = 7
        Me.txtStatusDisplay.Text = "Not Selected"
        '
        'txtObjectID
        '
        Me.txtObjectID.Enabled = False
        Me.txtObjectID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtObjectID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtObjectID.Location = New System.Drawing.Point(9, 260)
        Me.txtObjectID.Name = "txtObjectID"
        Me.txtObjectID.Size = New System.Drawing.Size(18, 20)
        Me.txtObjectID.TabIndex = 6
        Me.txtObjectID.Visible = False
        '
        'lvwObjectBACnet
        '
        Me.lvwObjectBACnet.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.objID, Me.objType, Me.objName})
        Me.lvwObjectBACnet.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lvwObjectBACnet.FullRowSelect = True
        Me.lvwObjectBACnet.Location = New System.Drawing.Point(14, 70)
        Me.lvwObjectBACnet.MultiSelect = False
        Me.lvwObjectBACnet.Name = "lvwObjectBACnet"
        Me.lvwObjectBACnet.Size = New System.Drawing.Size(455, 176)
        Me.lvwObjectBACnet.TabIndex = 5
        Me.lvwObjectBACnet.UseCompatibleStateImageBehavior = False
        Me.lvwObjectBACnet.View = System.Windows.Forms.View.Details
        '
        'objID
        '
        Me.objID.Text = "Object ID"
        Me.objID.Width = 125
        '
        'objType
        '
        Me.objType.Text = "Type"
        Me.objType.Width = 50
        '
        'objName
        '
        Me.objName.Text = "Object Name"
        Me.objName.Width = 210
        '
        'txtHistObjectList
        '
        Me.txtHistObjectList.Location = New System.Drawing.Point(389, 32)
        Me.txtHistObjectList.Name = "txtHistObjectList"
        Me.txtHistObjectList.Size = New System.Drawing.Size(31, 20)
        Me.txtHistObjectList.TabIndex = 4
        Me.txtHistObjectList.Text = "BACnetObjectList.csv"
        Me.txtHistObjectList.Visible = False
        '
        'cbxScanOutput
        '
        Me.cbxScanOutput.AutoSize = True
        Me.cbxScanOutput.Enabled = False
        Me.cbxScanOutput.Location = New System.Drawing.Point(88, 16)
        Me.cbxScanOutput.Name = "cbxScanOutput"
        Me.cbxScanOutput.Size = New System.Drawing.Size(136, 17)
        Me.cbxScanOutput.TabIndex = 3
        Me.cbxScanOutput.Text = "Scan to Output File"
        Me.cbxScanOutput.UseVisualStyleBackColor = True
        '
        'txtObjectList
        '
        Me.txtObjectList.Enabled = False
        Me.txtObjectList.Location = New System.Drawing.Point(88, 39)
        Me.txtObjectList.Name = "txtObjectList"
        Me.txtObjectList.Size = New System.Drawing.Size(332, 20)
        Me.txtObjectList.TabIndex = 1
        Me.txtObjectList.Text = "BACnetObjectList.csv"
        '
        'btnReadScan
        '
        Me.btnReadScan.Enabled = False
        Me.btnReadScan.Location = New System.Drawing.Point(14, 17)
        Me.btnReadScan.Name = "btnReadScan"
        Me.btnReadScan.Size = New System.Drawing.Size(64, 47)
        Me.btnReadScan.TabIndex = 0
        Me.btnReadScan.Text = "Scan" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Current" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Table"
        Me.btnReadScan.UseVisualStyleBackColor = True
        '
        'gbxUnconfirmRequest
        '
        Me.gbxUnconfirmRequest.Controls.Add(Me.IAmDevNum)
        Me.gbxUnconfirmRequest.Controls.Add(Me.btnIAm)
        Me.gbxUnconfirmRequest.Controls.Add(Me.SADRValue)
        Me.gbxUnconfirmRequest.Controls.Add(Me.SADRNetNum)
        Me.gbxUnconfirmRequest.Controls.Add(Me.UseSADR)
        Me.gbxUnconfirmRequest.Controls.Add(Me.USEDADR)
        Me.gbxUnconfirmRequest.Controls.Add(Me.lblVendorName)
        Me.gbxUnconfirmRequest.Controls.Add(Me.Label2)
        Me.gbxUnconfirmRequest.Controls.Add(Me.lblVendorID)
        Me.gbxUnconfirmRequest.Controls.Add(Me.lblSegSupport)
        Me.gbxUnconfirmRequest.Controls.Add(Me.lblMaxAPDU)
        Me.gbxUnconfirmRequest.Controls.Add(Me.Label7)
        Me.gbxUnconfirmRequest.Controls.Add(Me.Label13)
        Me.gbxUnconfirmRequest.Controls.Add(Me.Label14)
        Me.gbxUnconfirmRequest.Controls.Add(Me.cbxWhoGlobal)
        Me.gbxUnconfirmRequest.Controls.Add(Me.lblWhoDevNo)
        Me.gbxUnconfirmRequest.Controls.Add(Me.txtWhoDevNo)
        Me.gbxUnconfirmRequest.Controls.Add(Me.btnWhoIs)
        Me.gbxUnconfirmRequest.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxUnconfirmRequest.Location = New System.Drawing.Point(10, 14)
        Me.gbxUnconfirmRequest.Name = "gbxUnconfirmRequest"
        Me.gbxUnconfirmRequest.Size = New System.Drawing.Size(224, 287)
        Me.gbxUnconfirmRequest.TabIndex = 1
        Me.gbxUnconfirmRequest.TabStop = False
        Me.gbxUnconfirmRequest.Text = "Unconfirmed Request : Who-Is"
        '
        'IAmDevNum
        '
        Me.IAmDevNum.Location = New System.Drawing.Point(104, 179)
        Me.IAmDevNum.Name = "IAmDevNum"
        Me.IAmDevNum.Size = New System.Drawing.Size(112, 20)
        Me.IAmDevNum.TabIndex = 30
        Me.IAmDevNum.Text = "I-Am Dev # (Dec)"
        '
        'btnIAm
        '
        Me.btnIAm.Location = New System.Drawing.Point(10, 148)
        Me.btnIAm.Name = "btnIAm"
        Me.btnIAm.Size = New System.Drawing.Size(61, 47)
        Me.btnIAm.TabIndex = 29
        Me.btnIAm.Text = "I-Am"
        Me.btnIAm.UseVisualStyleBackColor = True
        '
        'SADRValue
        '
        Me.SADRValue.Location = New System.Drawing.Point(103, 147)
        Me.SADRValue.Name = "SADRValue"
        Me.SADRValue.Size = New System.Drawing.Size(112, 20)
        Me.SADRValue.TabIndex = 28
        Me.SADRValue.Text = "MAC (Hex w/ ':')"
        '
        'SADRNetNum
        '
        Me.SADRNetNum.Location = New System.Drawing.Point(103, 121)
        Me.SADRNetNum.Name = "SADRNetNum"
        Me.SADRNetNum.Size = New System.Drawing.Size(112, 20)
        Me.SADRNetNum.TabIndex = 27
        Me.SADRNetNum.Text = "Network # (Hex)"
        '
        'UseSADR
        '
        Me.UseSADR.AutoSize = True
        Me.UseSADR.Location = New System.Drawing.Point(10, 123)
        Me.UseSADR.Name = "UseSADR"
        Me.UseSADR.Size = New System.Drawing.Size(86, 17)
        Me.UseSADR.TabIndex = 26
        Me.UseSADR.Text = "Use SADR"
        Me.UseSADR.UseVisualStyleBackColor = True
        '
        'USEDADR
        '
        Me.USEDADR.AutoSize = True
        Me.USEDADR.Location = New System.Drawing.Point(9, 100)
        Me.USEDADR.Name = "USEDADR"
        Me.USEDADR.Size = New System.Drawing.Size(178, 17)
        Me.USEDADR.TabIndex = 25
        Me.USEDADR.Text = "Use DADR (Bcst-FF:FF:00)"
        Me.USEDADR.UseVisualStyleBackColor = True
        '
        'lblVendorName
        '
        Me.lblVendorName.BackColor = System.Drawing.Color.White
        Me.lblVendorName.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVendorName.ForeColor = System.Drawing.Color.Black
        Me.lblVendorName.Location = New System.Drawing.Point(10, 265)
        Me.lblVendorName.Margin = New System.Windows.Forms.Padding(1)
        Me.lblVendorName.Name = "lblVendorName"
        Me.lblVendorName.ReadOnly = True
        Me.lblVendorName.Size = New System.Drawing.Size(203, 18)
        Me.lblVendorName.TabIndex = 18
        Me.lblVendorName.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(133, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(25, 13)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "OR"
        '
        'lblVendorID
        '
        Me.lblVendorID.BackColor = System.Drawing.Color.White
        Me.lblVendorID.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblVendorID.Location = New System.Drawing.Point(139, 249)
        Me.lblVendorID.Name = "lblVendorID"
        Me.lblVendorID.Size = New System.Drawing.Size(74, 13)
        Me.lblVendorID.TabIndex = 15
        Me.lblVendorID.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSegSupport
        '
        Me.lblSegSupport.BackColor = System.Drawing.Color.White
        Me.lblSegSupport.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSegSupport.Location = New System.Drawing.Point(139, 233)
        Me.lblSegSupport.Name = "lblSegSupport"
        Me.lblSegSupport.Size = New System.Drawing.Size(73, 13)
        Me.lblSegSupport.TabIndex = 14
        Me.lblSegSupport.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMaxAPDU
        '
        Me.lblMaxAPDU.BackColor = System.Drawing.Color.White
        Me.lblMaxAPDU.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMaxAPDU.Location = New System.Drawing.Point(139, 217)
        Me.lblMaxAPDU.Name = "lblMaxAPDU"
        Me.lblMaxAPDU.Size = New System.Drawing.Size(73, 13)
        Me.lblMaxAPDU.TabIndex = 13
        Me.lblMaxAPDU.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(69, 249)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 13)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Vendor ID"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(29, 233)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(104, 13)
        Me.Label13.TabIndex = 11
        Me.Label13.Text = "Segment Support"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(7, 217)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(126, 13)
        Me.Label14.TabIndex = 10
        Me.Label14.Text = "Max APDU Accepted"
        '
        'cbxWhoGlobal
        '
        Me.cbxWhoGlobal.AutoSize = True
        Me.cbxWhoGlobal.Checked = True
        Me.cbxWhoGlobal.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxWhoGlobal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbxWhoGlobal.Location = New System.Drawing.Point(97, 19)
        Me.cbxWhoGlobal.Name = "cbxWhoGlobal"
        Me.cbxWhoGlobal.Size = New System.Drawing.Size(104, 17)
        Me.cbxWhoGlobal.TabIndex = 9
        Me.cbxWhoGlobal.Text = "Seek Globally"
        Me.cbxWhoGlobal.UseVisualStyleBackColor = True
        '
        'lblWhoDevNo
        '
        Me.lblWhoDevNo.AutoSize = True
        Me.lblWhoDevNo.Enabled = False
        Me.lblWhoDevNo.Location = New System.Drawing.Point(79, 53)
        Me.lblWhoDevNo.Name = "lblWhoDevNo"
        Me.lblWhoDevNo.Size = New System.Drawing.Size(135, 13)
        Me.lblWhoDevNo.TabIndex = 2
        Me.lblWhoDevNo.Text = "Target Device Number"
        '
        'txtWhoDevNo
        '
        Me.txtWhoDevNo.Enabled = False
        Me.txtWhoDevNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWhoDevNo.Location = New System.Drawing.Point(82, 68)
        Me.txtWhoDevNo.Name = "txtWhoDevNo"
        Me.txtWhoDevNo.Size = New System.Drawing.Size(131, 20)
        Me.txtWhoDevNo.TabIndex = 1
        '
        'btnWhoIs
        '
        Me.btnWhoIs.Location = New System.Drawing.Point(12, 22)
        Me.btnWhoIs.Name = "btnWhoIs"
        Me.btnWhoIs.Size = New System.Drawing.Size(61, 47)
        Me.btnWhoIs.TabIndex = 0
        Me.btnWhoIs.Text = "Who-Is"
        Me.btnWhoIs.UseVisualStyleBackColor = True
        '
        'tabEthCard
        '
        Me.tabEthCard.BackColor = System.Drawing.Color.Transparent
        Me.tabEthCard.Controls.Add(Me.Label1)
        Me.tabEthCard.Controls.Add(Me.txtMachine)
        Me.tabEthCard.Controls.Add(Me.lvwEthernet)
        Me.tabEthCard.Location = New System.Drawing.Point(4, 22)
        Me.tabEthCard.Name = "tabEthCard"
        Me.tabEthCard.Padding = New System.Windows.Forms.Padding(3)
        Me.tabEthCard.Size = New System.Drawing.Size(739, 308)
        Me.tabEthCard.TabIndex = 0
        Me.tabEthCard.Text = "Ethernet Connection"
        Me.tabEthCard.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(108, 15)
        Me.Label1.TabIndex = 39
        Me.Label1.Text = "Machine Name:"
        '
        'tabDataFlow
        '
        Me.tabDataFlow.BackColor = System.Drawing.Color.Transparent
        Me.tabDataFlow.Controls.Add(Me.txtRecDec)
        Me.tabDataFlow.Controls.Add(Me.txtRecHex)
        Me.tabDataFlow.Location = New System.Drawing.Point(4, 22)
        Me.tabDataFlow.Name = "tabDataFlow"
        Me.tabDataFlow.Padding = New System.Windows.Forms.Padding(3)
        Me.tabDataFlow.Size = New System.Drawing.Size(739, 308)
        Me.tabDataFlow.TabIndex = 1
        Me.tabDataFlow.Text = "Data Capture"
        Me.tabDataFlow.UseVisualStyleBackColor = True
        '
        'txtRecDec
        '
        Me.txtRecDec.BackColor = System.Drawing.Color.White
        Me.txtRecDec.Location = New System.Drawing.Point(547, 16)
        Me.txtRecDec.Name = "txtRecDec"
        Me.txtRecDec.ReadOnly = True
        Me.txtRecDec.Size = New System.Drawing.Size(184, 174)
        Me.txtRecDec.TabIndex = 40
        Me.txtRecDec.Text = ""
        '
        'txtRecHex
        '
        Me.txtRecHex.BackColor = System.Drawing.Color.White
        Me.txtRecHex.Location = New System.Drawing.Point(3, 16)
        Me.txtRecHex.Name = "txtRecHex"
        Me.txtRecHex.ReadOnly = True
        Me.txtRecHex.Size = New System.Drawing.Size(523, 174)
        Me.txtRecHex.TabIndex = 40
        Me.txtRecHex.Text = ""
        '
        'tabSetting
        '
        Me.tabSetting.Controls.Add(Me.Label16)
        Me.tabSetting.Controls.Add(Me.gbxDocument)
        Me.tabSetting.Controls.Add(Me.rtbText)
        Me.tabSetting.Controls.Add(Me.btnActiveSet)
        Me.tabSetting.Controls.Add(Me.lblTechPWD)
        Me.tabSetting.Controls.Add(Me.txtTechPWD)
        Me.tabSetting.Controls.Add(Me.cbxLCDTech)
        Me.tabSetting.Controls.Add(Me.btnBACnetTest)
        Me.tabSetting.Location = New System.Drawing.Point(4, 22)
        Me.tabSetting.Name = "tabSetting"
        Me.tabSetting.Size = New System.Drawing.Size(739, 308)
        Me.tabSetting.TabIndex = 2
        Me.tabSetting.Text = "Setting"
        Me.tabSetting.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label16.Location = New System.Drawing.Point(6, 9)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(225, 45)
        Me.Label16.TabIndex = 45
        Me.Label16.Text = "Entering your password and clicking ""Open Bacnet Test"" will enable the Bacnet Tes" & _
            "ter software"
        '
        'gbxDocument
        '
        Me.gbxDocument.Controls.Add(Me.btnAbout)
        Me.gbxDocument.Controls.Add(Me.Button1)
        Me.gbxDocument.Location = New System.Drawing.Point(22, 139)
        Me.gbxDocument.Name = "gbxDocument"
        Me.gbxDocument.Size = New System.Drawing.Size(203, 54)
        Me.gbxDocument.TabIndex = 44
        Me.gbxDocument.TabStop = False
        Me.gbxDocument.Text = "Documentation"
        '
        'btnAbout
        '
        Me.btnAbout.Location = New System.Drawing.Point(12, 19)
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.Size = New System.Drawing.Size(75, 23)
        Me.btnAbout.TabIndex = 43
        Me.btnAbout.Text = "About"
        Me.btnAbout.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(107, 19)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 42
        Me.Button1.Text = "Read Me"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'rtbText
        '
        Me.rtbText.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.rtbText.Location = New System.Drawing.Point(234, 3)
        Me.rtbText.Name = "rtbText"
        Me.rtbText.ReadOnly = True
        Me.rtbText.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.rtbText.Size = New System.Drawing.Size(491, 193)
        Me.rtbText.TabIndex = 43
        Me.rtbText.Text = ""
        '
        'btnActiveSet
        '
        Me.btnActiveSet.Location = New System.Drawing.Point(227, 156)
        Me.btnActiveSet.Name = "btnActiveSet"
        Me.btnActiveSet.Size = New System.Drawing.Size(97, 44)
        Me.btnActiveSet.TabIndex = 3
        Me.btnActiveSet.Text = "Activate New Setting"
        Me.btnActiveSet.UseVisualStyleBackColor = True
        Me.btnActiveSet.Visible = False
        '
        'lblTechPWD
        '
        Me.lblTechPWD.AutoSize = True
        Me.lblTechPWD.Location = New System.Drawing.Point(19, 68)
        Me.lblTechPWD.Name = "lblTechPWD"
        Me.lblTechPWD.Size = New System.Drawing.Size(65, 13)
        Me.lblTechPWD.TabIndex = 2
        Me.lblTechPWD.Text = "Password:"
        '
        'txtTechPWD
        '
        Me.txtTechPWD.Location = New System.Drawing.Point(88, 65)
        Me.txtTechPWD.Name = "txtTechPWD"
        Me.txtTechPWD.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtTechPWD.Size = New System.Drawing.Size(131, 20)
        Me.txtTechPWD.TabIndex = 1
        '
        'cbxLCDTech
        '
        Me.cbxLCDTech.AutoSize = True
        Me.cbxLCDTech.Location = New System.Drawing.Point(219, 176)
        Me.cbxLCDTech.Name = "cbxLCDTech"
        Me.cbxLCDTech.Size = New System.Drawing.Size(199, 17)
        Me.cbxLCDTech.TabIndex = 0
        Me.cbxLCDTech.Text = "Check if you are Fabrikam Tech."
        Me.cbxLCDTech.UseVisualStyleBackColor = True
        Me.cbxLCDTech.Visible = False
        '
        'tabObjectList
        '
        Me.tabObjectList.Controls.Add(Me.objEditLV)
        Me.tabObjectList.Controls.Add(Me.Panel3)
        Me.tabObjectList.Location = New System.Drawing.Point(4, 22)
        Me.tabObjectList.Name = "tabObjectList"
        Me.tabObjectList.Size = New System.Drawing.Size(739, 308)
        Me.tabObjectList.TabIndex = 4
        Me.tabObjectList.Text = "Create Object List"
        Me.tabObjectList.UseVisualStyleBackColor = True
        '
        'objEditLV
        '
        Me.objEditLV.AllowUserToAddRows = False
        Me.objEditLV.AllowUserToDeleteRows = False
        Me.objEditLV.AllowUserToResizeRows = False
        Me.objEditLV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.objEditLV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.objEditLV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.SelObject, Me.ObjID2, Me.ObjType2, Me.ObjName2, Me.objDesc, Me.DecimalNumber, Me.ObjLCP, Me.ObjAbs})
        Me.objEditLV.Location = New System.Drawing.Point(193, 9)
        Me.objEditLV.Name = "objEditLV"
        Me.objEditLV.RowHeadersVisible = False
        Me.objEditLV.Size = New System.Drawing.Size(543, 177)
        Me.objEditLV.TabIndex = 53
        '
        'SelObject
        '
        Me.SelObject.HeaderText = "Select"
        Me.SelObject.Name = "SelObject"
        Me.SelObject.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.SelObject.Width = 49
        '
        'ObjID2
        '
        Me.ObjID2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.ObjID2.HeaderText = "Object ID"
        Me.ObjID2.Name = "ObjID2"
        Me.ObjID2.ReadOnly = True
        Me.ObjID2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ObjID2.Width = 120
        '
        'ObjType2
        '
        Me.ObjType2.HeaderText = "Type"
        Me.ObjType2.Name = "ObjType2"
        Me.ObjType2.ReadOnly = True
        Me.ObjType2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ObjType2.Width = 41
        '
        'ObjName2
        '
        Me.ObjName2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ObjName2.FillWeight = 30.0!
        Me.ObjName2.HeaderText = "Root"
        Me.ObjName2.Name = "ObjName2"
        Me.ObjName2.ReadOnly = True
        Me.ObjName2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'objDesc
        '
        Me.objDesc.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.objDesc.HeaderText = "Description"
        Me.objDesc.Name = "objDesc"
        Me.objDesc.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DecimalNumber
        '
        Me.DecimalNumber.HeaderText = "Column1"
        Me.DecimalNumber.Name = "DecimalNumber"
        Me.DecimalNumber.ReadOnly = True
        Me.DecimalNumber.Visible = False
        Me.DecimalNumber.Width = 80
        '
        'ObjLCP
        '
        Me.ObjLCP.HeaderText = "Column2"
        Me.ObjLCP.Name = "ObjLCP"
        Me.ObjLCP.Visible = False
        Me.ObjLCP.Width = 80
        '
        'ObjAbs
        '
        Me.ObjAbs.HeaderText = "Column3"
        Me.ObjAbs.Name = "ObjAbs"
        Me.ObjAbs.Visible = False
        Me.ObjAbs.Width = 80
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.btnUploadObjects)
        Me.Panel3.Controls.Add(Me.btnLoadUpload)
        Me.Panel3.Controls.Add(Me.txtFileToSave)
        Me.Panel3.Controls.Add(Me.ckbSaveUpload)
        Me.Panel3.Controls.Add(Me.Label15)
        Me.Panel3.Controls.Add(Me.SelNone)
        Me.Panel3.Controls.Add(Me.SelAll)
        Me.Panel3.Controls.Add(Me.btnScanObjects)
        Me.Panel3.Controls.Add(Me.btnForceListBuild)
        Me.Panel3.Location = New System.Drawing.Point(3, 3)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(189, 190)
        Me.Panel3.TabIndex = 52
        '
        'btnUploadObjects
        '
        Me.btnUploadObjects.Enabled = False
        Me.btnUploadObjects.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUploadObjects.Location = New System.Drawing.Point(14, 37)
        Me.btnUploadObjects.Name = "btnUploadObjects"
        Me.btnUploadObjects.Size = New System.Drawing.Size(162, 21)
        Me.btnUploadObjects.TabIndex = 61
        Me.btnUploadObjects.Text = "Upload Object List"
        Me.btnUploadObjects.UseVisualStyleBackColor = True
        '
        'btnLoadUpload
        '
        Me.btnLoadUpload.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLoadUpload.Location = New System.Drawing.Point(14, 156)
        Me.btnLoadUpload.Name = "btnLoadUpload"
        Me.btnLoadUpload.Size = New System.Drawing.Size(162, 21)
        Me.btnLoadUpload.TabIndex = 67
        Me.btnLoadUpload.Text = "Load Previous Data"
        Me.btnLoadUpload.UseVisualStyleBackColor = True
        '
        'txtFileToSave
        '
        Me.txtFileToSave.Location = New System.Drawing.Point(15, 130)
        Me.txtFileToSave.Name = "txtFileToSave"
        Me.txtFileToSave.Size = New System.Drawing.Size(161, 20)
        Me.txtFileToSave.TabIndex = 66
        Me.txtFileToSave.Text = "ObjectUpload.cln"
        '
        'ckbSaveUpload
        '
        Me.ckbSaveUpload.AutoSize = True
        Me.ckbSaveUpload.Checked = True
        Me.ckbSaveUpload.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckbSaveUpload.Location = New System.Drawing.Point(18, 112)
        Me.ckbSaveUpload.Name = "ckbSaveUpload"
        Me.ckbSaveUpload.Size = New System.Drawing.Size(138, 17)
        Me.ckbSaveUpload.TabIndex = 65
        Me.ckbSaveUpload.Text = "Save Upload In File"
        Me.ckbSaveUpload.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(27, 89)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(43, 13)
        Me.Label15.TabIndex = 64
        Me.Label15.Text = "Select"
        '
        'SelNone
        '
        Me.SelNone.Location = New System.Drawing.Point(132, 82)
        Me.SelNone.Name = "SelNone"
        Me.SelNone.Size = New System.Drawing.Size(45, 27)
        Me.SelNone.TabIndex = 63
        Me.SelNone.Text = "None"
        Me.SelNone.UseVisualStyleBackColor = True
        '
        'SelAll
        '
        Me.SelAll.Location = New System.Drawing.Point(76, 82)
        Me.SelAll.Name = "SelAll"
        Me.SelAll.Size = New System.Drawing.Size(45, 27)
        Me.SelAll.TabIndex = 62
        Me.SelAll.Text = "All"
        Me.SelAll.UseVisualStyleBackColor = True
        '
        'btnScanObjects
        '
        Me.btnScanObjects.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnScanObjects.Location = New System.Drawing.Point(14, 58)
        Me.btnScanObjects.Name = "btnScanObjects"
        Me.btnScanObjects.Size = New System.Drawing.Size(162, 21)
        Me.btnScanObjects.TabIndex = 54
        Me.btnScanObjects.Text = "Compare/Clone"
        Me.btnScanObjects.UseVisualStyleBackColor = True
        '
        'btnForceListBuild
        '
        Me.btnForceListBuild.Enabled = False
        Me.btnForceListBuild.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnForceListBuild.Location = New System.Drawing.Point(14, 14)
        Me.btnForceListBuild.Name = "btnForceListBuild"
        Me.btnForceListBuild.Size = New System.Drawing.Size(162, 23)
        Me.btnForceListBuild.TabIndex = 52
        Me.btnForceListBuild.Text = "Force Object List Rebuild"
        Me.btnForceListBuild.UseVisualStyleBackColor = True
        '
        'gbxSetting
        '
        Me.gbxSetting.Controls.Add(Me.SkipVIDError)
        Me.gbxSetting.Controls.Add(Me.LastIPMask)
        Me.gbxSetting.Controls.Add(Me.Label18)
        Me.gbxSetting.Controls.Add(Me.Panel5)
        Me.gbxSetting.Controls.Add(Me.NetNumber)
        Me.gbxSetting.Controls.Add(Me.UseNet)
        Me.gbxSetting.Controls.Add(Me.Label17)
        Me.gbxSetting.Controls.Add(Me.Panel4)
        Me.gbxSetting.Controls.Add(Me.LastSubnetMask)
        Me.gbxSetting.Controls.Add(Me.txtLastDevName)
        Me.gbxSetting.Controls.Add(Me.txtLastBOP)
        Me.gbxSetting.Controls.Add(Me.txtLastDevNo)
        Me.gbxSetting.Controls.Add(Me.txtPre7_7)
        Me.gbxSetting.Controls.Add(Me.cbxPreVersion)
        Me.gbxSetting.Controls.Add(Me.Panel2)
        Me.gbxSetting.Controls.Add(Me.btnWrite)
        Me.gbxSetting.Controls.Add(Me.btnReset)
        Me.gbxSetting.Controls.Add(Me.txtLastIP)
        Me.gbxSetting.Controls.Add(Me.txtCommStatus)
        Me.gbxSetting.Controls.Add(Me.Panel1)
        Me.gbxSetting.Controls.Add(Me.GroupBox2)
        Me.gbxSetting.Controls.Add(Me.txtLastReturnIP)
        Me.gbxSetting.Controls.Add(Me.cbxReturnIP)
        Me.gbxSetting.Controls.Add(Me.txtVer)
        Me.gbxSetting.Controls.Add(Me.Label12)
        Me.gbxSetting.Controls.Add(Me.Label11)
        Me.gbxSetting.Controls.Add(Me.btnReadBACnet)
        Me.gbxSetting.Controls.Add(Me.Label10)
        Me.gbxSetting.Controls.Add(Me.Label9)
        Me.gbxSetting.Controls.Add(Me.txtDevName)
        Me.gbxSetting.Controls.Add(Me.txtBOP)
        Me.gbxSetting.Controls.Add(Me.txtDevNo)
        Me.gbxSetting.Controls.Add(Me.Label8)
        Me.gbxSetting.Controls.Add(Me.txtPort)
        Me.gbxSetting.Controls.Add(Me.Label5)
        Me.gbxSetting.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxSetting.Location = New System.Drawing.Point(12, 12)
        Me.gbxSetting.Name = "gbxSetting"
        Me.gbxSetting.Size = New System.Drawing.Size(743, 263)
        Me.gbxSetting.TabIndex = 40
        Me.gbxSetting.TabStop = False
        Me.gbxSetting.Text = "BACnet Card Setting"
        '
        'SkipVIDError
        '
        Me.SkipVIDError.AutoSize = True
        Me.SkipVIDError.Location = New System.Drawing.Point(583, 148)
        Me.SkipVIDError.Name = "SkipVIDError"
        Me.SkipVIDError.Size = New System.Drawing.Size(116, 19)
        Me.SkipVIDError.TabIndex = 58
        Me.SkipVIDError.Text = "Skip VID Error"
        Me.SkipVIDError.UseVisualStyleBackColor = True
        Me.SkipVIDError.Visible = False
        '
        'LastIPMask
        '
        Me.LastIPMask.BackColor = System.Drawing.Color.White
        Me.LastIPMask.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LastIPMask.Location = New System.Drawing.Point(486, 185)
        Me.LastIPMask.Name = "LastIPMask"
        Me.LastIPMask.Size = New System.Drawing.Size(18, 20)
        Me.LastIPMask.TabIndex = 57
        Me.LastIPMask.Visible = False
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(372, 170)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(68, 13)
        Me.Label18.TabIndex = 56
        Me.Label18.Text = "IP Address"
        Me.Label18.Visible = False
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.White
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel5.Controls.Add(Me.TextBox10)
        Me.Panel5.Controls.Add(Me.TextBox11)
        Me.Panel5.Controls.Add(Me.TextBox12)
        Me.Panel5.Controls.Add(Me.IP4)
        Me.Panel5.Controls.Add(Me.IP1)
        Me.Panel5.Controls.Add(Me.IP3)
        Me.Panel5.Controls.Add(Me.IP2)
        Me.Panel5.Location = New System.Drawing.Point(345, 185)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(135, 22)
        Me.Panel5.TabIndex = 55
        Me.Panel5.Visible = False
        '
        'TextBox10
        '
        Me.TextBox10.BackColor = System.Drawing.Color.White
        Me.TextBox10.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox10.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox10.Location = New System.Drawing.Point(94, -8)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.ReadOnly = True
        Me.TextBox10.Size = New System.Drawing.Size(8, 25)
        Me.TextBox10.TabIndex = 44
        Me.TextBox10.TabStop = False
        Me.TextBox10.Text = "."
        Me.TextBox10.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox11
        '
        Me.TextBox11.BackColor = System.Drawing.Color.White
        Me.TextBox11.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox11.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox11.Location = New System.Drawing.Point(61, -8)
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.ReadOnly = True
        Me.TextBox11.Size = New System.Drawing.Size(8, 25)
        Me.TextBox11.TabIndex = 43
        Me.TextBox11.TabStop = False
        Me.TextBox11.Text = "."
        Me.TextBox11.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox12
        '
        Me.TextBox12.BackColor = System.Drawing.Color.White
        Me.TextBox12.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox12.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox12.Location = New System.Drawing.Point(28, -8)
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.ReadOnly = True
        Me.TextBox12.Size = New System.Drawing.Size(8, 25)
        Me.TextBox12.TabIndex = 42
        Me.TextBox12.TabStop = False
        Me.TextBox12.Text = "."
        Me.TextBox12.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'IP4
        '
        Me.IP4.BackColor = System.Drawing.Color.White
        Me.IP4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.IP4.ForeColor = System.Drawing.Color.Black
        Me.IP4.Location = New System.Drawing.Point(3, 2)
        Me.IP4.MaxLength = 3
        Me.IP4.Name = "IP4"
        Me.IP4.Size = New System.Drawing.Size(24, 14)
        Me.IP4.TabIndex = 0
        Me.IP4.Text = "0"
        Me.IP4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'IP1
        '
        Me.IP1.BackColor = System.Drawing.Color.White
        Me.IP1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.IP1.ForeColor = System.Drawing.Color.Black
        Me.IP1.Location = New System.Drawing.Point(102, 2)
        Me.IP1.MaxLength = 3
        Me.IP1.Name = "IP1"
        Me.IP1.Size = New System.Drawing.Size(24, 14)
        Me.IP1.TabIndex = 3
        Me.IP1.Text = "0"
        Me.IP1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'IP3
        '
        Me.IP3.BackColor = System.Drawing.Color.White
        Me.IP3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.IP3.ForeColor = System.Drawing.Color.Black
        Me.IP3.Location = New System.Drawing.Point(36, 2)
        Me.IP3.MaxLength = 3
        Me.IP3.Name = "IP3"
        Me.IP3.Size = New System.Drawing.Size(24, 14)
        Me.IP3.TabIndex = 1
        Me.IP3.Text = "0"
        Me.IP3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'IP2
        '
        Me.IP2.BackColor = System.Drawing.Color.White
        Me.IP2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.IP2.ForeColor = System.Drawing.Color.Black
        Me.IP2.Location = New System.Drawing.Point(69, 2)
        Me.IP2.MaxLength = 3
        Me.IP2.Name = "IP2"
        Me.IP2.Size = New System.Drawing.Size(24, 14)
        Me.IP2.TabIndex = 2
        Me.IP2.Text = "0"
        Me.IP2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'NetNumber
        '
        Me.NetNumber.Location = New System.Drawing.Point(468, 146)
        Me.NetNumber.Name = "NetNumber"
        Me.NetNumber.Size = New System.Drawing.Size(77, 21)
        Me.NetNumber.TabIndex = 54
        Me.NetNumber.Visible = False
        '
        'UseNet
        '
        Me.UseNet.AutoSize = True
        Me.UseNet.Location = New System.Drawing.Point(350, 148)
        Me.UseNet.Name = "UseNet"
        Me.UseNet.Size = New System.Drawing.Size(119, 19)
        Me.UseNet.TabIndex = 53
        Me.UseNet.Text = "Use Network #"
        Me.UseNet.UseVisualStyleBackColor = True
        Me.UseNet.Visible = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(372, 212)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(83, 13)
        Me.Label17.TabIndex = 52
        Me.Label17.Text = "SubNet Mask"
        Me.Label17.Visible = False
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.White
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel4.Controls.Add(Me.TextBox7)
        Me.Panel4.Controls.Add(Me.TextBox8)
        Me.Panel4.Controls.Add(Me.TextBox9)
        Me.Panel4.Controls.Add(Me.SubNet4)
        Me.Panel4.Controls.Add(Me.Subnet1)
        Me.Panel4.Controls.Add(Me.SubNet3)
        Me.Panel4.Controls.Add(Me.Subnet2)
        Me.Panel4.Location = New System.Drawing.Point(345, 228)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(135, 22)
        Me.Panel4.TabIndex = 51
        Me.Panel4.Visible = False
        '
        'TextBox7
        '
        Me.TextBox7.BackColor = System.Drawing.Color.White
        Me.TextBox7.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox7.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox7.Location = New System.Drawing.Point(94, -8)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.ReadOnly = True
        Me.TextBox7.Size = New System.Drawing.Size(8, 25)
        Me.TextBox7.TabIndex = 44
        Me.TextBox7.TabStop = False
        Me.TextBox7.Text = "."
        Me.TextBox7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox8
        '
        Me.TextBox8.BackColor = System.Drawing.Color.White
        Me.TextBox8.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox8.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox8.Location = New System.Drawing.Point(61, -8)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.ReadOnly = True
        Me.TextBox8.Size = New System.Drawing.Size(8, 25)
        Me.TextBox8.TabIndex = 43
        Me.TextBox8.TabStop = False
        Me.TextBox8.Text = "."
        Me.TextBox8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox9
        '
        Me.TextBox9.BackColor = System.Drawing.Color.White
        Me.TextBox9.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox9.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox9.Location = New System.Drawing.Point(28, -8)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.ReadOnly = True
        Me.TextBox9.Size = New System.Drawing.Size(8, 25)
        Me.TextBox9.TabIndex = 42
        Me.TextBox9.TabStop = False
        Me.TextBox9.Text = "."
        Me.TextBox9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'SubNet4
        '
        Me.SubNet4.BackColor = System.Drawing.Color.White
        Me.SubNet4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.SubNet4.ForeColor = System.Drawing.Color.Black
        Me.SubNet4.Location = New System.Drawing.Point(3, 2)
        Me.SubNet4.MaxLength = 3
        Me.SubNet4.Name = "SubNet4"
        Me.SubNet4.Size = New System.Drawing.Size(24, 14)
        Me.SubNet4.TabIndex = 0
        Me.SubNet4.Text = "255"
        Me.SubNet4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Subnet1
        '
        Me.Subnet1.BackColor = System.Drawing.Color.White
        Me.Subnet1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Subnet1.ForeColor = System.Drawing.Color.Black
        Me.Subnet1.Location = New System.Drawing.Point(102, 2)
        Me.Subnet1.MaxLength = 3
        Me.Subnet1.Name = "Subnet1"
        Me.Subnet1.Size = New System.Drawing.Size(24, 14)
        Me.Subnet1.TabIndex = 3
        Me.Subnet1.Text = "0"
        Me.Subnet1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'SubNet3
        '
        Me.SubNet3.BackColor = System.Drawing.Color.White
        Me.SubNet3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.SubNet3.ForeColor = System.Drawing.Color.Black
        Me.SubNet3.Location = New System.Drawing.Point(36, 2)
        Me.SubNet3.MaxLength = 3
        Me.SubNet3.Name = "SubNet3"
        Me.SubNet3.Size = New System.Drawing.Size(24, 14)
        Me.SubNet3.TabIndex = 1
        Me.SubNet3.Text = "255"
        Me.SubNet3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Subnet2
        '
        Me.Subnet2.BackColor = System.Drawing.Color.White
        Me.Subnet2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Subnet2.ForeColor = System.Drawing.Color.Black
        Me.Subnet2.Location = New System.Drawing.Point(69, 2)
        Me.Subnet2.MaxLength = 3
        Me.Subnet2.Name = "Subnet2"
        Me.Subnet2.Size = New System.Drawing.Size(24, 14)
        Me.Subnet2.TabIndex = 2
        Me.Subnet2.Text = "255"
        Me.Subnet2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LastSubnetMask
        '
        Me.LastSubnetMask.BackColor = System.Drawing.Color.White
        Me.LastSubnetMask.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LastSubnetMask.Location = New System.Drawing.Point(485, 231)
        Me.LastSubnetMask.Name = "LastSubnetMask"
        Me.LastSubnetMask.Size = New System.Drawing.Size(18, 20)
        Me.LastSubnetMask.TabIndex = 50
        Me.LastSubnetMask.Visible = False
        '
        'txtLastDevName
        '
        Me.txtLastDevName.Location = New System.Drawing.Point(723, 149)
        Me.txtLastDevName.Name = "txtLastDevName"
        Me.txtLastDevName.Size = New System.Drawing.Size(10, 21)
        Me.txtLastDevName.TabIndex = 49
        Me.txtLastDevName.Visible = False
        '
        'txtLastBOP
        '
        Me.txtLastBOP.Location = New System.Drawing.Point(724, 100)
        Me.txtLastBOP.Name = "txtLastBOP"
        Me.txtLastBOP.Size = New System.Drawing.Size(8, 21)
        Me.txtLastBOP.TabIndex = 48
        Me.txtLastBOP.Visible = False
        '
        'txtLastDevNo
        '
        Me.txtLastDevNo.Location = New System.Drawing.Point(724, 46)
        Me.txtLastDevNo.Name = "txtLastDevNo"
        Me.txtLastDevNo.Size = New System.Drawing.Size(10, 21)
        Me.txtLastDevNo.TabIndex = 47
        Me.txtLastDevNo.Visible = False
        '
        'txtPre7_7
        '
        Me.txtPre7_7.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.txtPre7_7.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtPre7_7.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPre7_7.Location = New System.Drawing.Point(296, 50)
        Me.txtPre7_7.Multiline = True
        Me.txtPre7_7.Name = "txtPre7_7"
        Me.txtPre7_7.ReadOnly = True
        Me.txtPre7_7.Size = New System.Drawing.Size(106, 38)
        Me.txtPre7_7.TabIndex = 46
        Me.txtPre7_7.TabStop = False
        Me.txtPre7_7.Text = "CHECK if BACnet between          09/20/07 - 08/08/08"
        '
        'cbxPreVersion
        '
        Me.cbxPreVersion.AutoSize = True
        Me.cbxPreVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxPreVersion.Location = New System.Drawing.Point(275, 86)
        Me.cbxPreVersion.Name = "cbxPreVersion"
        Me.cbxPreVersion.Size = New System.Drawing.Size(113, 17)
        Me.cbxPreVersion.TabIndex = 45
        Me.cbxPreVersion.Text = "Pre-Version 7.7"
        Me.cbxPreVersion.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.TextBox4)
        Me.Panel2.Controls.Add(Me.TextBox5)
        Me.Panel2.Controls.Add(Me.TextBox6)
        Me.Panel2.Controls.Add(Me.txtRetIP_1)
        Me.Panel2.Controls.Add(Me.txtRetIP_4)
        Me.Panel2.Controls.Add(Me.txtRetIP_2)
        Me.Panel2.Controls.Add(Me.txtRetIP_3)
        Me.Panel2.Location = New System.Drawing.Point(512, 228)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(135, 22)
        Me.Panel2.TabIndex = 44
        '
        'TextBox4
        '
        Me.TextBox4.BackColor = System.Drawing.Color.White
        Me.TextBox4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox4.Location = New System.Drawing.Point(94, -8)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.ReadOnly = True
        Me.TextBox4.Size = New System.Drawing.Size(8, 25)
        Me.TextBox4.TabIndex = 44
        Me.TextBox4.TabStop = False
        Me.TextBox4.Text = "."
        Me.TextBox4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox5
        '
        Me.TextBox5.BackColor = System.Drawing.Color.White
        Me.TextBox5.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox5.Location = New System.Drawing.Point(61, -8)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.ReadOnly = True
        Me.TextBox5.Size = New System.Drawing.Size(8, 25)
        Me.TextBox5.TabIndex = 43
        Me.TextBox5.TabStop = False
        Me.TextBox5.Text = "."
        Me.TextBox5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox6
        '
        Me.TextBox6.BackColor = System.Drawing.Color.White
        Me.TextBox6.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox6.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox6.Location = New System.Drawing.Point(28, -8)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.ReadOnly = True
        Me.TextBox6.Size = New System.Drawing.Size(8, 25)
        Me.TextBox6.TabIndex = 42
        Me.TextBox6.TabStop = False
        Me.TextBox6.Text = "."
        Me.TextBox6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtRetIP_1
        '
        Me.txtRetIP_1.BackColor = System.Drawing.Color.White
        Me.txtRetIP_1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtRetIP_1.ForeColor = System.Drawing.Color.Yellow
        Me.txtRetIP_1.Location = New System.Drawing.Point(3, 2)
        Me.txtRetIP_1.MaxLength = 3
        Me.txtRetIP_1.Name = "txtRetIP_1"
        Me.txtRetIP_1.Size = New System.Drawing.Size(24, 14)
        Me.txtRetIP_1.TabIndex = 0
        Me.txtRetIP_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtRetIP_4
        '
        Me.txtRetIP_4.BackColor = System.Drawing.Color.White
        Me.txtRetIP_4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtRetIP_4.ForeColor = System.Drawing.Color.Yellow
        Me.txtRetIP_4.Location = New System.Drawing.Point(102, 2)
        Me.txtRetIP_4.MaxLength = 3
        Me.txtRetIP_4.Name = "txtRetIP_4"
        Me.txtRetIP_4.Size = New System.Drawing.Size(24, 14)
        Me.txtRetIP_4.TabIndex = 3
        Me.txtRetIP_4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtRetIP_2
        '
        Me.txtRetIP_2.BackColor = System.Drawing.Color.White
        Me.txtRetIP_2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtRetIP_2.ForeColor = System.Drawing.Color.Yellow
        Me.txtRetIP_2.Location = New System.Drawing.Point(36, 2)
        Me.txtRetIP_2.MaxLength = 3
        Me.txtRetIP_2.Name = "txtRetIP_2"
        Me.txtRetIP_2.Size = New System.Drawing.Size(24, 14)
        Me.txtRetIP_2.TabIndex = 1
        Me.txtRetIP_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtRetIP_3
        '
        Me.txtRetIP_3.BackColor = System.Drawing.Color.White
        Me.txtRetIP_3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtRetIP_3.ForeColor = System.Drawing.Color.Yellow
        Me.txtRetIP_3.Location = New System.Drawing.Point(69, 2)
        Me.txtRetIP_3.MaxLength = 3
        Me.txtRetIP_3.Name = "txtRetIP_3"
        Me.txtRetIP_3.Size = New System.Drawing.Size(24, 14)
        Me.txtRetIP_3.TabIndex = 2
        Me.txtRetIP_3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtLastIP
        '
        Me.txtLastIP.Enabled = False
        Me.txtLastIP.Location = New System.Drawing.Point(275, 33)
        Me.txtLastIP.Name = "txtLastIP"
        Me.txtLastIP.Size = New System.Drawing.Size(15, 21)
        Me.txtLastIP.TabIndex = 43
        Me.txtLastIP.Visible = False
        '
        'txtCommStatus
        '
        Me.txtCommStatus.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.txtCommStatus.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtCommStatus.ForeColor = System.Drawing.Color.Green
        Me.txtCommStatus.Location = New System.Drawing.Point(344, 20)
        Me.txtCommStatus.Name = "txtCommStatus"
        Me.txtCommStatus.ReadOnly = True
        Me.txtCommStatus.Size = New System.Drawing.Size(124, 14)
        Me.txtCommStatus.TabIndex = 42
        Me.txtCommStatus.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.TextBox3)
        Me.Panel1.Controls.Add(Me.TextBox2)
        Me.Panel1.Controls.Add(Me.TextBox1)
        Me.Panel1.Controls.Add(Me.txtIP_1)
        Me.Panel1.Controls.Add(Me.txtIP_4)
        Me.Panel1.Controls.Add(Me.txtIP_2)
        Me.Panel1.Controls.Add(Me.txtIP_3)
        Me.Panel1.Location = New System.Drawing.Point(134, 32)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(135, 22)
        Me.Panel1.TabIndex = 4
        '
        'TextBox3
        '
        Me.TextBox3.BackColor = System.Drawing.Color.White
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox3.Location = New System.Drawing.Point(94, -8)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ReadOnly = True
        Me.TextBox3.Size = New System.Drawing.Size(8, 25)
        Me.TextBox3.TabIndex = 44
        Me.TextBox3.TabStop = False
        Me.TextBox3.Text = "."
        Me.TextBox3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = System.Drawing.Color.White
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2.Location = New System.Drawing.Point(61, -8)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(8, 25)
        Me.TextBox2.TabIndex = 43
        Me.TextBox2.TabStop = False
        Me.TextBox2.Text = "."
        Me.TextBox2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.White
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(28, -8)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(8, 25)
        Me.TextBox1.TabIndex = 42
        Me.TextBox1.TabStop = False
        Me.TextBox1.Text = "."
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtIP_1
        '
        Me.txtIP_1.BackColor = System.Drawing.Color.White
        Me.txtIP_1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtIP_1.ForeColor = System.Drawing.Color.Yellow
        Me.txtIP_1.Location = New System.Drawing.Point(3, 2)
        Me.txtIP_1.MaxLength = 3
        Me.txtIP_1.Name = "txtIP_1"
        Me.txtIP_1.Size = New System.Drawing.Size(24, 14)
        Me.txtIP_1.TabIndex = 0
        Me.txtIP_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtIP_4
        '
        Me.txtIP_4.BackColor = System.Drawing.Color.White
        Me.txtIP_4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtIP_4.ForeColor = System.Drawing.Color.Yellow
        Me.txtIP_4.Location = New System.Drawing.Point(102, 2)
        Me.txtIP_4.MaxLength = 3
        Me.txtIP_4.Name = "txtIP_4"
        Me.txtIP_4.Size = New System.Drawing.Size(24, 14)
        Me.txtIP_4.TabIndex = 3
        Me.txtIP_4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtIP_2
        '
        Me.txtIP_2.BackColor = System.Drawing.Color.White
        Me.txtIP_2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtIP_2.ForeColor = System.Drawing.Color.Yellow
        Me.txtIP_2.Location = New System.Drawing.Point(36, 2)
        Me.txtIP_2.MaxLength = 3
        Me.txtIP_2.Name = "txtIP_2"
        Me.txtIP_2.Size = New System.Drawing.Size(24, 14)
        Me.txtIP_2.TabIndex = 1
        Me.txtIP_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtIP_3
        '
        Me.txtIP_3.BackColor = System.Drawing.Color.White
        Me.txtIP_3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtIP_3.ForeColor = System.Drawing.Color.Yellow
        Me.txtIP_3.Location = New System.Drawing.Point(69, 2)
        Me.txtIP_3.MaxLength = 3
        Me.txtIP_3.Name = "txtIP_3"
        Me.txtIP_3.Size = New System.Drawing.Size(24, 14)
        Me.txtIP_3.TabIndex = 2
        Me.txtIP_3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtCardSetupFlag)
        Me.GroupBox2.Controls.Add(Me.lblNAsetupFlag)
        Me.GroupBox2.Controls.Add(Me.clbSetupFlag)
        Me.GroupBox2.Location = New System.Drawing.Point(14, 109)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(325, 119)
        Me.GroupBox2.TabIndex = 37
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Supress Creation of the Following:"
        '
        'txtCardSetupFlag
        '
        Me.txtCardSetupFlag.Enabled = False
        Me.txtCardSetupFlag.Location = New System.Drawing.Point(258, 91)
        Me.txtCardSetupFlag.Name = "txtCardSetupFlag"
        Me.txtCardSetupFlag.Size = New System.Drawing.Size(55, 21)
        Me.txtCardSetupFlag.TabIndex = 42
        Me.txtCardSetupFlag.Visible = False
        '
        'lblNAsetupFlag
        '
        Me.lblNAsetupFlag.AutoSize = True
        Me.lblNAsetupFlag.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNAsetupFlag.ForeColor = System.Drawing.Color.OrangeRed
        Me.lblNAsetupFlag.Location = New System.Drawing.Point(11, 57)
        Me.lblNAsetupFlag.Name = "lblNAsetupFlag"
        Me.lblNAsetupFlag.Size = New System.Drawing.Size(308, 20)
        Me.lblNAsetupFlag.TabIndex = 41
        Me.lblNAsetupFlag.Text = "Not Available for this BACnet Version"
        Me.lblNAsetupFlag.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GetNet
        '
        Me.GetNet.Location = New System.Drawing.Point(-2, 253)
        Me.GetNet.Name = "GetNet"
        Me.GetNet.Size = New System.Drawing.Size(56, 28)
        Me.GetNet.TabIndex = 54
        Me.GetNet.Text = "Rcv"
        Me.GetNet.UseVisualStyleBackColor = True
        Me.GetNet.Visible = False
        '
        'sendnet
        '
        Me.sendnet.Enabled = False
        Me.sendnet.Location = New System.Drawing.Point(-2, 227)
        Me.sendnet.Name = "sendnet"
        Me.sendnet.Size = New System.Drawing.Size(56, 28)
        Me.sendnet.TabIndex = 53
        Me.sendnet.Text = "Send"
        Me.sendnet.UseVisualStyleBackColor = True
        Me.sendnet.Visible = False
        '
        'ofdObjectList
        '
        Me.ofdObjectList.FileName = "fileObjectList"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(318, 281)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(162, 18)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.ProgressBar1.TabIndex = 54
        Me.ProgressBar1.Visible = False
        '
        'lblProgBarDesc
        '
        Me.lblProgBarDesc.Location = New System.Drawing.Point(35, 281)
        Me.lblProgBarDesc.Name = "lblProgBarDesc"
        Me.lblProgBarDesc.Size = New System.Drawing.Size(274, 20)
        Me.lblProgBarDesc.TabIndex = 55
        Me.lblProgBarDesc.Text = "Label17"
        Me.lblProgBarDesc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblProgBarDesc.Visible = False
        '
        'lblProgDesc2
        '
        Me.lblProgDesc2.Location = New System.Drawing.Point(486, 281)
        Me.lblProgDesc2.Name = "lblProgDesc2"
        Me.lblProgDesc2.Size = New System.Drawing.Size(162, 20)
        Me.lblProgDesc2.TabIndex = 56
        Me.lblProgDesc2.Text = "Label17"
        Me.lblProgDesc2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblProgDesc2.Visible = False
        '
        'lblSoftwareVersion
        '
        Me.lblSoftwareVersion.AutoSize = True
        Me.lblSoftwareVersion.Location = New System.Drawing.Point(503, 5)
        Me.lblSoftwareVersion.Name = "lblSoftwareVersion"
        Me.lblSoftwareVersion.Size = New System.Drawing.Size(45, 13)
        Me.lblSoftwareVersion.TabIndex = 57
        Me.lblSoftwareVersion.Text = "Label17"
        '
        'tmrCommStatus
        '
        Me.tmrCommStatus.Interval = 2000
        '
        'frm_Config
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(771, 645)
        Me.Controls.Add(Me.GetNet)
        Me.Controls.Add(Me.lblSoftwareVersion)
        Me.Controls.Add(Me.sendnet)
        Me.Controls.Add(Me.lblProgDesc2)
        Me.Controls.Add(Me.lblProgBarDesc)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.gbxSetting)
        Me.Controls.Add(Me.tabNetwork)
        Me.Controls.Add(Me.btnExit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frm_Config"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Jalrotra Controls -- BACnet Configurator"
        Me.tabNetwork.ResumeLayout(False)
        Me.tabBACTest.ResumeLayout(False)
        Me.gbxReadProperty.ResumeLayout(False)
        Me.gbxReadProperty.PerformLayout()
        Me.gbxUnconfirmRequest.ResumeLayout(False)
        Me.gbxUnconfirmRequest.PerformLayout()
        Me.tabEthCard.ResumeLayout(False)
        Me.tabEthCard.PerformLayout()
        Me.tabDataFlow.ResumeLayout(False)
        Me.tabSetting.ResumeLayout(False)
        Me.tabSetting.PerformLayout()
        Me.gbxDocument.ResumeLayout(False)
        Me.tabObjectList.ResumeLayout(False)
        CType(Me.objEditLV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.gbxSetting.ResumeLayout(False)
        Me.gbxSetting.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
