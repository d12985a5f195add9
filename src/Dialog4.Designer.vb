<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dialog4
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.GroupBox203 = New System.Windows.Forms.GroupBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.ComboBox201 = New System.Windows.Forms.ComboBox
        Me.Button205 = New System.Windows.Forms.Button
        Me.CheckBox2021 = New System.Windows.Forms.CheckBox
        Me.CheckBox202 = New System.Windows.Forms.CheckBox
        Me.CheckBox204 = New System.Windows.Forms.CheckBox
        Me.GroupBox204 = New System.Windows.Forms.GroupBox
        Me.CheckBox2032 = New System.Windows.Forms.CheckBox
        Me.CheckBox2031 = New System.Windows.Forms.CheckBox
        Me.CheckBox203 = New System.Windows.Forms.CheckBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.CheckBox3 = New System.Windows.Forms.CheckBox
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox203.SuspendLayout()
        Me.GroupBox204.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(155, 353)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 31)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 24)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 5)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 21)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'GroupBox203
        '
        Me.GroupBox203.Controls.Add(Me.TextBox1)
        Me.GroupBox203.Controls.Add(Me.ComboBox201)
        Me.GroupBox203.Controls.Add(Me.Button205)
        Me.GroupBox203.Controls.Add(Me.CheckBox2021)
        Me.GroupBox203.Location = New System.Drawing.Point(21, 151)
        Me.GroupBox203.Name = "GroupBox203"
        Me.GroupBox203.Size = New System.Drawing.Size(270, 89)
        Me.GroupBox203.TabIndex = 26
        Me.GroupBox203.TabStop = False
        Me.GroupBox203.Text = "Input file for"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(35, 62)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(156, 20)
        Me.TextBox1.TabIndex = 9
        '
        'ComboBox201
        '
        Me.ComboBox201.FormattingEnabled = True
        Me.ComboBox201.Items.AddRange(New Object() {"PARSCALE", "BILOG-MG", "MULTILOG"})
        Me.ComboBox201.Location = New System.Drawing.Point(24, 15)
        Me.ComboBox201.Name = "ComboBox201"
        Me.ComboBox201.Size = New System.Drawing.Size(158, 21)
        Me.ComboBox201.TabIndex = 8
        Me.ComboBox201.Text = "PARSCALE"
        '
        'Button205
        '
        Me.Button205.Enabled = False
        Me.Button205.Location = New System.Drawing.Point(197, 61)
        Me.Button205.Name = "Button205"
        Me.Button205.Size = New System.Drawing.Size(67, 20)
        Me.Button205.TabIndex = 7
        Me.Button205.Text = "Browse"
        Me.Button205.UseVisualStyleBackColor = True
        '
        'CheckBox2021
        '
        Me.CheckBox2021.AutoSize = True
        Me.CheckBox2021.Location = New System.Drawing.Point(24, 42)
        Me.CheckBox2021.Name = "CheckBox2021"
        Me.CheckBox2021.Size = New System.Drawing.Size(150, 17)
        Me.CheckBox2021.TabIndex = 6
        Me.CheckBox2021.Text = "Read in a sample input file"
        Me.CheckBox2021.UseVisualStyleBackColor = True
        '
        'CheckBox202
        '
        Me.CheckBox202.AutoSize = True
        Me.CheckBox202.Location = New System.Drawing.Point(12, 135)
        Me.CheckBox202.Name = "CheckBox202"
        Me.CheckBox202.Size = New System.Drawing.Size(196, 17)
        Me.CheckBox202.TabIndex = 25
        Me.CheckBox202.Text = "Generate input files for IRT software"
        Me.CheckBox202.UseVisualStyleBackColor = True
        '
        'CheckBox204
        '
        Me.CheckBox204.AutoSize = True
        Me.CheckBox204.Location = New System.Drawing.Point(12, 242)
        Me.CheckBox204.Name = "CheckBox204"
        Me.CheckBox204.Size = New System.Drawing.Size(125, 17)
        Me.CheckBox204.TabIndex = 24
        Me.CheckBox204.Text = "Generate a batch file"
        Me.CheckBox204.UseVisualStyleBackColor = True
        '
        'GroupBox204
        '
        Me.GroupBox204.Controls.Add(Me.CheckBox2032)
        Me.GroupBox204.Controls.Add(Me.CheckBox2031)
        Me.GroupBox204.Enabled = False
        Me.GroupBox204.Location = New System.Drawing.Point(32, 275)
        Me.GroupBox204.Name = "GroupBox204"
        Me.GroupBox204.Size = New System.Drawing.Size(259, 54)
        Me.GroupBox204.TabIndex = 29
        Me.GroupBox204.TabStop = False
        Me.GroupBox204.Text = "(only for dichotomous items)"
        '
        'CheckBox2032
        '
        Me.CheckBox2032.AutoSize = True
        Me.CheckBox2032.Location = New System.Drawing.Point(24, 33)
        Me.CheckBox2032.Name = "CheckBox2032"
        Me.CheckBox2032.Size = New System.Drawing.Size(192, 17)
        Me.CheckBox2032.TabIndex = 0
        Me.CheckBox2032.Text = "Analyze trait score (theta) estimates"
        Me.CheckBox2032.UseVisualStyleBackColor = True
        '
        'CheckBox2031
        '
        Me.CheckBox2031.AutoSize = True
        Me.CheckBox2031.Location = New System.Drawing.Point(24, 15)
        Me.CheckBox2031.Name = "CheckBox2031"
        Me.CheckBox2031.Size = New System.Drawing.Size(182, 17)
        Me.CheckBox2031.TabIndex = 0
        Me.CheckBox2031.Text = "Analyze item parameter estimates"
        Me.CheckBox2031.UseVisualStyleBackColor = True
        '
        'CheckBox203
        '
        Me.CheckBox203.AutoSize = True
        Me.CheckBox203.Location = New System.Drawing.Point(12, 259)
        Me.CheckBox203.Name = "CheckBox203"
        Me.CheckBox203.Size = New System.Drawing.Size(188, 17)
        Me.CheckBox203.TabIndex = 28
        Me.CheckBox203.Text = "Automatically run a batch process "
        Me.CheckBox203.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(12, 12)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(237, 17)
        Me.CheckBox1.TabIndex = 30
        Me.CheckBox1.Text = "Scale to normal metric (scaling factor, D=1.7)"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(12, 35)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(219, 17)
        Me.CheckBox2.TabIndex = 31
        Me.CheckBox2.Text = "Specify SEED values for generating data"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TextBox4)
        Me.GroupBox1.Controls.Add(Me.TextBox3)
        Me.GroupBox1.Controls.Add(Me.TextBox2)
        Me.GroupBox1.Enabled = False
        Me.GroupBox1.Location = New System.Drawing.Point(21, 52)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(270, 58)
        Me.GroupBox1.TabIndex = 32
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "SEED value for"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(21, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Examinees"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(194, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Responses"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(109, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Items"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(197, 31)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(62, 20)
        Me.TextBox4.TabIndex = 0
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(111, 30)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(62, 20)
        Me.TextBox3.TabIndex = 0
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(24, 29)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(62, 20)
        Me.TextBox2.TabIndex = 0
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Checked = True
        Me.CheckBox3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox3.Location = New System.Drawing.Point(12, 116)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(265, 17)
        Me.CheckBox3.TabIndex = 33
        Me.CheckBox3.Text = "Display only first 5,000 examinees in the main page"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'Dialog4
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(313, 396)
        Me.Controls.Add(Me.CheckBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.GroupBox204)
        Me.Controls.Add(Me.CheckBox203)
        Me.Controls.Add(Me.CheckBox204)
        Me.Controls.Add(Me.GroupBox203)
        Me.Controls.Add(Me.CheckBox202)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Dialog4"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox203.ResumeLayout(False)
        Me.GroupBox203.PerformLayout()
        Me.GroupBox204.ResumeLayout(False)
        Me.GroupBox204.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents GroupBox203 As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBox201 As System.Windows.Forms.ComboBox
    Friend WithEvents Button205 As System.Windows.Forms.Button
    Friend WithEvents CheckBox2021 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox202 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox204 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox204 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox2032 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2031 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox203 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox

End Class
