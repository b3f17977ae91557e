<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSort
#Region "Windows Form Designerl generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents _Option1_0 As System.Windows.Forms.RadioButton
	Public WithEvents _Option1_1 As System.Windows.Forms.RadioButton
	Public WithEvents frame1 As System.Windows.Forms.GroupBox
	Public WithEvents _Command1_0 As System.Windows.Forms.Button
	Public WithEvents _Command1_1 As System.Windows.Forms.Button
	Public Command1(2) As System.Windows.Forms.Button
	Public Option1(2) As System.Windows.Forms.RadioButton
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSort))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.frame1 = New System.Windows.Forms.GroupBox
		Me._Option1_0 = New System.Windows.Forms.RadioButton
		Me._Option1_1 = New System.Windows.Forms.RadioButton
		Me._Command1_0 = New System.Windows.Forms.Button
		Me._Command1_1 = New System.Windows.Forms.Button
		Me.frame1.SuspendLayout()
		Me.SuspendLayout()
		'
		'frame1
		'
		Me.frame1.BackColor = System.Drawing.SystemColors.Control
		Me.frame1.Controls.Add(Me._Option1_0)
		Me.frame1.Controls.Add(Me._Option1_1)
		Me.frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frame1.Location = New System.Drawing.Point(11, 10)
		Me.frame1.Margin = New System.Windows.Forms.Padding(4)
		Me.frame1.Name = "frame1"
		Me.frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.frame1.Size = New System.Drawing.Size(375, 91)
		Me.frame1.TabIndex = 0
		Me.frame1.TabStop = False
		Me.frame1.Text = "ソート方法を選択"
		'
		'_Option1_0
		'
		Me._Option1_0.BackColor = System.Drawing.SystemColors.Control
		Me._Option1_0.Checked = True
		Me._Option1_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._Option1_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Option1_0.Location = New System.Drawing.Point(21, 20)
		Me._Option1_0.Margin = New System.Windows.Forms.Padding(4)
		Me._Option1_0.Name = "_Option1_0"
		Me._Option1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Option1_0.Size = New System.Drawing.Size(226, 31)
		Me._Option1_0.TabIndex = 1
		Me._Option1_0.TabStop = True
		Me._Option1_0.Text = "線サイズでソート(&1)"
		Me._Option1_0.UseVisualStyleBackColor = False
		Me.Option1(0) = Me._Option1_0
		'
		'_Option1_1
		'
		Me._Option1_1.BackColor = System.Drawing.SystemColors.Control
		Me._Option1_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._Option1_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Option1_1.Location = New System.Drawing.Point(21, 50)
		Me._Option1_1.Margin = New System.Windows.Forms.Padding(4)
		Me._Option1_1.Name = "_Option1_1"
		Me._Option1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Option1_1.Size = New System.Drawing.Size(322, 31)
		Me._Option1_1.TabIndex = 2
		Me._Option1_1.TabStop = True
		Me._Option1_1.Text = "ページ + 線サイズでソート(&2)"
		Me._Option1_1.UseVisualStyleBackColor = False
		Me.Option1(1) = Me._Option1_1
		'
		'_Command1_0
		'
		Me._Command1_0.BackColor = System.Drawing.SystemColors.Control
		Me._Command1_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._Command1_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Command1_0.Location = New System.Drawing.Point(53, 120)
		Me._Command1_0.Margin = New System.Windows.Forms.Padding(4)
		Me._Command1_0.Name = "_Command1_0"
		Me._Command1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Command1_0.Size = New System.Drawing.Size(130, 31)
		Me._Command1_0.TabIndex = 1
		Me._Command1_0.Text = "実行(&O)"
		Me._Command1_0.UseVisualStyleBackColor = False
		Me.Command1(0) = Me._Command1_0
		'
		'_Command1_1
		'
		Me._Command1_1.BackColor = System.Drawing.SystemColors.Control
		Me._Command1_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._Command1_1.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me._Command1_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Command1_1.Location = New System.Drawing.Point(213, 120)
		Me._Command1_1.Margin = New System.Windows.Forms.Padding(4)
		Me._Command1_1.Name = "_Command1_1"
		Me._Command1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Command1_1.Size = New System.Drawing.Size(130, 31)
		Me._Command1_1.TabIndex = 2
		Me._Command1_1.Text = "キャンセル(&C)"
		Me._Command1_1.UseVisualStyleBackColor = False
		Me.Command1(1) = Me._Command1_1
		'
		'frmSort
		'
		Me.AcceptButton = Me._Command1_0
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me._Command1_1
		Me.ClientSize = New System.Drawing.Size(396, 164)
		Me.Controls.Add(Me.frame1)
		Me.Controls.Add(Me._Command1_0)
		Me.Controls.Add(Me._Command1_1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("MS UI Gothic", 11.0!)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.Margin = New System.Windows.Forms.Padding(4)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmSort"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.Text = "ソート指定"
		Me.frame1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
