' Handles the main form's menu and toolbar commands for two editing grids, and the load path that
' builds them. The tab selected in SSTab1 picks the target grid: index 0 acts on DataGridView2 and
' index 1 on DataGridView3. Opening input fills DataGridView1 through LoadSS1Data. MakeSS2 and
' MakeSS3 then build the two grids in that order and enable the editing menus. Cut, copy, delete,
' paste and CSV export or import work on the current selection or the whole grid, and paste maps
' clipboard rows and tab-separated columns onto visible columns. The Dan and file-format choices
' are persisted with SaveSetting as hexadecimal text.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class Form1
Inherits System.Windows.Forms.Form
	
	
	'UPGRADE_WARNING: Event Label2.DoubleClick may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub Label2_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label2.DoubleClick
		
		' A disabled label ignores double-clicks, so the Dan value cannot be changed while the
		' label is off.
		If Not Me.Label2.Enabled Then Exit Sub
		
		' Cycles g_nDan through 0, 1, 2 and back to 0. Leaving 0 is allowed only when g_szSep(1)
		' is exactly two characters long; otherwise the sub exits before anything is saved or
		' redrawn.
		Select Case g_nDan
			
			Case 0
				
				If Len(g_szSep(g_nDan + 1)) = 2 Then
					
					g_nDan = g_nDan + 1
					
				Else
					
					Exit Sub
					
				End If
				
			Case 1
				
				g_nDan = g_nDan + 1
				
			Case 2
				
				g_nDan = 0
				
		End Select
		
		' Stored as hex text, so values 0 to 2 are saved as "0" to "2". InitDan then redraws with
		' the new value.
		SaveSetting("Ixvidex", g_szRegRoot, "Dan", Hex(g_nDan))
		
		InitDan()
		
	End Sub
	
	Public Sub mnuCopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCopy.Click
		
		' Tab index 0 targets DataGridView2 and 1 targets DataGridView3; any other tab does
		' nothing. The cut, delete, line, notepad and output handlers below use the same mapping.
		Select Case SSTab1.SelectedIndex
			
			Case 0
				
				Copy(DataGridView2)
				
			Case 1
				
				Copy(DataGridView3)
				
		End Select
		
	End Sub
	
	Private Sub Cut(ByRef gridView As DataGridView)
		
		' Copy must run before Delete; in the other order the copied cells would already be empty
		' strings.
		Copy(gridView)
		Delete(gridView)
		
	End Sub
	
	''' <summary>
	''' Returns the position of the clicked item inside its owner strip, found by matching Name, so
	''' item names within one strip must be unique. If the owner is neither kind of strip, or no
	''' name matches, the function returns the default 0, which is also the index of the first item.
	''' </summary>
	Public Function GetMenuItemIndex(ByVal sender As Object) As Short
		
		Dim i As Short
		
		Dim oMenu As ToolStripMenuItem = New ToolStripMenuItem
		
		oMenu = CType(sender, ToolStripMenuItem)
		
		' ContextMenuStrip derives from ToolStrip, so this test has to come first or shortcut
		' menus would fall into the second branch.
		If TypeOf oMenu.Owner Is ContextMenuStrip Then
			
			' ショートカット経由
			Dim oContextMenu As ContextMenuStrip
			
			oContextMenu = CType(oMenu.Owner, ContextMenuStrip)
			
			For i = 0 To oContextMenu.Items.Count - 1
				
				If oMenu.Name = oContextMenu.Items(i).Name Then
					
					GetMenuItemIndex = i
					
					Exit For
					
				End If
				
			Next 
			
		ElseIf TypeOf oMenu.Owner Is ToolStrip Then 
			
			' ツールストリップボタン経由
			Dim owner As ToolStrip = CType(oMenu.Owner, ToolStrip)
			
			For i = 0 To owner.Items.Count - 1
				
				If oMenu.Name = owner.Items(i).Name Then
					
					GetMenuItemIndex = i
					
					Exit For
					
				End If
				
			Next
			
		End If
		
	End Function
	
	''' <summary>
	''' Index chooses the dialog: 0 opens frmBanMode, 1 opens frmDan, 2 opens frmGyou, and other
	''' values do nothing.
	''' </summary>
	Public Sub mnuCustom1_Click(ByVal Index As Short)
		
		' イベント作成時にIndexを手動で追加しました。
		
		Select Case Index
			
			Case 0
				
				Dim g_isBanModeRegPrev As Boolean
				' The dialog may change the shared g_isBanModeReg. The value from before it is
				' kept so that MakeSS2 rebuilds DataGridView2 only when the setting actually
				' changed.
				g_isBanModeRegPrev = g_isBanModeReg
				
				Dim f As New frmBanMode
				
				' The dialog receives the current DataGridView1 row count through its Tag.
				f.Tag = DataGridView1.RowCount
				f.ShowDialog()
				f.Dispose()
				
				If g_isBanModeRegPrev <> g_isBanModeReg Then
					
					MakeSS2()
					
				End If
				
			Case 1
				
				Dim nDanPrev As Integer
				' Same pattern as case 0: InitDan runs only if frmDan changed g_nDan.
				nDanPrev = g_nDan
				
				Dim f As New frmDan
				f.ShowDialog()
				f.Dispose()
				
				If nDanPrev <> g_nDan Then
					
					InitDan()
					
				End If
				
			Case 2
				
				Dim f As New frmGyou
				f.ShowDialog()
				f.Dispose()
				
		End Select
		
	End Sub
	
	''' <summary>
	''' Index 0 and 1 select formats 0 and 1; any other value selects 2. Exactly one of the three
	''' menu items is left checked, and the choice is persisted. mnuCsvOut_Click reads
	''' g_nFileFormat: 0 and 2 give tab-separated output, 1 gives comma-separated output.
	''' </summary>
	Public Sub mnuCustom2_Click(ByVal Index As Short)
		
		If Index = 0 Then
			
			g_nFileFormat = 0
			_mnuCustom2_0.Checked = True
			_mnuCustom2_1.Checked = False
			_mnuAmpcFileStripMenuItem.Checked = False
			
		ElseIf Index = 1 Then 
			
			g_nFileFormat = 1
			_mnuCustom2_0.Checked = False
			_mnuCustom2_1.Checked = True
			_mnuAmpcFileStripMenuItem.Checked = False
			
		Else
			
			g_nFileFormat = 2
			_mnuCustom2_0.Checked = False
			_mnuCustom2_1.Checked = False
			_mnuAmpcFileStripMenuItem.Checked = True
			
		End If
		
		SaveSetting("Ixvidex", g_szRegRoot, "FileFormat", Hex(g_nFileFormat))
		
	End Sub
	
	Public Sub mnuCut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCut.Click
		
		' ***** 注 *****
		'   メインメニューのアクセラレータキーと
		'   テキストボックスの編集キーが競合するため
		'   カットした際にテキストボックスのカットが実行された。
		'
		'   ショートカットからカットメニューを実行した場合に限り
		'   メインメニューのカットは処理を行わないようにする
		
		' ***** 備考 *****
		'   メインメニューのカット処理がスルーされる理由：
		'   メインメニューでマルチランゲージヘルパーを用いている為、
		'   省ける可能性あり
		
		If l_bCutPressed Then
			
			' Clearing the flag means only the one call that follows a shortcut cut is skipped;
			' the next menu cut runs normally.
			l_bCutPressed = False
			
			Exit Sub
			
		End If
		
		Select Case SSTab1.SelectedIndex
			
			Case 0
				
				Cut(DataGridView2)
				
			Case 1
				
				Cut(DataGridView3)
				
		End Select
		
	End Sub
	
	Private Sub Delete(ByRef gridView As DataGridView)
		
		Dim i As Integer
		
		' Only the cell values are blanked; rows and columns stay in place.
		For i = 0 To gridView.SelectedCells.Count - 1
			
			gridView.SelectedCells.Item(i).Value = String.Empty
			
		Next
		
	End Sub
	
	Public Sub mnuDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDelete.Click
		
		Select Case SSTab1.SelectedIndex
			
			Case 0
				
				Call Delete(DataGridView2)
				
			Case 1
				
				Call Delete(DataGridView3)
				
		End Select
		
	End Sub
	
	Private Function ConfirmTerm() As Boolean
		
		Dim nRet As Short
		
		' Only the OK button returns True; Cancel leaves False.
		ConfirmTerm = False
		
		nRet = MsgBox("終了してよろしいですか？", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, Nothing)
		If nRet = MsgBoxResult.Ok Then
			
			ConfirmTerm = True
			
		End If
		
	End Function
	
	Public Sub mnuEnd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEnd.Click
		
		Me.Close()
		
	End Sub
	
	Private Sub EnableKiguButtons(ByRef bEnable As Boolean)
		
		CmdKiguMulX.Enabled = bEnable
		
	End Sub
	
	Private Sub EnableMenu(ByRef bEnable As Boolean)
		
		' These are enabled together once a grid gets rows on load. The toolbar indexes below
		' mirror these menu items.
		mnuOut.Enabled = bEnable
		mnuCut.Enabled = bEnable
		mnuCopy.Enabled = bEnable
		mnuPaste.Enabled = bEnable
		mnuDelete.Enabled = bEnable
		mnuLineInsert.Enabled = bEnable
		mnuLineDelete.Enabled = bEnable
		mnuLineAdd.Enabled = bEnable
		mnuSort.Enabled = bEnable
		mnuNotepad.Enabled = bEnable
		
		' Items 0 (開く), 2 and 11 are not toggled. These indexes must follow the toolbar layout.
		Toolbar1.Items.Item(1).Enabled = bEnable 'ファイル出力
		Toolbar1.Items.Item(3).Enabled = bEnable 'カット
		Toolbar1.Items.Item(4).Enabled = bEnable 'コピー
		Toolbar1.Items.Item(5).Enabled = bEnable 'ペースト
		Toolbar1.Items.Item(6).Enabled = bEnable 'デリート
		Toolbar1.Items.Item(7).Enabled = bEnable '行挿入
		Toolbar1.Items.Item(8).Enabled = bEnable '行削除
		Toolbar1.Items.Item(9).Enabled = bEnable '行追加
		Toolbar1.Items.Item(10).Enabled = bEnable 'SORT
		Toolbar1.Items.Item(12).Enabled = bEnable
		
	End Sub
	
	Private Sub EnableOutMenu(ByVal bEnable As Boolean)
		
		' The toolbar button is found by its key "Notepad" rather than by index, unlike in
		' EnableMenu.
		mnuNotepad.Enabled = bEnable
		'UPGRADE_WARNING: Couldn't resolve default property of object Toolbar1.Items.Item. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		Toolbar1.Items.Item("Notepad").Enabled = bEnable
		
	End Sub
	
	Public Sub mnuLineDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuLineDelete.Click
		
		Select Case SSTab1.SelectedIndex
			
			Case 0
				
				DeleteLine(DataGridView2)
				
			Case 1
				
				DeleteLine(DataGridView3)
				
		End Select
		
	End Sub
	
	Public Sub mnuLineInsert_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuLineInsert.Click
		
		Select Case SSTab1.SelectedIndex
			
			Case 0
				
				InsertLine(DataGridView2)
				
			Case 1
				
				InsertLine(DataGridView3)
				
		End Select
		
	End Sub
	
	Public Sub mnuLineAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuLineAdd.Click
		
		Select Case SSTab1.SelectedIndex
			
			Case 0
				
				' Appends one row and labels its header with the new row count, which is the row's
				' 1-based number: with 5 rows, the new sixth row shows "6". AdjustHeaderWidth
				' follows because the header text may need more width, for example going from 9 to
				' 10.
				DataGridView2.RowCount = DataGridView2.RowCount + 1
				DataGridView2.Rows.Item(DataGridView2.RowCount - 1).HeaderCell.Value = DataGridView2.RowCount.ToString
				AdjustHeaderWidth(DataGridView2)
				
			Case 1
				
				DataGridView3.RowCount = DataGridView3.RowCount + 1
				DataGridView3.Rows.Item(DataGridView3.RowCount - 1).HeaderCell.Value = DataGridView3.RowCount.ToString
				AdjustHeaderWidth(DataGridView3)
				
		End Select
		
	End Sub
	
	Public Sub mnuNotepad_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuNotepad.Click
		
		Select Case SSTab1.SelectedIndex
			
			Case 0
				
				' Notepad needs output to exist first. l_bOutTubeFiles and l_bOutKiguFiles are
				' reset to False on every load, so output must be run again after opening new
				' data.
				If l_bOutTubeFiles Then
					
					Notepad(DataGridView2)
					
				Else
					
					MsgBox("先にファイル出力を実行してください")
					
				End If
				
			Case 1
				
				If l_bOutKiguFiles Then
					
					Notepad(DataGridView3)
					
				Else
					
					MsgBox("先にファイル出力を実行してください")
					
				End If
				
		End Select
		
	End Sub
	
	''' <summary>
	''' Loads one input path and rebuilds both editing grids. The Do ... Loop runs once and serves
	''' only as a block that Exit Do can leave early, so the caption, cursor and wait message are
	''' restored on every path.
	''' </summary>
	Private Sub DefOpen(ByVal inputPath As String)
		
		Dim szCaption As String
		
		szCaption = Me.Text
		
		' Both result grids are cleared before loading, so they stay empty if loading fails.
		SSClear(Me.DataGridView2)
		SSClear(Me.DataGridView3)
		
		Do 
			Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
			'UPGRADE_WARNING: Form property Form1.Caption has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1AFEF5C8-79EA-4F3F-B359-665D060B9D02"'
			'UPGRADE_WARNING: Couldn't resolve default property of object szCaption. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Me.Text = szCaption & " - お待ちください..."
			
			' l_nSS1LastRow starts at -1 and is expected to be raised by LoadSS1Data. If it is
			' still -1 afterwards, DataGridView1 gets 0 rows and the build is abandoned.
			l_nSS1LastRow = -1
			l_nSonotaCols = 0
			l_bDispPlateAdr = False
			
			LoadSS1Data(inputPath)
			
			' 表示データの行数セット
			Me.DataGridView1.RowCount = l_nSS1LastRow + 1
			
			' Loads of 3000 rows or more show the wait message; it is hidden again after the loop
			' in every case.
			If Me.DataGridView1.RowCount >= 3000 Then WaitMessage(True)
			
			' 製管指示データの行数取得エラーにより、処理を中断
			If l_nSS1LastRow = -1 Then Exit Do
			
			' 新データにて行再数え
			
			' 1.最初の画面にデータ取り込み
			MakeSS2()
			' 表示データの行数セット
			If DataGridView2.RowCount > 0 Then
				
				' NumberRow numbers the freshly built rows. The menus are enabled as soon as
				' either grid has data.
				NumberRow(DataGridView2)
				
				EnableMenu(True)
				
			End If
			
			' 2.配管図データを作る
			MakeSS3()
			
			' DataGridView3 is built after DataGridView2, and only a non-empty DataGridView3 also
			' enables the Kigu button.
			If Me.DataGridView3.RowCount > 0 Then
				
				NumberRow(Me.DataGridView3)
				
				EnableMenu(True)
				EnableKiguButtons(True)
				
			End If
			
			' Fix bug#6027.
			'   Move the current cell to the 1st visible cell in first visible row.
			'   That adjust the scroll bar position to the left of the screen.
			'   Need to do for both grids (PIPETUBE & KIGU).
			If Me.DataGridView2.RowCount >= 1 Then
				' Making the first visible column of row 0 current scrolls the grid back to its
				' left edge. Hidden leading columns are skipped because a hidden cell cannot be
				' current.
				Dim i As Integer
				For i = 0 To Me.DataGridView2.ColumnCount - 1
					If Me.DataGridView2.Columns.Item(i).Visible = True Then
						Me.DataGridView2.CurrentCell = Me.DataGridView2.Item(i, 0)
						Exit For
					End If
				Next i
			End If
			If Me.DataGridView3.RowCount >= 1 Then
				Dim i As Integer
				For i = 0 To Me.DataGridView3.ColumnCount - 1
					If Me.DataGridView3.Columns.Item(i).Visible = True Then
						Me.DataGridView3.CurrentCell = Me.DataGridView3.Item(i, 0)
						Exit For
					End If
				Next i
			End If
			
			Exit Do
		Loop 
		
		WaitMessage(False)
		
		'UPGRADE_WARNING: Form property Form1.Caption has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1AFEF5C8-79EA-4F3F-B359-665D060B9D02"'
		Me.Text = szCaption
		Me.Cursor = System.Windows.Forms.Cursors.Default
		
		' ファイル出力を実行していなければ、出力メニューを使用禁止にする
		l_bOutTubeFiles = False
		l_bOutKiguFiles = False
		
	End Sub
	
	''' <summary>
	''' ChooseFiles puts the chosen files into aInputFiles from index 1 onward (the array's upper
	''' bound is 100). All of them are loaded into DataGridView1 before the two editing grids are
	''' rebuilt.
	''' </summary>
	Public Sub mnuOpenFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOpenFile.Click
		
		Dim aInputFiles(100) As String
		Dim nFile As Object
		Dim nRet As Short
		Dim szCaption As String
		
		szCaption = Me.Text
		
		' データが存在する場合は確認する
		If Me.DataGridView1.RowCount > 0 Then
			
			' The question is asked only when DataGridView1 already holds rows; Cancel leaves
			' everything unchanged.
			nRet = MsgBox("既存のデータを破棄しますか？", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, Nothing)
			If nRet = MsgBoxResult.Cancel Then Exit Sub
			
		End If
		
		'UPGRADE_WARNING: オブジェクト aInputFiles の既定のプロパティを解決できませんでした。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
		ChooseFiles(l_nSS1Cnt, aInputFiles)
		' If no file is chosen, all grids and flags stay untouched.
		If l_nSS1Cnt <= 0 Then Exit Sub
		
		Do 
			Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
			'UPGRADE_WARNING: Form property Form1.Caption has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1AFEF5C8-79EA-4F3F-B359-665D060B9D02"'
			'UPGRADE_WARNING: オブジェクト szCaption の既定のプロパティを解決できませんでした。'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
			Me.Text = szCaption & " - お待ちください..."
			
			' ***** メモ *****
			'   SS1Clearを使わない理由：
			'   行数が１行になる為、スクロールエリアが上下する
			'   SS1Remokveを使用しても１行にならない（本来の行数が残っている？）
			'   上下の揺れを無くす為、直接クリアとする
			'
			'   また、行数をクリアする為、CutRow = 0を行っていたが、
			'   SS1Clearを使用しないためCutRowもクリアしない（させない）
			'
			' *****************
			
			SSClear(Me.DataGridView1)
			
			' The load state is reset once, before the loop, so each LoadSS1Data call continues
			' from the state the previous file left. The final l_nSS1LastRow sets the combined row
			' count.
			l_nSS1LastRow = -1
			l_nSonotaCols = 0
			l_bDispPlateAdr = False
			
			Me.DataGridView1.RowCount = 0
			
			For nFile = 1 To l_nSS1Cnt
				
				LoadSS1Data(aInputFiles(nFile))
				
			Next 
			
			' 表示データの行数セット
			Me.DataGridView1.RowCount = l_nSS1LastRow + 1
			
			If Me.DataGridView1.RowCount >= 3000 Then WaitMessage(True)
			
			' 製管指示データの行数取得エラーにより、処理を中断
			If l_nSS1LastRow = -1 Then Exit Do
			
			' Unlike DefOpen, the result grids are cleared only after the input has loaded, so a
			' failed load keeps the previous results visible.
			SSClear(Me.DataGridView2)
			SSClear(Me.DataGridView3)
			
			' 新データにて行再数え
			
			' 1.最初の画面にデータ取り込み
			MakeSS2()
			' 表示データの行数セット
			If DataGridView2.RowCount > 0 Then
				
				EnableMenu(True)
				
			End If
			
			' 2.配管図データを作る
			MakeSS3()
			
			If Me.DataGridView3.RowCount > 0 Then
				
				EnableMenu(True)
				EnableKiguButtons(True)
				
			End If
			
			' Fix bug#6027.
			'   Move the current cell to the 1st visible cell in first visible row.
			'   That adjust the scroll bar position to the left of the screen.
			'   Need to do for both grids (PIPETUBE & KIGU).
			If Me.DataGridView2.RowCount >= 1 Then
				Dim i As Integer
				For i = 0 To Me.DataGridView2.ColumnCount - 1
					If Me.DataGridView2.Columns.Item(i).Visible = True Then
						Me.DataGridView2.CurrentCell = Me.DataGridView2.Item(i, 0)
						Exit For
					End If
				Next i
			End If
			If Me.DataGridView3.RowCount >= 1 Then
				Dim i As Integer
				For i = 0 To Me.DataGridView3.ColumnCount - 1
					If Me.DataGridView3.Columns.Item(i).Visible = True Then
						Me.DataGridView3.CurrentCell = Me.DataGridView3.Item(i, 0)
						Exit For
					End If
				Next i
			End If
			
			Exit Do
		Loop 
		
		WaitMessage(False)
		
		'UPGRADE_WARNING: Form property Form1.Caption has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1AFEF5C8-79EA-4F3F-B359-665D060B9D02"'
		Me.Text = szCaption
		Me.Cursor = System.Windows.Forms.Cursors.Default
		
		' ファイル出力を実行していなければ、出力メニューを使用禁止にする
		l_bOutTubeFiles = False
		l_bOutKiguFiles = False
		
	End Sub
	
	Public Sub mnuOut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOut.Click
		
		' ファイル出力は情報量が大き（？）く、投入指示データの取り込み後行うようにする
		
		Select Case SSTab1.SelectedIndex
			
			Case 0
				
				OutTubeFile()
				
			Case 1
				
				OutKiguFile()
				
		End Select
		
	End Sub
	
	Public Sub mnuCsvOut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCsvOut.Click
		
		Select Case SSTab1.SelectedIndex
			Case 0
				' An empty target grid stops the export with a message. Other tab indexes skip
				' this check and write nothing, since the export below also handles only 0 and 1.
				If Me.DataGridView2.RowCount <= 0 Then
					MsgBox("有効なデータがありません。")
					Exit Sub
				End If
			Case 1
				If Me.DataGridView3.RowCount <= 0 Then
					MsgBox("有効なデータがありません。")
					Exit Sub
				End If
		End Select
		
		Dim szFileCaption = "CSV形式で出力(" & SSTab1.TabPages(SSTab1.SelectedIndex).Text & ")"
		Dim isDelmTab As Boolean = False
		' The output path is the dialog's folder and file name joined as given. Nothing is written
		' if the dialog returns False.
		If openDlg.Get_OutputCsvFileName(szFileCaption) = True Then
			' Formats 0 and 2 separate fields with tabs, and format 1 uses commas.
			isDelmTab = CBool(g_nFileFormat = 0 _
							  Or g_nFileFormat = 2)
			Select Case SSTab1.SelectedIndex
				Case 0
					CsvOut(DataGridView2, openDlg.szOutFolder & openDlg.szOutFile, isDelmTab)
				Case 1
					CsvOut(DataGridView3, openDlg.szOutFolder & openDlg.szOutFile, isDelmTab)
			End Select
		End If
		
	End Sub
	
	''' <summary>
	''' Appends one quoted field to szLine. Because b1st is ByRef, the first call clears it and
	''' writes no separator before the first field; later calls add TB or a comma first. For values
	''' a and b with commas, the line becomes "a","b", quotes included.
	''' </summary>
	Private Sub ConnectLine(ByRef szLine As String, ByVal isDelmTab As Boolean, ByRef b1st As Boolean, ByVal szVal As String)
		If b1st = True Then
			b1st = False
		Else
			If isDelmTab = True Then
				szLine = szLine & TB
			Else
				szLine = szLine & ","
			End If
		End If
		szLine = szLine & """" & szVal & """"
	End Sub
	''' <summary>
	''' Writes an optional header line, then one line per grid row, using only visible columns
	''' unless isNeedHideCell is True. Returns the number of lines written, header included: 3 rows
	''' with a header give 4. File number 1 is fixed, so it must not already be open, which also
	''' rules out running this while CsvIn holds a file.
	''' </summary>
	Private Function CsvOut(ByRef gridView As DataGridView, ByVal szCsvFile As String, ByRef isDelmTab As Boolean _
							, Optional ByRef isNeedHdr As Boolean = True, Optional ByRef isNeedHideCell As Boolean = False, Optional ByRef isNeedMsgBox As Object = True) As Integer
		'File書き込み用変数
		Dim i As Integer = 0
		
		' Any error jumps to hErr, which closes the file, optionally reports the failure and
		' returns the count of lines written before the error.
		On Error GoTo hErr
		
		Dim szCell As String = String.Empty
		Dim output As String = String.Empty
		Dim c As Integer
		Dim r As Integer
		Dim b1st As Boolean
		
		FileOpen(1, szCsvFile, OpenMode.Output)
		
		'項目名出力
		If isNeedHdr = True Then
			output = ""
			b1st = True
			For c = 0 To gridView.ColumnCount - 1
				With gridView.Columns(c)
					If (isNeedHideCell = True) Or _
						  (.Visible = True) Then
						' Header text comes from each column's HeaderCell.Value.
						ConnectLine(output, isDelmTab, b1st, gridView.Columns(c).HeaderCell.Value)
					End If
				End With
			Next
			PrintLine(1, output)
			i = i + 1
		End If
		
		For r = 0 To gridView.RowCount - 1
			output = ""
			b1st = True
			For c = 0 To gridView.ColumnCount - 1
				With gridView.Columns(c)
					If (isNeedHideCell = True) Or _
						  (.Visible = True) Then
						' GetMatrixValue fills szCell with the text for row r, column c.
						GetMatrixValue(gridView, r, c, szCell)
						ConnectLine(output, isDelmTab, b1st, szCell)
					End If
				End With
			Next
			PrintLine(1, output)
			i = i + 1
		Next
		'最後にファイルを閉じる
		FileClose(1)
		
		On Error GoTo 0
		
		' isNeedMsgBox is an Object, so it is converted to Boolean here. Passing False suppresses
		' both the success and the failure message.
		If isNeedMsgBox Then
			MsgBox("ファイル出力終了")
		End If
		
		Return i
hErr:
		FileClose(1)
		If isNeedMsgBox Then
			MsgBox("ファイルの出力に失敗しました")
		End If
		Err.Clear()
		On Error GoTo 0
		Return i
	End Function
	''' <summary>
	''' Reads a delimited file into gridView starting at row 0. Returns the index of the last row
	''' filled, or -1 if no line was accepted. The first line is skipped when isSkipCsvHdr is True,
	''' which is the default.
	''' </summary>
	Private Function CsvIn(ByRef gridView As DataGridView, ByVal szCsvFile As String, ByRef isDelmTab As Boolean _
							, Optional ByRef isSkipCsvHdr As Boolean = True, Optional ByRef isNeedHideCell As Boolean = False) As Integer
		Dim szLine As String
		Dim c As Integer
		Dim b1st As Boolean = isSkipCsvHdr
		Dim r As Integer = -1
		' The delimiter is a tab when isDelmTab is True, otherwise a comma; a double quote is
		' passed as the quoting character.
		Dim delm As String = IIf(isDelmTab, vbTab, ",")
		
		FileOpen(1, szCsvFile, OpenMode.Input)
		Dim bLineData() As String = {}
		While (EOF(1) <> True)
			szLine = LineInput(1)
			If b1st = True Then
				b1st = False
				Continue While
			End If
			' Lines for which breaklineCSV returns less than 3 are skipped and do not use up a
			' row.
			If (DnkVBTool.breaklineCSV(szLine, delm, """", bLineData) < 3) Then
				Continue While
			End If
			r += 1
			' The grid grows in steps of 1000 rows rather than one row per line: reaching r = 5
			' with 5 rows sets RowCount to 1005. The extra rows are left in place after reading.
			If gridView.RowCount <= r Then
				gridView.RowCount = r + 1000
			End If
			For c = 0 To gridView.ColumnCount - 1
				' Fields past the grid's last column are ignored. A line with fewer fields leaves
				' the remaining cells of its row unchanged.
				If UBound(bLineData) >= c Then
					SetMatrixValue(gridView, r, c, bLineData(c))
				End If
			Next
		End While
		
		FileClose(1)
		
		On Error GoTo 0
		Return r
		
	End Function
	
	''' <summary>
	''' Writes the same text into a rectangle anchored at the starting cell. Its size is the number
	''' of distinct rows by the number of distinct columns in the selection, so selecting rows 3 and
	''' 4 in columns 1 and 2 fills those four cells.
	''' </summary>
	Private Sub PasteOnetoMany(ByRef gridView As DataGridView, ByRef szString As String, ByRef nMaxRow As Integer)
		
		Dim i, j As Integer
		Dim nRowCnt, nColCnt As Integer
		Dim rngStart As DataGridViewCell
		
		nRowCnt = (From x As DataGridViewCell In gridView.SelectedCells _
			Select x.RowIndex).Distinct.Count
		nColCnt = (From x As DataGridViewCell In gridView.SelectedCells _
			Select x.ColumnIndex).Distinct.Count
		
		rngStart = GetStartingCell(gridView)
		
		For i = 0 To nRowCnt - 1
			
			For j = 0 To nColCnt - 1
				
				gridView.Item(j + rngStart.ColumnIndex, i + rngStart.RowIndex).Value = szString
				
			Next j
			
		Next i
		
	End Sub
	
	''' <summary>
	''' Pastes clipboard text at the selection's top-left cell. Text with no tab and no line feed is
	''' a single value and fills the whole selection; anything else is split into rows and columns
	''' by ClipboardValues and laid out cell by cell.
	''' </summary>
	Private Sub Paste(ByRef gridView As DataGridView, ByRef nMaxRow As Integer)
		If gridView.SelectedCells.Count = 0 Then Exit Sub 'No cell selected as paste starting point
		Dim clipboardValues As String
		Dim iTab, iNL As Short
		Dim isOneToMany As Boolean = False
		
		clipboardValues = My.Computer.Clipboard.GetText()
		If clipboardValues <> "" Then
			iTab = InStr(clipboardValues, vbTab)
			iNL = InStr(clipboardValues, vbLf)
			If iTab = 0 And iNL = 0 Then
				isOneToMany = True
			End If
		End If
		
		If isOneToMany = True Then
			PasteOnetoMany(gridView, clipboardValues, nMaxRow)
		Else
			Dim selectedCell As DataGridViewCell = GetStartingCell(gridView)
			Dim dictValues As Dictionary(Of Integer, Dictionary(Of Integer, String))
			dictValues = Me.ClipboardValues(Clipboard.GetText())
			
			' Each clipboard row goes one grid row further down. Values that fall past the last
			' row or the last column are dropped.
			Dim iRow As Integer = selectedCell.RowIndex
			For Each inRow In dictValues.Keys
				Dim iCol As Integer = selectedCell.ColumnIndex
				For Each inCol In dictValues(inRow).Keys
					If iCol <= gridView.ColumnCount - 1 AndAlso iRow <= gridView.RowCount - 1 Then
						' Hidden columns are skipped: the value goes to the next visible column at
						' or to the right of iCol. With the start in column 1, column 2 hidden and
						' clipboard a<TAB>b, a lands in column 1 and b in column 3.
						Do
							If gridView.Columns.Item(iCol).Visible = True Then
								Exit Do
							Else
								iCol = iCol + 1
								If iCol > gridView.ColumnCount - 1 Then
									Exit Do
								End If
							End If
						Loop
						If iCol <= gridView.Columns.Count - 1 Then
							With gridView.Item(iCol, iRow)
								' ClipboardValues already splits the lines, so no vbLf is left to
								' remove here.
								If iCol = 0 Then
									'先頭列だったら改行文字を除去
									.Value = Replace(dictValues(inRow)(inCol), vbLf, "")
								Else
									.Value = dictValues(inRow)(inCol)
								End If
							End With
						End If
					End If
					' Moves past the column just used, so the next value starts its search for a
					' visible column one to the right.
					iCol = iCol + 1
				Next
				iRow = iRow + 1
			Next
			'機具座標グリッド返還（At MakeSS31DanBegin）時に使われる情報の置き換え
			'   貼り付け先の行の上全ての情報を置き換える（本来なら貼り付ける分だけでいいが綺麗さを求めた）
			If l_nLastTag = Val(gridView.Tag) Then
				iRow = selectedCell.RowIndex
				For iCnt As Int32 = 0 To l_lstLastInfoTag.Count - 1
					If iRow >= gridView.RowCount Then Exit For
					gridView.Rows(iRow).Tag = l_lstLastInfoTag.Item(iCnt)
					If l_nLastTag = 2 Then
						If Not gridView.Columns(0).Visible Then
							Dim rowTag As TagRowSS2Info = gridView.Rows(iRow).Tag
							gridView.Rows(iRow).Cells(0).Value = rowTag.Ban
						End If
					End If
					iRow = iRow + 1
				Next
			End If
		End If
	End Sub
	
	''' <summary>
	''' Returns the cell at the smallest row index and the smallest column index among the selected
	''' cells, each taken separately: the top-left corner of the selection's bounding box. Selected
	''' cells at (row 2, column 5) and (row 4, column 1) give row 2, column 1, which need not itself
	''' be selected. Returns Nothing when nothing is selected.
	''' </summary>
	Private Function GetStartingCell(ByVal dgView As DataGridView) As DataGridViewCell
		If dgView.SelectedCells.Count = 0 Then
			Return Nothing
		End If
		
		' Starting from the last row and column means any selected cell can only lower these
		' values.
		Dim rowIndex = dgView.Rows.Count - 1
		Dim colIndex = dgView.Columns.Count - 1
		For Each dgvCell As DataGridViewCell In dgView.SelectedCells
			If dgvCell.RowIndex < rowIndex Then
				rowIndex = dgvCell.RowIndex
			End If
			If dgvCell.ColumnIndex < colIndex Then
				colIndex = dgvCell.ColumnIndex
			End If
		Next
		Return dgView.Item(colIndex, rowIndex)
	End Function
	
	''' <summary>
	''' Reports the top-left of the selection through GetStartingCell, not the grid's CurrentCell.
	''' </summary>
	Public Sub GetIndexCurrent(ByVal gridView As DataGridView, ByRef row As Integer, ByRef col As Integer)
		
		Dim selectedCell As DataGridViewCell = GetStartingCell(gridView)
		row = selectedCell.RowIndex
		col = selectedCell.ColumnIndex
		
	End Sub
	
	'特殊文字の貼付困難事象　対処
	'貼り付け元の分で文字列（改行文字）分解は元々ここでしてるが、
	'複数選択の場合に貼り付け先も文字列（改行文字）分解する必要あり。
	Private Function ClipboardValues(ByVal clipboardvalue As String) As Dictionary(Of Integer, Dictionary(Of Integer, String))
		' Lines end with CR+LF or LF alone. A line break after the last line starts no new row.
		Dim copiedLines() As String = clipboardvalue.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.None)
		' CR+LF is listed before LF in the split, so a CR+LF pair is consumed whole and no CR is
		' left at a line's end. For example, a<TAB>b CR+LF c CR+LF splits into "a<TAB>b", "c" and
		' "", and the trailing empty entry is dropped, leaving two rows. A single empty string
		' stays as one empty row.
		If copiedLines.Length > 1 AndAlso copiedLines(copiedLines.Length - 1) = "" Then ReDim Preserve copiedLines(copiedLines.Length - 2)
		Dim copiedValues As New Dictionary(Of Integer, Dictionary(Of Integer, String))
		
		' Builds a map from row index to a map from column index to text, both starting at 0; the
		' line a<TAB>b becomes {0: "a", 1: "b"} for its row.
		For r As Integer = 0 To copiedLines.Length - 1
			copiedValues(r) = New Dictionary(Of Integer, String)
			Dim columns() As String = copiedLines(r).Split(CChar(vbTab))
			If columns.Length = 0 Then
				copiedValues(r)(0) = String.Empty
			Else
				For c As Integer = 0 To columns.Length - 1
					copiedValues(r)(c) = columns(c)
				Next
			End If
		Next
		Return copiedValues
	End Function
End Class
