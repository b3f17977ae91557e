Partial Class Form1
    Inherits System.Windows.Forms.Form

#Region "Windows フォーム デザイナによって生成されたコード "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuOut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOutEx = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCsvOut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEnd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuLineInsert = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLineDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLineAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSeparater1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSort = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCustom = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnuCustom1_0 = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnuCustom1_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnuCustom1_2 = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnuCustom1_3 = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnuCustom2_0 = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnuCustom2_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ZenkakumojiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExecPrg = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotepad = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopup = New System.Windows.Forms.ToolStripMenuItem()
        Me.pctWait = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Image1 = New System.Windows.Forms.PictureBox()
        Me.LabelWait = New System.Windows.Forms.Label()
        Me.Pict1 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Toolbar1 = New System.Windows.Forms.ToolStrip()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me._Toolbar1_Button1 = New System.Windows.Forms.ToolStripButton()
        Me._Toolbar1_Button2 = New System.Windows.Forms.ToolStripButton()
        Me._Toolbar1_Button3 = New System.Windows.Forms.ToolStripSeparator()
        Me._Toolbar1_Button4 = New System.Windows.Forms.ToolStripButton()
        Me._Toolbar1_Button5 = New System.Windows.Forms.ToolStripButton()
        Me._Toolbar1_Button6 = New System.Windows.Forms.ToolStripButton()
        Me._Toolbar1_Button7 = New System.Windows.Forms.ToolStripButton()
        Me._Toolbar1_Button8 = New System.Windows.Forms.ToolStripButton()
        Me._Toolbar1_Button9 = New System.Windows.Forms.ToolStripButton()
        Me._Toolbar1_Button10 = New System.Windows.Forms.ToolStripButton()
        Me._Toolbar1_Button11 = New System.Windows.Forms.ToolStripButton()
        Me._Toolbar1_Button12 = New System.Windows.Forms.ToolStripSeparator()
        Me._Toolbar1_Button13 = New System.Windows.Forms.ToolStripButton()
        Me.CommonDialog1Open = New System.Windows.Forms.OpenFileDialog()
        Me.SSTab1 = New System.Windows.Forms.TabControl()
        Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
        Me.DataGridView3 = New System.Windows.Forms.DataGridView()
        Me.Num1 = New System.Windows.Forms.TextBox()
        Me.CmdKiguMulX = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.mnuPopupCmd = New System.Windows.Forms.ToolStripMenuItem()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.切り取りXToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.コピーCToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.貼り付けPToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator1ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.行挿入IToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.行削除DToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.行追加AToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator2ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ソートSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnuAmpcFileStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenu1.SuspendLayout()
        Me.pctWait.SuspendLayout()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pict1.SuspendLayout()
        Me.Toolbar1.SuspendLayout()
        Me.SSTab1.SuspendLayout()
        Me._SSTab1_TabPage0.SuspendLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._SSTab1_TabPage1.SuspendLayout()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuCustom, Me.mnuExecPrg, Me.mnuPopup})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(632, 26)
        Me.MainMenu1.TabIndex = 0
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpenFile, Me.mnuSep7, Me.mnuOut, Me.mnuOutEx, Me.mnuSep2, Me.mnuEnd})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(85, 22)
        Me.mnuFile.Text = "ファイル(&F)"
        '
        'mnuOpenFile
        '
        Me.mnuOpenFile.Name = "mnuOpenFile"
        Me.mnuOpenFile.Size = New System.Drawing.Size(131, 22)
        Me.mnuOpenFile.Text = "開く(&O)..."
        '
        'mnuSep7
        '
        Me.mnuSep7.Name = "mnuSep7"
        Me.mnuSep7.Size = New System.Drawing.Size(128, 6)
        '
        'mnuOut
        '
        Me.mnuOut.Name = "mnuOut"
        Me.mnuOut.Size = New System.Drawing.Size(131, 22)
        Me.mnuOut.Text = "出力(&O)"
        '
        'mnuOutEx
        '
        Me.mnuOutEx.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCsvOut})
        Me.mnuOutEx.Name = "mnuOutEx"
        Me.mnuOutEx.Size = New System.Drawing.Size(131, 22)
        Me.mnuOutEx.Text = "外部出力"
        '
        'mnuCsvOut
        '
        Me.mnuCsvOut.Name = "mnuCsvOut"
        Me.mnuCsvOut.Size = New System.Drawing.Size(142, 22)
        Me.mnuCsvOut.Text = "CSV出力(&C)"
        '
        'mnuSep2
        '
        Me.mnuSep2.Name = "mnuSep2"
        Me.mnuSep2.Size = New System.Drawing.Size(128, 6)
        '
        'mnuEnd
        '
        Me.mnuEnd.Name = "mnuEnd"
        Me.mnuEnd.Size = New System.Drawing.Size(131, 22)
        Me.mnuEnd.Text = "終了(&E)"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCut, Me.mnuCopy, Me.mnuPaste, Me.mnuDelete, Me.mnuSep6, Me.mnuLineInsert, Me.mnuLineDelete, Me.mnuLineAdd, Me.mnuSeparater1, Me.mnuSort})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(61, 22)
        Me.mnuEdit.Text = "編集(&E)"
        '
        'mnuCut
        '
        Me.mnuCut.Name = "mnuCut"
        Me.mnuCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.mnuCut.Size = New System.Drawing.Size(189, 22)
        Me.mnuCut.Text = "切り取り(&T)"
        '
        'mnuCopy
        '
        Me.mnuCopy.Name = "mnuCopy"
        Me.mnuCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuCopy.Size = New System.Drawing.Size(189, 22)
        Me.mnuCopy.Text = "コピー(&C)"
        '
        'mnuPaste
        '
        Me.mnuPaste.Name = "mnuPaste"
        Me.mnuPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.mnuPaste.Size = New System.Drawing.Size(189, 22)
        Me.mnuPaste.Text = "貼り付け(&P)"
        '
        'mnuDelete
        '
        Me.mnuDelete.Name = "mnuDelete"
        Me.mnuDelete.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.mnuDelete.Size = New System.Drawing.Size(189, 22)
        Me.mnuDelete.Text = "削除(&D)"
        '
        'mnuSep6
        '
        Me.mnuSep6.Name = "mnuSep6"
        Me.mnuSep6.Size = New System.Drawing.Size(186, 6)
        '
        'mnuLineInsert
        '
        Me.mnuLineInsert.Name = "mnuLineInsert"
        Me.mnuLineInsert.Size = New System.Drawing.Size(189, 22)
        Me.mnuLineInsert.Text = "行挿入(&I)"
        '
        'mnuLineDelete
        '
        Me.mnuLineDelete.Name = "mnuLineDelete"
        Me.mnuLineDelete.Size = New System.Drawing.Size(189, 22)
        Me.mnuLineDelete.Text = "行削除(&D)"
        '
        'mnuLineAdd
        '
        Me.mnuLineAdd.Name = "mnuLineAdd"
        Me.mnuLineAdd.Size = New System.Drawing.Size(189, 22)
        Me.mnuLineAdd.Text = "行追加(&A)"
        '
        'mnuSeparater1
        '
        Me.mnuSeparater1.Name = "mnuSeparater1"
        Me.mnuSeparater1.Size = New System.Drawing.Size(186, 6)
        '
        'mnuSort
        '
        Me.mnuSort.Name = "mnuSort"
        Me.mnuSort.Size = New System.Drawing.Size(189, 22)
        Me.mnuSort.Text = "ソート(&S)"
        '
        'mnuCustom
        '
        Me.mnuCustom.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me._mnuCustom1_0, Me._mnuCustom1_1, Me._mnuCustom1_2, Me._mnuCustom1_3})
        Me.mnuCustom.Name = "mnuCustom"
        Me.mnuCustom.Size = New System.Drawing.Size(62, 22)
        Me.mnuCustom.Text = "設定(&S)"
        '
        '_mnuCustom1_0
        '
        Me._mnuCustom1_0.Name = "_mnuCustom1_0"
        Me._mnuCustom1_0.Size = New System.Drawing.Size(213, 22)
        Me._mnuCustom1_0.Text = "盤単位設定(&B)"
        '
        '_mnuCustom1_1
        '
        Me._mnuCustom1_1.Name = "_mnuCustom1_1"
        Me._mnuCustom1_1.Size = New System.Drawing.Size(213, 22)
        Me._mnuCustom1_1.Text = "段数設定(&D)"
        '
        '_mnuCustom1_2
        '
        Me._mnuCustom1_2.Name = "_mnuCustom1_2"
        Me._mnuCustom1_2.Size = New System.Drawing.Size(213, 22)
        Me._mnuCustom1_2.Text = "行数設定(&L)"
        '
        '_mnuCustom1_3
        '
        If Not isOver22() Then
            Me._mnuCustom1_3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me._mnuCustom2_0, Me._mnuCustom2_1})
        Else
            Me._mnuCustom1_3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me._mnuCustom2_0, Me._mnuCustom2_1, Me._mnuAmpcFileStripMenuItem, Me.ToolStripSeparator1, Me.ZenkakumojiToolStripMenuItem})
        End If
        Me._mnuCustom1_3.Name = "_mnuCustom1_3"
        Me._mnuCustom1_3.Size = New System.Drawing.Size(213, 22)
        Me._mnuCustom1_3.Text = "出力フォーマット設定(&F)"
        '
        '_mnuCustom2_0
        '
        Me._mnuCustom2_0.Checked = True
        Me._mnuCustom2_0.CheckState = System.Windows.Forms.CheckState.Checked
        Me._mnuCustom2_0.Name = "_mnuCustom2_0"
        Me._mnuCustom2_0.Size = New System.Drawing.Size(214, 22)
        Me._mnuCustom2_0.Text = "CTK標準TAB区切り(&T)"
        '
        '_mnuCustom2_1
        '
        Me._mnuCustom2_1.Name = "_mnuCustom2_1"
        Me._mnuCustom2_1.Size = New System.Drawing.Size(214, 22)
        Me._mnuCustom2_1.Text = "CSV形式カンマ区切り(&C)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(211, 6)
        '
        'ZenkakumojiToolStripMenuItem
        '
        Me.ZenkakumojiToolStripMenuItem.Checked = True
        Me.ZenkakumojiToolStripMenuItem.Name = "ZenkakumojiToolStripMenuItem"
        Me.ZenkakumojiToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.ZenkakumojiToolStripMenuItem.Text = "全角文字を使う(Z)"
        '
        'mnuExecPrg
        '
        Me.mnuExecPrg.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNotepad})
        Me.mnuExecPrg.Name = "mnuExecPrg"
        Me.mnuExecPrg.Size = New System.Drawing.Size(122, 22)
        Me.mnuExecPrg.Text = "外部プログラム(&X)"
        '
        'mnuNotepad
        '
        Me.mnuNotepad.Name = "mnuNotepad"
        Me.mnuNotepad.Size = New System.Drawing.Size(131, 22)
        Me.mnuNotepad.Text = "メモ帳(&N)"
        '
        'mnuPopup
        '
        Me.mnuPopup.Name = "mnuPopup"
        Me.mnuPopup.Size = New System.Drawing.Size(12, 22)
        '
        'pctWait
        '
        Me.pctWait.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.pctWait.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pctWait.Controls.Add(Me.Label3)
        Me.pctWait.Controls.Add(Me.Image1)
        Me.pctWait.Controls.Add(Me.LabelWait)
        Me.pctWait.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctWait.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pctWait.Location = New System.Drawing.Point(208, 208)
        Me.pctWait.Name = "pctWait"
        Me.pctWait.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctWait.Size = New System.Drawing.Size(225, 81)
        Me.pctWait.TabIndex = 5
        Me.pctWait.TabStop = True
        Me.pctWait.Visible = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label3.Location = New System.Drawing.Point(118, 62)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(105, 17)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = g_szWaitDlg
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Image1
        '
        Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image1.Image = CType(resources.GetObject("Image1.Image"), System.Drawing.Image)
        Me.Image1.Location = New System.Drawing.Point(24, 25)
        Me.Image1.Name = "Image1"
        Me.Image1.Size = New System.Drawing.Size(32, 32)
        Me.Image1.TabIndex = 13
        Me.Image1.TabStop = False
        '
        'LabelWait
        '
        Me.LabelWait.BackColor = System.Drawing.SystemColors.Control
        Me.LabelWait.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelWait.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelWait.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelWait.Location = New System.Drawing.Point(72, 32)
        Me.LabelWait.Name = "LabelWait"
        Me.LabelWait.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelWait.Size = New System.Drawing.Size(129, 25)
        Me.LabelWait.TabIndex = 0
        Me.LabelWait.Tag = "0"
        Me.LabelWait.Text = "お待ちください..."
        '
        'Pict1
        '
        Me.Pict1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Pict1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Pict1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Pict1.Controls.Add(Me.Label2)
        Me.Pict1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Pict1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Pict1.Location = New System.Drawing.Point(548, 56)
        Me.Pict1.Name = "Pict1"
        Me.Pict1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Pict1.Size = New System.Drawing.Size(73, 20)
        Me.Pict1.TabIndex = 4
        Me.Pict1.TabStop = True
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label2.Location = New System.Drawing.Point(0, 1)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(73, 25)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "(段数なし)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Toolbar1
        '
        Me.Toolbar1.ImageList = Me.ImageList1
        Me.Toolbar1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.Toolbar1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me._Toolbar1_Button1, Me._Toolbar1_Button2, Me._Toolbar1_Button3, Me._Toolbar1_Button4, Me._Toolbar1_Button5, Me._Toolbar1_Button6, Me._Toolbar1_Button7, Me._Toolbar1_Button8, Me._Toolbar1_Button9, Me._Toolbar1_Button10, Me._Toolbar1_Button11, Me._Toolbar1_Button12, Me._Toolbar1_Button13})
        Me.Toolbar1.Location = New System.Drawing.Point(0, 26)
        Me.Toolbar1.Name = "Toolbar1"
        Me.Toolbar1.Size = New System.Drawing.Size(632, 25)
        Me.Toolbar1.TabIndex = 1
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        Me.ImageList1.Images.SetKeyName(4, "")
        Me.ImageList1.Images.SetKeyName(5, "")
        Me.ImageList1.Images.SetKeyName(6, "")
        Me.ImageList1.Images.SetKeyName(7, "")
        Me.ImageList1.Images.SetKeyName(8, "")
        Me.ImageList1.Images.SetKeyName(9, "")
        Me.ImageList1.Images.SetKeyName(10, "")
        '
        '_Toolbar1_Button1
        '
        Me._Toolbar1_Button1.AutoSize = False
        Me._Toolbar1_Button1.ImageIndex = 0
        Me._Toolbar1_Button1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me._Toolbar1_Button1.Name = "_Toolbar1_Button1"
        Me._Toolbar1_Button1.Size = New System.Drawing.Size(24, 22)
        Me._Toolbar1_Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me._Toolbar1_Button1.ToolTipText = "ファイルを開く"
        '
        '_Toolbar1_Button2
        '
        Me._Toolbar1_Button2.AutoSize = False
        Me._Toolbar1_Button2.ImageIndex = 1
        Me._Toolbar1_Button2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me._Toolbar1_Button2.Name = "_Toolbar1_Button2"
        Me._Toolbar1_Button2.Size = New System.Drawing.Size(24, 22)
        Me._Toolbar1_Button2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me._Toolbar1_Button2.ToolTipText = "ファイルを出力"
        '
        '_Toolbar1_Button3
        '
        Me._Toolbar1_Button3.AutoSize = False
        Me._Toolbar1_Button3.Name = "_Toolbar1_Button3"
        Me._Toolbar1_Button3.Size = New System.Drawing.Size(24, 22)
        '
        '_Toolbar1_Button4
        '
        Me._Toolbar1_Button4.AutoSize = False
        Me._Toolbar1_Button4.ImageIndex = 2
        Me._Toolbar1_Button4.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me._Toolbar1_Button4.Name = "_Toolbar1_Button4"
        Me._Toolbar1_Button4.Size = New System.Drawing.Size(24, 22)
        Me._Toolbar1_Button4.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me._Toolbar1_Button4.ToolTipText = "切り取り"
        '
        '_Toolbar1_Button5
        '
        Me._Toolbar1_Button5.AutoSize = False
        Me._Toolbar1_Button5.ImageIndex = 3
        Me._Toolbar1_Button5.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me._Toolbar1_Button5.Name = "_Toolbar1_Button5"
        Me._Toolbar1_Button5.Size = New System.Drawing.Size(24, 22)
        Me._Toolbar1_Button5.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me._Toolbar1_Button5.ToolTipText = "コピー"
        '
        '_Toolbar1_Button6
        '
        Me._Toolbar1_Button6.AutoSize = False
        Me._Toolbar1_Button6.ImageIndex = 4
        Me._Toolbar1_Button6.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me._Toolbar1_Button6.Name = "_Toolbar1_Button6"
        Me._Toolbar1_Button6.Size = New System.Drawing.Size(24, 22)
        Me._Toolbar1_Button6.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me._Toolbar1_Button6.ToolTipText = "貼り付け"
        '
        '_Toolbar1_Button7
        '
        Me._Toolbar1_Button7.AutoSize = False
        Me._Toolbar1_Button7.ImageIndex = 5
        Me._Toolbar1_Button7.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me._Toolbar1_Button7.Name = "_Toolbar1_Button7"
        Me._Toolbar1_Button7.Size = New System.Drawing.Size(24, 22)
        Me._Toolbar1_Button7.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me._Toolbar1_Button7.ToolTipText = "削除"
        '
        '_Toolbar1_Button8
        '
        Me._Toolbar1_Button8.AutoSize = False
        Me._Toolbar1_Button8.ImageIndex = 6
        Me._Toolbar1_Button8.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me._Toolbar1_Button8.Name = "_Toolbar1_Button8"
        Me._Toolbar1_Button8.Size = New System.Drawing.Size(24, 22)
        Me._Toolbar1_Button8.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me._Toolbar1_Button8.ToolTipText = "行挿入"
        '
        '_Toolbar1_Button9
        '
        Me._Toolbar1_Button9.AutoSize = False
        Me._Toolbar1_Button9.ImageIndex = 7
        Me._Toolbar1_Button9.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me._Toolbar1_Button9.Name = "_Toolbar1_Button9"
        Me._Toolbar1_Button9.Size = New System.Drawing.Size(24, 22)
        Me._Toolbar1_Button9.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me._Toolbar1_Button9.ToolTipText = "行削除"
        '
        '_Toolbar1_Button10
        '
        Me._Toolbar1_Button10.AutoSize = False
        Me._Toolbar1_Button10.ImageIndex = 8
        Me._Toolbar1_Button10.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me._Toolbar1_Button10.Name = "_Toolbar1_Button10"
        Me._Toolbar1_Button10.Size = New System.Drawing.Size(24, 22)
        Me._Toolbar1_Button10.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me._Toolbar1_Button10.ToolTipText = "行追加"
        '
        '_Toolbar1_Button11
        '
        Me._Toolbar1_Button11.AutoSize = False
        Me._Toolbar1_Button11.ImageIndex = 9
        Me._Toolbar1_Button11.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me._Toolbar1_Button11.Name = "_Toolbar1_Button11"
        Me._Toolbar1_Button11.Size = New System.Drawing.Size(24, 22)
        Me._Toolbar1_Button11.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me._Toolbar1_Button11.ToolTipText = "ソート"
        '
        '_Toolbar1_Button12
        '
        Me._Toolbar1_Button12.AutoSize = False
        Me._Toolbar1_Button12.Name = "_Toolbar1_Button12"
        Me._Toolbar1_Button12.Size = New System.Drawing.Size(24, 22)
        '
        '_Toolbar1_Button13
        '
        Me._Toolbar1_Button13.AutoSize = False
        Me._Toolbar1_Button13.ImageIndex = 10
        Me._Toolbar1_Button13.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me._Toolbar1_Button13.Name = "_Toolbar1_Button13"
        Me._Toolbar1_Button13.Size = New System.Drawing.Size(24, 22)
        Me._Toolbar1_Button13.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me._Toolbar1_Button13.ToolTipText = "メモ帳を起動"
        '
        'SSTab1
        '
        Me.SSTab1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage1)
        Me.SSTab1.ItemSize = New System.Drawing.Size(42, 18)
        Me.SSTab1.Location = New System.Drawing.Point(8, 64)
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.Size = New System.Drawing.Size(613, 344)
        Me.SSTab1.TabIndex = 2
        '
        '_SSTab1_TabPage0
        '
        Me._SSTab1_TabPage0.Controls.Add(Me.DataGridView2)
        Me._SSTab1_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
        Me._SSTab1_TabPage0.Size = New System.Drawing.Size(605, 318)
        Me._SSTab1_TabPage0.TabIndex = 0
        Me._SSTab1_TabPage0.Text = "チューブ"
        '
        'DataGridView2
        '
        Me.DataGridView2.AllowUserToAddRows = False
        Me.DataGridView2.AllowUserToDeleteRows = False
        Me.DataGridView2.AllowUserToResizeRows = False
        Me.DataGridView2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.Location = New System.Drawing.Point(-1, 1)
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.RowHeadersWidth = 58
        Me.DataGridView2.RowTemplate.Height = 21
        Me.DataGridView2.Size = New System.Drawing.Size(605, 322)
        Me.DataGridView2.TabIndex = 1
        Me.DataGridView2.Tag = "2"
        '
        '_SSTab1_TabPage1
        '
        Me._SSTab1_TabPage1.Controls.Add(Me.DataGridView3)
        Me._SSTab1_TabPage1.Controls.Add(Me.Num1)
        Me._SSTab1_TabPage1.Controls.Add(Me.CmdKiguMulX)
        Me._SSTab1_TabPage1.Controls.Add(Me.Label1)
        Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
        Me._SSTab1_TabPage1.Size = New System.Drawing.Size(605, 318)
        Me._SSTab1_TabPage1.TabIndex = 1
        Me._SSTab1_TabPage1.Text = "器具ラベル"
        '
        'DataGridView3
        '
        Me.DataGridView3.AllowUserToAddRows = False
        Me.DataGridView3.AllowUserToDeleteRows = False
        Me.DataGridView3.AllowUserToResizeRows = False
        Me.DataGridView3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView3.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView3.Location = New System.Drawing.Point(0, 3)
        Me.DataGridView3.Name = "DataGridView3"
        Me.DataGridView3.RowHeadersWidth = 58
        Me.DataGridView3.RowTemplate.Height = 21
        Me.DataGridView3.Size = New System.Drawing.Size(387, 312)
        Me.DataGridView3.TabIndex = 0
        Me.DataGridView3.Tag = "3"
        '
        'Num1
        '
        Me.Num1.AcceptsReturn = True
        Me.Num1.BackColor = System.Drawing.SystemColors.Window
        Me.Num1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Num1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Num1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Num1.Location = New System.Drawing.Point(450, 128)
        Me.Num1.MaxLength = 0
        Me.Num1.Name = "Num1"
        Me.Num1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Num1.Size = New System.Drawing.Size(41, 19)
        Me.Num1.TabIndex = 2
        '
        'CmdKiguMulX
        '
        Me.CmdKiguMulX.BackColor = System.Drawing.SystemColors.Control
        Me.CmdKiguMulX.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdKiguMulX.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdKiguMulX.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdKiguMulX.Location = New System.Drawing.Point(410, 168)
        Me.CmdKiguMulX.Name = "CmdKiguMulX"
        Me.CmdKiguMulX.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdKiguMulX.Size = New System.Drawing.Size(81, 25)
        Me.CmdKiguMulX.TabIndex = 3
        Me.CmdKiguMulX.Text = "乗ずる"
        Me.CmdKiguMulX.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(410, 128)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(33, 17)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "数値"
        '
        'mnuPopupCmd
        '
        Me.mnuPopupCmd.Name = "mnuPopupCmd"
        Me.mnuPopupCmd.Size = New System.Drawing.Size(32, 19)
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeRows = False
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(470, 30)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersWidth = 58
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.Size = New System.Drawing.Size(27, 28)
        Me.DataGridView1.TabIndex = 3
        Me.DataGridView1.Tag = "1"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.切り取りXToolStripMenuItem, Me.コピーCToolStripMenuItem, Me.貼り付けPToolStripMenuItem, Me.ToolStripMenuItem1, Me.Separator1ToolStripMenuItem1, Me.行挿入IToolStripMenuItem, Me.行削除DToolStripMenuItem, Me.行追加AToolStripMenuItem, Me.Separator2ToolStripMenuItem1, Me.ソートSToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(143, 192)
        '
        '切り取りXToolStripMenuItem
        '
        Me.切り取りXToolStripMenuItem.Name = "切り取りXToolStripMenuItem"
        Me.切り取りXToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.切り取りXToolStripMenuItem.Text = "切り取り(&X)"
        '
        'コピーCToolStripMenuItem
        '
        Me.コピーCToolStripMenuItem.Name = "コピーCToolStripMenuItem"
        Me.コピーCToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.コピーCToolStripMenuItem.Text = "コピー(&C)"
        '
        '貼り付けPToolStripMenuItem
        '
        Me.貼り付けPToolStripMenuItem.Name = "貼り付けPToolStripMenuItem"
        Me.貼り付けPToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.貼り付けPToolStripMenuItem.Text = "貼り付け(&P)"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(142, 22)
        Me.ToolStripMenuItem1.Text = "削除(&D)"
        '
        'Separator1ToolStripMenuItem1
        '
        Me.Separator1ToolStripMenuItem1.Name = "Separator1ToolStripMenuItem1"
        Me.Separator1ToolStripMenuItem1.Size = New System.Drawing.Size(139, 6)
        '
        '行挿入IToolStripMenuItem
        '
        Me.行挿入IToolStripMenuItem.Name = "行挿入IToolStripMenuItem"
        Me.行挿入IToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.行挿入IToolStripMenuItem.Text = "行挿入(&I)"
        '
        '行削除DToolStripMenuItem
        '
        Me.行削除DToolStripMenuItem.Name = "行削除DToolStripMenuItem"
        Me.行削除DToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.行削除DToolStripMenuItem.Text = "行削除(&D)"
        '
        '行追加AToolStripMenuItem
        '
        Me.行追加AToolStripMenuItem.Name = "行追加AToolStripMenuItem"
        Me.行追加AToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.行追加AToolStripMenuItem.Text = "行追加(&A)"
        '
        'Separator2ToolStripMenuItem1
        '
        Me.Separator2ToolStripMenuItem1.Name = "Separator2ToolStripMenuItem1"
        Me.Separator2ToolStripMenuItem1.Size = New System.Drawing.Size(139, 6)
        '
        'ソートSToolStripMenuItem
        '
        Me.ソートSToolStripMenuItem.Name = "ソートSToolStripMenuItem"
        Me.ソートSToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.ソートSToolStripMenuItem.Text = "ソート(&S)"
        '
        '_mnuAmpcFileStripMenuItem
        '
        Me._mnuAmpcFileStripMenuItem.Name = "_mnuAmpcFileStripMenuItem"
        Me._mnuAmpcFileStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me._mnuAmpcFileStripMenuItem.Text = "AMPC形式TAB区切り(A)"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(632, 413)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.pctWait)
        Me.Controls.Add(Me.Pict1)
        Me.Controls.Add(Me.Toolbar1)
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.MainMenu1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(15, 58)
        Me.MinimumSize = New System.Drawing.Size(648, 451)
        Me.Name = "Form1"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = g_szAppName
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.pctWait.ResumeLayout(False)
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pict1.ResumeLayout(False)
        Me.Toolbar1.ResumeLayout(False)
        Me.Toolbar1.PerformLayout()
        Me.SSTab1.ResumeLayout(False)
        Me._SSTab1_TabPage0.ResumeLayout(False)
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me._SSTab1_TabPage1.ResumeLayout(False)
        Me._SSTab1_TabPage1.PerformLayout()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
