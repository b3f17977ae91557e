Partial Class Form1
    Inherits System.Windows.Forms.Form

    Private openDlg As New FrmNameOutFolder()
    Private l_lstLastInfoTag As New System.Collections.Generic.List(Of Object)()
    Private FolderNamePattern As String = "\/:*?""<>|"

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (b) Then
                Form_Terminate_Program()
                b = True
            End If
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Public WithEvents mnuOpenFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSep7 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuOut As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuCsvOut As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuOutEx As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSep2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuEnd As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuCut As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuCopy As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPaste As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDelete As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSep6 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuLineInsert As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuLineDelete As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuLineAdd As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSeparater1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuSort As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _mnuCustom1_0 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _mnuCustom1_1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _mnuCustom1_2 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _mnuCustom2_0 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _mnuCustom2_1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _mnuCustom1_3 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuCustom As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuNotepad As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuExecPrg As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPopup As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Image1 As System.Windows.Forms.PictureBox
    Public WithEvents LabelWait As System.Windows.Forms.Label
    Public WithEvents pctWait As System.Windows.Forms.Panel
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Pict1 As System.Windows.Forms.Panel
    Public WithEvents _Toolbar1_Button1 As System.Windows.Forms.ToolStripButton
    Public WithEvents _Toolbar1_Button2 As System.Windows.Forms.ToolStripButton
    Public WithEvents _Toolbar1_Button3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents _Toolbar1_Button4 As System.Windows.Forms.ToolStripButton
    Public WithEvents _Toolbar1_Button5 As System.Windows.Forms.ToolStripButton
    Public WithEvents _Toolbar1_Button6 As System.Windows.Forms.ToolStripButton
    Public WithEvents _Toolbar1_Button7 As System.Windows.Forms.ToolStripButton
    Public WithEvents _Toolbar1_Button8 As System.Windows.Forms.ToolStripButton
    Public WithEvents _Toolbar1_Button9 As System.Windows.Forms.ToolStripButton
    Public WithEvents _Toolbar1_Button10 As System.Windows.Forms.ToolStripButton
    Public WithEvents _Toolbar1_Button11 As System.Windows.Forms.ToolStripButton
    Public WithEvents _Toolbar1_Button12 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents _Toolbar1_Button13 As System.Windows.Forms.ToolStripButton
    Public WithEvents Toolbar1 As System.Windows.Forms.ToolStrip
    Public WithEvents ImageList1 As System.Windows.Forms.ImageList
    Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents Num1 As System.Windows.Forms.TextBox
    Public WithEvents CmdKiguMulX As System.Windows.Forms.Button
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents SSTab1 As System.Windows.Forms.TabControl
    Public WithEvents mnuPopupCmd As System.Windows.Forms.ToolStripMenuItem
End Class
