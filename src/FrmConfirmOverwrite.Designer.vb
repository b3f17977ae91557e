<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmConfirmOverwrite
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip

    Public WithEvents CmdCancel As System.Windows.Forms.Button
    Public WithEvents CmdNo As System.Windows.Forms.Button
    Public WithEvents CmdAllWrite As System.Windows.Forms.Button
    Public WithEvents CmdYes As System.Windows.Forms.Button
    Public WithEvents Message As System.Windows.Forms.TextBox
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmConfirmOverwrite))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CmdCancel = New System.Windows.Forms.Button()
        Me.CmdNo = New System.Windows.Forms.Button()
        Me.CmdAllWrite = New System.Windows.Forms.Button()
        Me.CmdYes = New System.Windows.Forms.Button()
        Me.Message = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'CmdCancel
        '
        Me.CmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.CmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdCancel.Location = New System.Drawing.Point(437, 110)
        Me.CmdCancel.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdCancel.Size = New System.Drawing.Size(119, 42)
        Me.CmdCancel.TabIndex = 4
        Me.CmdCancel.Text = "キャンセル(&C)"
        Me.CmdCancel.UseVisualStyleBackColor = False
        '
        'CmdNo
        '
        Me.CmdNo.BackColor = System.Drawing.SystemColors.Control
        Me.CmdNo.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdNo.Location = New System.Drawing.Point(299, 110)
        Me.CmdNo.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.CmdNo.Name = "CmdNo"
        Me.CmdNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdNo.Size = New System.Drawing.Size(119, 42)
        Me.CmdNo.TabIndex = 3
        Me.CmdNo.Text = "いいえ(&N)"
        Me.CmdNo.UseVisualStyleBackColor = False
        '
        'CmdAllWrite
        '
        Me.CmdAllWrite.BackColor = System.Drawing.SystemColors.Control
        Me.CmdAllWrite.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdAllWrite.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdAllWrite.Location = New System.Drawing.Point(160, 110)
        Me.CmdAllWrite.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.CmdAllWrite.Name = "CmdAllWrite"
        Me.CmdAllWrite.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdAllWrite.Size = New System.Drawing.Size(119, 42)
        Me.CmdAllWrite.TabIndex = 2
        Me.CmdAllWrite.Text = "全て上書き(&A)"
        Me.CmdAllWrite.UseVisualStyleBackColor = False
        '
        'CmdYes
        '
        Me.CmdYes.BackColor = System.Drawing.SystemColors.Control
        Me.CmdYes.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdYes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdYes.Location = New System.Drawing.Point(21, 110)
        Me.CmdYes.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.CmdYes.Name = "CmdYes"
        Me.CmdYes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdYes.Size = New System.Drawing.Size(119, 42)
        Me.CmdYes.TabIndex = 1
        Me.CmdYes.Text = "はい(&Y)"
        Me.CmdYes.UseVisualStyleBackColor = False
        '
        'Message
        '
        Me.Message.AcceptsReturn = True
        Me.Message.BackColor = System.Drawing.SystemColors.Control
        Me.Message.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Message.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Message.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Message.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Message.Location = New System.Drawing.Point(43, 10)
        Me.Message.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.Message.MaxLength = 0
        Me.Message.Multiline = True
        Me.Message.Name = "Message"
        Me.Message.ReadOnly = True
        Me.Message.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Message.Size = New System.Drawing.Size(491, 81)
        Me.Message.TabIndex = 0
        Me.Message.TabStop = False
        '
        'FrmConfirmOverwrite
        '
        Me.AcceptButton = Me.CmdYes
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(581, 170)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.CmdNo)
        Me.Controls.Add(Me.CmdAllWrite)
        Me.Controls.Add(Me.CmdYes)
        Me.Controls.Add(Me.Message)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.0!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.Name = "FrmConfirmOverwrite"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = g_szAppName
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
