<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BacTest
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BacTest))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GlobalDevice = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.DeviceNumber = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.RCVDText = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PortNum = New System.Windows.Forms.TextBox()
        Me.IP = New System.Windows.Forms.TextBox()
        Me.ScanFrame = New System.Windows.Forms.GroupBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.lblNumObjects = New System.Windows.Forms.Label()
        Me.AddObjects = New System.Windows.Forms.Button()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.ScanButton = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.ContinuousLabel = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.ReTransmitLabel = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.XmitLabel = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.lblSystemStatus = New System.Windows.Forms.Label()
        Me.SystemStatus = New System.Windows.Forms.Button()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.RemoveObjects = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LoadLastSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveCurrentSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TempReadPropMultToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ReadValuesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OneTimeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContinuousUntilNewSelectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.WriteValuesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ReleasePriorityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WaitTimer = New System.Windows.Forms.Timer(Me.components)
        Me.DevStatus = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.ScanFrame.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.GlobalDevice)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.DeviceNumber)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 120)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(197, 144)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Who-Is"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.White
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label12.Location = New System.Drawing.Point(139, 121)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(45, 13)
        Me.Label12.TabIndex = 15
        Me.Label12.Text = "   "
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.White
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label11.Location = New System.Drawing.Point(139, 108)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(45, 13)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "   "
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.White
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label10.Location = New System.Drawing.Point(139, 95)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(45, 13)
        Me.Label10.TabIndex = 13
        Me.Label10.Text = "   "
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(12, 121)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(64, 13)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "Vendor ID"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 108)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(104, 13)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "Segment Support"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 95)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(126, 13)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Max APDU Accepted"
        '
        'GlobalDevice
        '
        Me.GlobalDevice.AutoSize = True
        Me.GlobalDevice.Checked = True
        Me.GlobalDevice.CheckState = System.Windows.Forms.CheckState.Checked
        Me.GlobalDevice.Location = New System.Drawing.Point(15, 24)
        Me.GlobalDevice.Name = "GlobalDevice"
        Me.GlobalDevice.Size = New System.Drawing.Size(62, 17)
        Me.GlobalDevice.TabIndex = 9
        Me.GlobalDevice.Text = "Global"
        Me.GlobalDevice.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Enabled = False
        Me.Label4.Location = New System.Drawing.Point(10, 49)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(94, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Device Number"
        '
        'DeviceNumber
        '
        Me.DeviceNumber.Enabled = False
        Me.DeviceNumber.Location = New System.Drawing.Point(15, 65)
        Me.DeviceNumber.Name = "DeviceNumber"
        Me.DeviceNumber.Size = New System.Drawing.Size(77, 20)
        Me.DeviceNumber.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(110, 30)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(69, 33)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Find"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'RCVDText
        '
        Me.RCVDText.Location = New System.Drawing.Point(12, 342)
        Me.RCVDText.Multiline = True
        Me.RCVDText.Name = "RCVDText"
        Me.RCVDText.ReadOnly = True
        Me.RCVDText.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.RCVDText.Size = New System.Drawing.Size(561, 173)
        Me.RCVDText.TabIndex = 3
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(12, 303)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(561, 20)
        Me.TextBox1.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 287)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Sent Data"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 326)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(92, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Received Data"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.PortNum)
        Me.GroupBox3.Controls.Add(Me.IP)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(15, 27)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(194, 66)
        Me.GroupBox3.TabIndex = 8
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Connect To:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(21, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(68, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "IP Address"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(137, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(30, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Port"
        '
        'PortNum
        '
        Me.PortNum.Location = New System.Drawing.Point(125, 40)
        Me.PortNum.Name = "PortNum"
        Me.PortNum.Size = New System.Drawing.Size(51, 20)
        Me.PortNum.TabIndex = 11
        Me.PortNum.Text = "47808"
        Me.PortNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'IP
        '
        Me.IP.Location = New System.Drawing.Point(12, 40)
        Me.IP.Name = "IP"
        Me.IP.Size = New System.Drawing.Size(91, 20)
        Me.IP.TabIndex = 10
        '
        'ScanFrame
        '
        Me.ScanFrame.Controls.Add(Me.Label23)
        Me.ScanFrame.Controls.Add(Me.lblNumObjects)
        Me.ScanFrame.Controls.Add(Me.AddObjects)
        Me.ScanFrame.Controls.Add(Me.ListBox1)
        Me.ScanFrame.Controls.Add(Me.Label16)
        Me.ScanFrame.Controls.Add(Me.Label15)
        Me.ScanFrame.Controls.Add(Me.Label1)
        Me.ScanFrame.Controls.Add(Me.Label14)
        Me.ScanFrame.Controls.Add(Me.Label13)
        Me.ScanFrame.Controls.Add(Me.ScanButton)
        Me.ScanFrame.Enabled = False
        Me.ScanFrame.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ScanFrame.Location = New System.Drawing.Point(215, 27)
        Me.ScanFrame.Name = "ScanFrame"
        Me.ScanFrame.Size = New System.Drawing.Size(378, 270)
        Me.ScanFrame.TabIndex = 9
        Me.ScanFrame.TabStop = False
        Me.ScanFrame.Text = "Scan Device"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(15, 54)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(262, 13)
        Me.Label23.TabIndex = 10
        Me.Label23.Text = "Object Count (inc. Device - not shown in list)"
        '
        'lblNumObjects
        '
        Me.lblNumObjects.BackColor = System.Drawing.Color.White
        Me.lblNumObjects.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNumObjects.Location = New System.Drawing.Point(283, 51)
        Me.lblNumObjects.Name = "lblNumObjects"
        Me.lblNumObjects.Size = New System.Drawing.Size(44, 18)
        Me.lblNumObjects.TabIndex = 9
        Me.lblNumObjects.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'AddObjects
        '
        Me.AddObjects.Location = New System.Drawing.Point(9, 242)
        Me.AddObjects.Name = "AddObjects"
        Me.AddObjects.Size = New System.Drawing.Size(359, 22)
        Me.AddObjects.TabIndex = 8
        Me.AddObjects.Text = "Add Selected Objects to 'Selected Objects' List -->"
        Me.AddObjects.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.Enabled = False
        Me.ListBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.HorizontalScrollbar = True
        Me.ListBox1.Location = New System.Drawing.Point(9, 90)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.ListBox1.Size = New System.Drawing.Size(359, 147)
        Me.ListBox1.TabIndex = 7
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Enabled = False
        Me.Label16.Location = New System.Drawing.Point(139, 75)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(35, 13)
        Me.Label16.TabIndex = 6
        Me.Label16.Text = "Type"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Enabled = False
        Me.Label15.Location = New System.Drawing.Point(212, 75)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(39, 13)
        Me.Label15.TabIndex = 5
        Me.Label15.Text = "Name"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Enabled = False
        Me.Label1.Location = New System.Drawing.Point(15, 75)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Object #"
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.White
        Me.Label14.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label14.Enabled = False
        Me.Label14.Location = New System.Drawing.Point(90, 26)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(173, 18)
        Me.Label14.TabIndex = 2
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Enabled = False
        Me.Label13.Location = New System.Drawing.Point(135, 11)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(83, 13)
        Me.Label13.TabIndex = 1
        Me.Label13.Text = "Device Name"
        '
        'ScanButton
        '
        Me.ScanButton.Enabled = False
        Me.ScanButton.Location = New System.Drawing.Point(17, 20)
        Me.ScanButton.Name = "ScanButton"
        Me.ScanButton.Size = New System.Drawing.Size(55, 24)
        Me.ScanButton.TabIndex = 0
        Me.ScanButton.Text = "Scan"
        Me.ScanButton.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label24)
        Me.GroupBox2.Controls.Add(Me.ContinuousLabel)
        Me.GroupBox2.Controls.Add(Me.Label22)
        Me.GroupBox2.Controls.Add(Me.ReTransmitLabel)
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Controls.Add(Me.XmitLabel)
        Me.GroupBox2.Controls.Add(Me.GroupBox4)
        Me.GroupBox2.Controls.Add(Me.RemoveObjects)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.ListView1)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(611, 27)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(389, 489)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Analyze"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(300, 464)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(70, 13)
        Me.Label24.TabIndex = 10
        Me.Label24.Text = "Continuous"
        '
        'ContinuousLabel
        '
        Me.ContinuousLabel.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ContinuousLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ContinuousLabel.Image = CType(resources.GetObject("ContinuousLabel.Image"), System.Drawing.Image)
        Me.ContinuousLabel.Location = New System.Drawing.Point(272, 461)
        Me.ContinuousLabel.Name = "ContinuousLabel"
        Me.ContinuousLabel.Size = New System.Drawing.Size(22, 20)
        Me.ContinuousLabel.TabIndex = 9
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(176, 464)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(75, 13)
        Me.Label22.TabIndex = 8
        Me.Label22.Text = "Re-Transmit"
        '
        'ReTransmitLabel
        '
        Me.ReTransmitLabel.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ReTransmitLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ReTransmitLabel.Image = CType(resources.GetObject("ReTransmitLabel.Image"), System.Drawing.Image)
        Me.ReTransmitLabel.Location = New System.Drawing.Point(150, 461)
        Me.ReTransmitLabel.Name = "ReTransmitLabel"
        Me.ReTransmitLabel.Size = New System.Drawing.Size(22, 20)
        Me.ReTransmitLabel.TabIndex = 7
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(41, 464)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(76, 13)
        Me.Label20.TabIndex = 6
        Me.Label20.Text = "Transmitting"
        '
        'XmitLabel
        '
        Me.XmitLabel.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.XmitLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.XmitLabel.Image = CType(resources.GetObject("XmitLabel.Image"), System.Drawing.Image)
        Me.XmitLabel.Location = New System.Drawing.Point(15, 461)
        Me.XmitLabel.Name = "XmitLabel"
        Me.XmitLabel.Size = New System.Drawing.Size(22, 20)
        Me.XmitLabel.TabIndex = 5
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.lblSystemStatus)
        Me.GroupBox4.Controls.Add(Me.SystemStatus)
        Me.GroupBox4.Controls.Add(Me.ComboBox1)
        Me.GroupBox4.Controls.Add(Me.Label21)
        Me.GroupBox4.Controls.Add(Me.TextBox2)
        Me.GroupBox4.Controls.Add(Me.Label19)
        Me.GroupBox4.Controls.Add(Me.RadioButton2)
        Me.GroupBox4.Controls.Add(Me.RadioButton1)
        Me.GroupBox4.Controls.Add(Me.Label18)
        Me.GroupBox4.Location = New System.Drawing.Point(18, 16)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(352, 80)
        Me.GroupBox4.TabIndex = 4
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Data Written"
        '
        'lblSystemStatus
        '
        Me.lblSystemStatus.BackColor = System.Drawing.Color.White
        Me.lblSystemStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSystemStatus.Location = New System.Drawing.Point(194, 54)
        Me.lblSystemStatus.Name = "lblSystemStatus"
        Me.lblSystemStatus.Size = New System.Drawing.Size(108, 15)
        Me.lblSystemStatus.TabIndex = 8
        Me.lblSystemStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SystemStatus
        '
        Me.SystemStatus.Location = New System.Drawing.Point(26, 51)
        Me.SystemStatus.Name = "SystemStatus"
        Me.SystemStatus.Size = New System.Drawing.Size(153, 23)
        Me.SystemStatus.TabIndex = 7
        Me.SystemStatus.Text = "Check System_Status"
        Me.SystemStatus.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(237, 30)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(57, 21)
        Me.ComboBox1.TabIndex = 6
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(136, 35)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(95, 13)
        Me.Label21.TabIndex = 5
        Me.Label21.Text = "Write at Priority"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(304, 12)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(42, 20)
        Me.TextBox2.TabIndex = 4
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(166, 15)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(133, 13)
        Me.Label19.TabIndex = 3
        Me.Label19.Text = "Analog Outputs Go To"
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Checked = True
        Me.RadioButton2.Location = New System.Drawing.Point(86, 34)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(42, 17)
        Me.RadioButton2.TabIndex = 2
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "Off"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(86, 17)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(41, 17)
        Me.RadioButton1.TabIndex = 1
        Me.RadioButton1.Text = "On"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(4, 26)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(80, 13)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "BOP's Go To"
        '
        'RemoveObjects
        '
        Me.RemoveObjects.Location = New System.Drawing.Point(16, 426)
        Me.RemoveObjects.Name = "RemoveObjects"
        Me.RemoveObjects.Size = New System.Drawing.Size(355, 21)
        Me.RemoveObjects.TabIndex = 3
        Me.RemoveObjects.Text = "Remove Highlighted Objects from 'Selected Objects' List"
        Me.RemoveObjects.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(143, 99)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(104, 13)
        Me.Label17.TabIndex = 1
        Me.Label17.Text = "Selected Objects"
        '
        'ListView1
        '
        Me.ListView1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.Location = New System.Drawing.Point(18, 120)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(353, 300)
        Me.ListView1.SmallImageList = Me.ImageList1
        Me.ListView1.StateImageList = Me.ImageList1
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "RelayOff.bmp")
        Me.ImageList1.Images.SetKeyName(1, "RelayOn.bmp")
        Me.ImageList1.Images.SetKeyName(2, "RelayDisabled.bmp")
        Me.ImageList1.Images.SetKeyName(3, "IndicateOff.bmp")
        Me.ImageList1.Images.SetKeyName(4, "IndicateOn.bmp")
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.TempReadPropMultToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1009, 24)
        Me.MenuStrip1.TabIndex = 11
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LoadLastSettingsToolStripMenuItem, Me.ToolStripSeparator1, Me.SaveCurrentSettingsToolStripMenuItem, Me.ToolStripSeparator2, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'LoadLastSettingsToolStripMenuItem
        '
        Me.LoadLastSettingsToolStripMenuItem.Name = "LoadLastSettingsToolStripMenuItem"
        Me.LoadLastSettingsToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.LoadLastSettingsToolStripMenuItem.Text = "Load Last Settings"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(183, 6)
        '
        'SaveCurrentSettingsToolStripMenuItem
        '
        Me.SaveCurrentSettingsToolStripMenuItem.Name = "SaveCurrentSettingsToolStripMenuItem"
        Me.SaveCurrentSettingsToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.SaveCurrentSettingsToolStripMenuItem.Text = "Save Current Settings"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(183, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'TempReadPropMultToolStripMenuItem
        '
        Me.TempReadPropMultToolStripMenuItem.Enabled = False
        Me.TempReadPropMultToolStripMenuItem.Name = "TempReadPropMultToolStripMenuItem"
        Me.TempReadPropMultToolStripMenuItem.Size = New System.Drawing.Size(129, 20)
        Me.TempReadPropMultToolStripMenuItem.Text = "Temp ReadPropMult"
        Me.TempReadPropMultToolStripMenuItem.Visible = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReadValuesToolStripMenuItem, Me.ToolStripSeparator3, Me.WriteValuesToolStripMenuItem, Me.ToolStripSeparator4, Me.ReleasePriorityToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(161, 82)
        '
        'ReadValuesToolStripMenuItem
        '
        Me.ReadValuesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OneTimeToolStripMenuItem, Me.ContinuousUntilNewSelectionToolStripMenuItem})
        Me.ReadValuesToolStripMenuItem.Name = "ReadValuesToolStripMenuItem"
        Me.ReadValuesToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.ReadValuesToolStripMenuItem.Text = "Read Values"
        '
        'OneTimeToolStripMenuItem
        '
        Me.OneTimeToolStripMenuItem.Name = "OneTimeToolStripMenuItem"
        Me.OneTimeToolStripMenuItem.Size = New System.Drawing.Size(242, 22)
        Me.OneTimeToolStripMenuItem.Text = "One Time"
        '
        'ContinuousUntilNewSelectionToolStripMenuItem
        '
        Me.ContinuousUntilNewSelectionToolStripMenuItem.Name = "ContinuousUntilNewSelectionToolStripMenuItem"
        Me.ContinuousUntilNewSelectionToolStripMenuItem.Size = New System.Drawing.Size(242, 22)
        Me.ContinuousUntilNewSelectionToolStripMenuItem.Text = "Continuous Until New Selection"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(157, 6)
        '
        'WriteValuesToolStripMenuItem
        '
        Me.WriteValuesToolStripMenuItem.Name = "WriteValuesToolStripMenuItem"
        Me.WriteValuesToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.WriteValuesToolStripMenuItem.Text = "Write Values"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(157, 6)
        '
        'ReleasePriorityToolStripMenuItem
        '
        Me.ReleasePriorityToolStripMenuItem.Name = "ReleasePriorityToolStripMenuItem"
        Me.ReleasePriorityToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.ReleasePriorityToolStripMenuItem.Text = "Release Priority"
        '
        'DevStatus
        '
        Me.DevStatus.Interval = 1000
        '
        'BacTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1009, 535)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.ScanFrame)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.RCVDText)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BacTest"
        Me.Text = "Simplified GARBETIA BACnet Test System"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ScanFrame.ResumeLayout(False)
        Me.ScanFrame.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RCVDText As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents DeviceNumber As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PortNum As System.Windows.Forms.TextBox
    Friend WithEvents IP As System.Windows.Forms.TextBox
    Friend WithEvents GlobalDevice As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ScanFrame As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents ScanButton As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents RemoveObjects As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadLastSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveCurrentSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ReadValuesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OneTimeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContinuousUntilNewSelectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WriteValuesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents WaitTimer As System.Windows.Forms.Timer
    Friend WithEvents XmitLabel As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents ReTransmitLabel As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents ContinuousLabel As System.Windows.Forms.Label
    Friend WithEvents AddObjects As System.Windows.Forms.Button
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ReleasePriorityToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DevStatus As System.Windows.Forms.Timer
    Friend WithEvents lblNumObjects As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents lblSystemStatus As System.Windows.Forms.Label
    Friend WithEvents SystemStatus As System.Windows.Forms.Button
    Friend WithEvents TempReadPropMultToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
