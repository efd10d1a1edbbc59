<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MyMsgForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MyMsgForm))
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.PBar = New System.Windows.Forms.ProgressBar()
        Me.MyCheckBox = New System.Windows.Forms.CheckBox()
        Me.FIDBox = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(31, 96)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(100, 28)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(139, 96)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(100, 28)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(247, 96)
        Me.Button3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(100, 28)
        Me.Button3.TabIndex = 3
        Me.Button3.Text = "Button3"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'PBar
        '
        Me.PBar.Location = New System.Drawing.Point(31, 148)
        Me.PBar.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PBar.Name = "PBar"
        Me.PBar.Size = New System.Drawing.Size(315, 22)
        Me.PBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.PBar.TabIndex = 4
        Me.PBar.Visible = False
        '
        'MyCheckBox
        '
        Me.MyCheckBox.AutoSize = True
        Me.MyCheckBox.Location = New System.Drawing.Point(55, 143)
        Me.MyCheckBox.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MyCheckBox.Name = "MyCheckBox"
        Me.MyCheckBox.Size = New System.Drawing.Size(265, 21)
        Me.MyCheckBox.TabIndex = 5
        Me.MyCheckBox.Text = "Do this automatically without checking"
        Me.MyCheckBox.UseVisualStyleBackColor = True
        Me.MyCheckBox.Visible = False
        '
        'FIDBox
        '
        Me.FIDBox.BackColor = System.Drawing.Color.White
        Me.FIDBox.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.FIDBox.Enabled = False
        Me.FIDBox.Location = New System.Drawing.Point(139, 133)
        Me.FIDBox.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.FIDBox.Name = "FIDBox"
        Me.FIDBox.Size = New System.Drawing.Size(99, 18)
        Me.FIDBox.TabIndex = 6
        Me.FIDBox.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.FIDBox.Visible = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Label1.Location = New System.Drawing.Point(11, 10)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Label1.Multiline = True
        Me.Label1.Name = "Label1"
        Me.Label1.ReadOnly = True
        Me.Label1.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.Label1.Size = New System.Drawing.Size(376, 74)
        Me.Label1.TabIndex = 7
        Me.Label1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'MyMsgForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(395, 178)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.FIDBox)
        Me.Controls.Add(Me.MyCheckBox)
        Me.Controls.Add(Me.PBar)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(401, 584)
        Me.MinimizeBox = False
        Me.Name = "MyMsgForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MyMsg"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Public WithEvents PBar As System.Windows.Forms.ProgressBar
    Friend WithEvents MyCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents FIDBox As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.TextBox
End Class
