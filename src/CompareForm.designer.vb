<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CompareForm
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnCompare = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.rdbBusFile2 = New System.Windows.Forms.RadioButton()
        Me.rdbTotSystem2 = New System.Windows.Forms.RadioButton()
        Me.rdbCurObjects2 = New System.Windows.Forms.RadioButton()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.rdbBusFile1 = New System.Windows.Forms.RadioButton()
        Me.rdbTotSystem1 = New System.Windows.Forms.RadioButton()
        Me.rdbCurObjects1 = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.pgbGetTotalObjects = New System.Windows.Forms.ProgressBar()
        Me.pgbGetCurrentObjects = New System.Windows.Forms.ProgressBar()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.pgbCloneProgress = New System.Windows.Forms.ProgressBar()
        Me.btnCreateClone = New System.Windows.Forms.Button()
        Me.btnGetBusFile = New System.Windows.Forms.Button()
        Me.dgvComparison = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.AuxiliaryDataGrid = New System.Windows.Forms.DataGridView()
        Me.OBNum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OBName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Readable = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ObjectType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SaveClone = New System.Windows.Forms.SaveFileDialog()
        Me.CurObNums = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CurrentObjects = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SysObNum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TotalSystem = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BusObNum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BusFile = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnClearCompare = New System.Windows.Forms.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.dgvComparison, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AuxiliaryDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Panel3)
        Me.GroupBox1.Controls.Add(Me.btnClearCompare)
        Me.GroupBox1.Controls.Add(Me.btnCompare)
        Me.GroupBox1.Controls.Add(Me.Panel2)
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Controls.Add(Me.pgbGetTotalObjects)
        Me.GroupBox1.Controls.Add(Me.pgbGetCurrentObjects)
        Me.GroupBox1.Controls.Add(Me.Button3)
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.pgbCloneProgress)
        Me.GroupBox1.Controls.Add(Me.btnCreateClone)
        Me.GroupBox1.Controls.Add(Me.btnGetBusFile)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(656, 186)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Operations"
        '
        'btnCompare
        '
        Me.btnCompare.Location = New System.Drawing.Point(547, 84)
        Me.btnCompare.Name = "btnCompare"
        Me.btnCompare.Size = New System.Drawing.Size(97, 27)
        Me.btnCompare.TabIndex = 14
        Me.btnCompare.Text = "Compare"
        Me.btnCompare.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.rdbBusFile2)
        Me.Panel2.Controls.Add(Me.rdbTotSystem2)
        Me.Panel2.Controls.Add(Me.rdbCurObjects2)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Location = New System.Drawing.Point(282, 84)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(249, 68)
        Me.Panel2.TabIndex = 13
        '
        'rdbBusFile2
        '
        Me.rdbBusFile2.AutoSize = True
        Me.rdbBusFile2.Location = New System.Drawing.Point(144, 48)
        Me.rdbBusFile2.Name = "rdbBusFile2"
        Me.rdbBusFile2.Size = New System.Drawing.Size(62, 17)
        Me.rdbBusFile2.TabIndex = 15
        Me.rdbBusFile2.Text = "Bus File"
        Me.rdbBusFile2.UseVisualStyleBackColor = True
        '
        'rdbTotSystem2
        '
        Me.rdbTotSystem2.AutoSize = True
        Me.rdbTotSystem2.Checked = True
        Me.rdbTotSystem2.Location = New System.Drawing.Point(144, 26)
        Me.rdbTotSystem2.Name = "rdbTotSystem2"
        Me.rdbTotSystem2.Size = New System.Drawing.Size(86, 17)
        Me.rdbTotSystem2.TabIndex = 14
        Me.rdbTotSystem2.TabStop = True
        Me.rdbTotSystem2.Text = "Total System"
        Me.rdbTotSystem2.UseVisualStyleBackColor = True
        '
        'rdbCurObjects2
        '
        Me.rdbCurObjects2.AutoSize = True
        Me.rdbCurObjects2.Location = New System.Drawing.Point(144, 3)
        Me.rdbCurObjects2.Name = "rdbCurObjects2"
        Me.rdbCurObjects2.Size = New System.Drawing.Size(98, 17)
        Me.rdbCurObjects2.TabIndex = 13
        Me.rdbCurObjects2.Text = "Current Objects"
        Me.rdbCurObjects2.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(11, 28)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(106, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "When Compared To:"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.rdbBusFile1)
        Me.Panel1.Controls.Add(Me.rdbTotSystem1)
        Me.Panel1.Controls.Add(Me.rdbCurObjects1)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Location = New System.Drawing.Point(34, 84)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(249, 68)
        Me.Panel1.TabIndex = 12
        '
        'rdbBusFile1
        '
        Me.rdbBusFile1.AutoSize = True
        Me.rdbBusFile1.Location = New System.Drawing.Point(144, 48)
        Me.rdbBusFile1.Name = "rdbBusFile1"
        Me.rdbBusFile1.Size = New System.Drawing.Size(62, 17)
        Me.rdbBusFile1.TabIndex = 15
        Me.rdbBusFile1.Text = "Bus File"
        Me.rdbBusFile1.UseVisualStyleBackColor = True
        '
        'rdbTotSystem1
        '
        Me.rdbTotSystem1.AutoSize = True
        Me.rdbTotSystem1.Location = New System.Drawing.Point(144, 26)
        Me.rdbTotSystem1.Name = "rdbTotSystem1"
        Me.rdbTotSystem1.Size = New System.Drawing.Size(86, 17)
        Me.rdbTotSystem1.TabIndex = 14
        Me.rdbTotSystem1.Text = "Total System"
        Me.rdbTotSystem1.UseVisualStyleBackColor = True
        '
        'rdbCurObjects1
        '
        Me.rdbCurObjects1.AutoSize = True
        Me.rdbCurObjects1.Checked = True
        Me.rdbCurObjects1.Location = New System.Drawing.Point(144, 3)
        Me.rdbCurObjects1.Name = "rdbCurObjects1"
        Me.rdbCurObjects1.Size = New System.Drawing.Size(98, 17)
        Me.rdbCurObjects1.TabIndex = 13
        Me.rdbCurObjects1.TabStop = True
        Me.rdbCurObjects1.Text = "Current Objects"
        Me.rdbCurObjects1.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(11, 28)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(119, 13)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Highlight Differences in:"
        '
        'pgbGetTotalObjects
        '
        Me.pgbGetTotalObjects.Location = New System.Drawing.Point(393, 63)
        Me.pgbGetTotalObjects.Name = "pgbGetTotalObjects"
        Me.pgbGetTotalObjects.Size = New System.Drawing.Size(109, 15)
        Me.pgbGetTotalObjects.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.pgbGetTotalObjects.TabIndex = 9
        Me.pgbGetTotalObjects.Visible = False
        '
        'pgbGetCurrentObjects
        '
        Me.pgbGetCurrentObjects.Location = New System.Drawing.Point(273, 63)
        Me.pgbGetCurrentObjects.Name = "pgbGetCurrentObjects"
        Me.pgbGetCurrentObjects.Size = New System.Drawing.Size(109, 15)
        Me.pgbGetCurrentObjects.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.pgbGetCurrentObjects.TabIndex = 8
        Me.pgbGetCurrentObjects.Visible = False
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(393, 26)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(109, 26)
        Me.Button3.TabIndex = 7
        Me.Button3.Text = "Get Total Objects"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(273, 26)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(109, 26)
        Me.Button2.TabIndex = 6
        Me.Button2.Text = "Get Current Objects"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(153, 26)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(109, 26)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "Upload Clone File"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'pgbCloneProgress
        '
        Me.pgbCloneProgress.Location = New System.Drawing.Point(34, 63)
        Me.pgbCloneProgress.Name = "pgbCloneProgress"
        Me.pgbCloneProgress.Size = New System.Drawing.Size(109, 15)
        Me.pgbCloneProgress.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.pgbCloneProgress.TabIndex = 4
        Me.pgbCloneProgress.Visible = False
        '
        'btnCreateClone
        '
        Me.btnCreateClone.Location = New System.Drawing.Point(34, 26)
        Me.btnCreateClone.Name = "btnCreateClone"
        Me.btnCreateClone.Size = New System.Drawing.Size(109, 26)
        Me.btnCreateClone.TabIndex = 3
        Me.btnCreateClone.Text = "Create Clone File"
        Me.btnCreateClone.UseVisualStyleBackColor = True
        '
        'btnGetBusFile
        '
        Me.btnGetBusFile.Location = New System.Drawing.Point(516, 26)
        Me.btnGetBusFile.Name = "btnGetBusFile"
        Me.btnGetBusFile.Size = New System.Drawing.Size(109, 26)
        Me.btnGetBusFile.TabIndex = 2
        Me.btnGetBusFile.Text = "Get Bus File"
        Me.btnGetBusFile.UseVisualStyleBackColor = True
        '
        'dgvComparison
        '
        Me.dgvComparison.AllowUserToAddRows = False
        Me.dgvComparison.AllowUserToDeleteRows = False
        Me.dgvComparison.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvComparison.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CurObNums, Me.CurrentObjects, Me.SysObNum, Me.TotalSystem, Me.BusObNum, Me.BusFile})
        Me.dgvComparison.Location = New System.Drawing.Point(0, 223)
        Me.dgvComparison.Name = "dgvComparison"
        Me.dgvComparison.RowHeadersVisible = False
        Me.dgvComparison.Size = New System.Drawing.Size(702, 227)
        Me.dgvComparison.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(4, 190)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(174, 17)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Current Objects"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(210, 190)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(174, 17)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Total System"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(426, 189)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(174, 17)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Bus File"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'AuxiliaryDataGrid
        '
        Me.AuxiliaryDataGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.AuxiliaryDataGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.OBNum, Me.OBName, Me.Readable, Me.ObjectType})
        Me.AuxiliaryDataGrid.Location = New System.Drawing.Point(27, 475)
        Me.AuxiliaryDataGrid.Name = "AuxiliaryDataGrid"
        Me.AuxiliaryDataGrid.RowHeadersVisible = False
        Me.AuxiliaryDataGrid.Size = New System.Drawing.Size(236, 102)
        Me.AuxiliaryDataGrid.TabIndex = 5
        Me.AuxiliaryDataGrid.Visible = False
        '
        'OBNum
        '
        Me.OBNum.HeaderText = "Object Number"
        Me.OBNum.Name = "OBNum"
        '
        'OBName
        '
        Me.OBName.HeaderText = "Object Name"
        Me.OBName.Name = "OBName"
        '
        'Readable
        '
        Me.Readable.HeaderText = "Readable Object"
        Me.Readable.Name = "Readable"
        '
        'ObjectType
        '
        Me.ObjectType.HeaderText = "Object Type"
        Me.ObjectType.Name = "ObjectType"
        '
        'SaveClone
        '
        '
        'CurObNums
        '
        Me.CurObNums.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.CurObNums.HeaderText = "Object #"
        Me.CurObNums.Name = "CurObNums"
        Me.CurObNums.Width = 117
        '
        'CurrentObjects
        '
        Me.CurrentObjects.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.CurrentObjects.DefaultCellStyle = DataGridViewCellStyle1
        Me.CurrentObjects.HeaderText = "Object Name"
        Me.CurrentObjects.Name = "CurrentObjects"
        Me.CurrentObjects.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.CurrentObjects.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.CurrentObjects.Width = 116
        '
        'SysObNum
        '
        Me.SysObNum.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.SysObNum.HeaderText = "Object #"
        Me.SysObNum.Name = "SysObNum"
        Me.SysObNum.Width = 117
        '
        'TotalSystem
        '
        Me.TotalSystem.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.TotalSystem.HeaderText = "Object Name"
        Me.TotalSystem.Name = "TotalSystem"
        Me.TotalSystem.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TotalSystem.Width = 116
        '
        'BusObNum
        '
        Me.BusObNum.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.BusObNum.HeaderText = "Object #"
        Me.BusObNum.Name = "BusObNum"
        Me.BusObNum.Width = 117
        '
        'BusFile
        '
        Me.BusFile.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.BusFile.HeaderText = "Object Name"
        Me.BusFile.Name = "BusFile"
        Me.BusFile.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.BusFile.Width = 116
        '
        'btnClearCompare
        '
        Me.btnClearCompare.Location = New System.Drawing.Point(547, 117)
        Me.btnClearCompare.Name = "btnClearCompare"
        Me.btnClearCompare.Size = New System.Drawing.Size(97, 27)
        Me.btnClearCompare.TabIndex = 15
        Me.btnClearCompare.Text = "Clear Compare"
        Me.btnClearCompare.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label10)
        Me.Panel3.Controls.Add(Me.Label9)
        Me.Panel3.Controls.Add(Me.Label8)
        Me.Panel3.Controls.Add(Me.Label6)
        Me.Panel3.Controls.Add(Me.Label7)
        Me.Panel3.Location = New System.Drawing.Point(12, 155)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(632, 30)
        Me.Panel3.TabIndex = 18
        Me.Panel3.Visible = False
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Cyan
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Location = New System.Drawing.Point(345, 3)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 24)
        Me.Label7.TabIndex = 18
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Red
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.Location = New System.Drawing.Point(51, 3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 24)
        Me.Label6.TabIndex = 19
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(11, 8)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(28, 13)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "Key:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(97, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(203, 13)
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "This Item is missing in the Compare Group"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(389, 8)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(209, 13)
        Me.Label10.TabIndex = 22
        Me.Label10.Text = "This Item is Different in the Compare Group"
        '
        'CompareForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(656, 599)
        Me.Controls.Add(Me.AuxiliaryDataGrid)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dgvComparison)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "CompareForm"
        Me.Text = "Clone/Compare"
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.dgvComparison, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AuxiliaryDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvComparison As System.Windows.Forms.DataGridView
    Friend WithEvents btnGetBusFile As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents AuxiliaryDataGrid As System.Windows.Forms.DataGridView
    Friend WithEvents btnCreateClone As System.Windows.Forms.Button
    Friend WithEvents SaveClone As System.Windows.Forms.SaveFileDialog
    Friend WithEvents pgbCloneProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents pgbGetTotalObjects As System.Windows.Forms.ProgressBar
    Friend WithEvents pgbGetCurrentObjects As System.Windows.Forms.ProgressBar
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents OBNum As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OBName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Readable As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ObjectType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents rdbBusFile2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbTotSystem2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbCurObjects2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents rdbBusFile1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbTotSystem1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbCurObjects1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnCompare As System.Windows.Forms.Button
    Friend WithEvents CurObNums As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CurrentObjects As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SysObNum As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TotalSystem As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BusObNum As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BusFile As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnClearCompare As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label


End Class
