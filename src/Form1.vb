' Declares the state of a form that holds three data grids and a context menu of cut, copy, paste,
' row insert, delete, add and sort entries, along with value limits, column header texts and
' working flags. Only declarations appear here, and the grids and menu entries are WithEvents
' fields, so handlers can attach to them through Handles clauses. Option Strict Off lets
' assignments narrow types implicitly, so an out-of-range value compiles and fails only when it
' runs.
Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

#Region "Windows フォーム デザイナーで生成されたコード "
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Public and declared without WithEvents, so its events can be wired only with AddHandler, not
    ''' with a Handles clause.
    ''' </summary>
    Public CommonDialog1Open As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' Because this is a WithEvents field, assigning a new grid to it detaches Handles-bound
    ''' handlers from the old grid and attaches them to the new one.
    ''' </summary>
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridView3 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Popup0ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Popup1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Popup2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Popup3ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Although it is named like the other popup items, this entry is a ToolStripSeparator, a
    ''' divider line rather than a selectable command; Popup9 below is the same.
    ''' </summary>
    Friend WithEvents Popup4ToolStripMenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Popup5ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Popup6ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Popup7ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Popup8ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Popup9ToolStripMenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 切り取りXToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents コピーCToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 貼り付けPToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Separator1ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 行挿入IToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 行削除DToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 行追加AToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Separator2ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ソートSToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ZenkakumojiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _mnuAmpcFileStripMenuItem As System.Windows.Forms.ToolStripMenuItem
#End Region

#Region "Classを宣言しています"
    Private CTK_ListPath As String

    '*********************************************************************
    ' 定数宣言
    '*********************************************************************
    '表題行数
    Private Const SS1_NUM_SKIP_HEADER_LINES As Short = 5

    '心線最小値
    Private Const NUM_TUBE_MIN As Short = 0

    '心線最大値
    Private Const NUM_TUBE_MAX As Short = 999

    '線径最小値
    Private Const SENKEI_MIN As Double = 0#

    '線径最大値
    Private Const SENKEI_MAX As Double = 99.99

    '器具個数最小値
    Private Const NUM_KIGU_MIN As Short = 0

    '器具個数最大値
    Private Const NUM_KIGU_MAX As Short = 999

    '器具ファイル拡張子
    Private Const KIGU_EXTENSION As String = "KLB"

    '列見出し名
    Private Const STR_BAN As String = "盤"
    ''' <summary>
    ''' Each Const string is inlined at every use when compiled, so editing one of these header
    ''' texts changes it everywhere after a rebuild.
    ''' </summary>
    Private Const STR_ZENSHUSHOKU As String = "前修飾"
    Private Const STR_SENBAN As String = "線番"
    Private Const STR_GOSHUSHOKU As String = "後修飾"
    Private Const STR_SENSYU As String = "線種"
    Private Const STR_SENKEI As String = "線径"
    Private Const STR_COLOR As String = "色"
    Private Const STR_NUM As String = "個数"
    Private Const STR_KIGUBANGO As String = "器具番号"
    Private Const STR_TANSIBANGO As String = "端子番号"
    Private Const STR_KIGU As String = "器具"
    Private Const STR_ADDRESS As String = "配置アドレス"
    Private Const STR_SENBANKEY As String = "線番キー"
    Private Const STR_PAGE As String = "ページ"
    Private Const STR_PATH As String = "パス"


    '*********************************************************************
    ' 変数宣言
    '*********************************************************************
    'スプレッドの情報
    Private l_nSS1Cnt As Short
    ''' <summary>
    ''' This is a Short, so an Integer assigned here compiles without a cast under Option Strict Off
    ''' but raises OverflowException at runtime once it passes 32767.
    ''' </summary>
    Private l_nSonotaCols As Short

    ''' <summary>
    ''' Declared without bounds, the array is Nothing until a ReDim sizes it, so indexing it before
    ''' that throws NullReferenceException.
    ''' </summary>
    Private l_szSonotaHdr() As String
    Private l_bDispPlateAdr As Boolean

    ''' <summary>
    ''' Row positions are Integer while the counts above are Short, so copying one of these into a
    ''' Short field narrows silently and overflows past 32767.
    ''' </summary>
    Private l_nSS1LastRow As Integer
    Private l_nSS2LastRow As Integer
    Private l_nSS3LastRow As Integer
    ''' <summary>
    ''' Single stores whole numbers exactly only up to 16,777,216; beyond that, adjacent integers
    ''' round to the same value.
    ''' </summary>
    Private l_sSS3Num As Single


    '出力方法
    Private l_bOutTubeFiles As Boolean
    Private l_bOutKiguFiles As Boolean

    'テンプレートファイル
    Private l_szTmpTubePath As String
    Private l_szTmpKiguPath As String

    '切り取り実行ありなし
    Private l_bCutPressed As Boolean

    Private l_ClipBoard2 As String
    Private l_ClipBoard3 As String


    '情報ボタンデータ種類
    Private l_nLastTag As Integer

    '終了処理(Form_Terminate_Program)実行済み
    Private b As Boolean

#End Region

End Class
