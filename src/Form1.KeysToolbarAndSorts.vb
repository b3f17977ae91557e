' Handles clipboard commands, sorting, keyboard shortcuts and the output-overwrite check for the
' form's two grids: DataGridView2 on tab 0 and DataGridView3 on tab 1. Clicks on the menu, the
' context menu and the toolbar are routed by item position to the same mnu*_Click handlers, and
' several handlers pick their grid from SSTab1.SelectedIndex. Each sort routine first orders the
' rows with a RowComparer over named columns and renumbers them with NumberRow. It then walks runs
' of rows that share a key, reorders each run by a secondary string with downShelSort1, and writes
' the rows back from tab-joined buffers split by strPart2. OverwriteCheck builds the list of
' target folders from the grid, asks once before overwriting, and then deletes the matching files.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.IO

Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

	
	''' <summary>
	''' Passes the active tab's grid and its current row count to Paste; a tab index other than 0 or
	''' 1 does nothing. The context menu, the toolbar and Ctrl+V in SubKeyDown also reach paste
	''' through this handler.
	''' </summary>
	Public Sub mnuPaste_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuPaste.Click
		
		Select Case SSTab1.SelectedIndex
			Case 0
				Call Paste(DataGridView2, DataGridView2.RowCount)
			Case 1
				Call Paste(DataGridView3, DataGridView3.RowCount)
		End Select
		
	End Sub

    ''' <summary>
    ''' Dispatches on the clicked item's position in ContextMenuStrip1, so reordering the menu items
    ''' means changing these numbers; positions 4 and 8 have no case.
    ''' </summary>
    Private Sub ContextMenuStrip1_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ContextMenuStrip1.ItemClicked
        Select Case ContextMenuStrip1.Items.IndexOf(e.ClickedItem)
            Case 0
                Call mnuCut_Click(mnuCut, New System.EventArgs())
            Case 1
                Call mnuCopy_Click(mnuCopy, New System.EventArgs())
            Case 2
                Call mnuPaste_Click(mnuPaste, New System.EventArgs())
            Case 3
                Call mnuDelete_Click(mnuDelete, New System.EventArgs())
            Case 5  'ｾﾊﾟﾚｰﾀ
                Call mnuLineInsert_Click(mnuLineInsert, New System.EventArgs())
            Case 6
                Call mnuLineDelete_Click(mnuLineDelete, New System.EventArgs())
            Case 7
                Call mnuLineAdd_Click(mnuLineAdd, New System.EventArgs())
            Case 9  'ｾﾊﾟﾚｰﾀ
                Call mnuSort_Click(mnuSort, New System.EventArgs())
        End Select
    End Sub

    ''' <summary>
    ''' Saves the current cell's row and column before sorting and sets the same indexes afterwards,
    ''' so the cursor returns to the same grid position rather than following the data. Tab 0 always
    ''' shows frmSort, while tab 1 shows frmSortKigu only when plate addresses are displayed.
    ''' </summary>
    Public Sub mnuSort_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSort.Click
        Dim frm As New frmSort
        Dim bSort As Boolean
        Dim nRow As Integer = Nothing
        Dim nCol As Integer = Nothing
        Dim frmKigu As New frmSortKigu
        Dim bAdrs As Boolean
        Dim bPer As Boolean

        Select Case SSTab1.SelectedIndex
            Case 0
                ' An empty grid exits before any dialog is shown.
                If DataGridView2.RowCount = 0 Then Exit Sub

                frm.ShowDialog()
                If frm.getDialogResult = True Then
                    Call GetIndexCurrent(DataGridView2, nRow, nCol)
                    If g_isBanMode Then
                        ' In ban mode a nonzero DialogSortOption becomes the flag for
                        ' SortTubeSheet. Otherwise it becomes bPer, and bSort is always False for
                        ' SortTubeSenbanKey.
                        bSort = IIf(frm.DialogSortOption <> 0, True, False)
                        Call SortTubeSheet(bSort)
                    Else
                        bSort = False
                        bPer = IIf(frm.DialogSortOption <> 0, True, False)
                        Call SortTubeSenbanKey(bSort, bPer)
                    End If
                    DataGridView2.CurrentCell = DataGridView2(nCol, nRow)

                End If
            Case 1
                If DataGridView3.RowCount = 0 Then Exit Sub
                ' Defaults to an address sort; only a confirmed dialog with DialogSortOption above
                ' 0 turns it off. DenkiSortSS3 still ignores the flag unless l_bDispPlateAdr is
                ' set.
                bAdrs = True
                If l_bDispPlateAdr Then
                    frmKigu.ShowDialog()
                    If frmKigu.getDialogResult = True Then
                        bAdrs = IIf(frmKigu.DialogSortOption > 0, False, True)
                    End If
                End If
                Call GetIndexCurrent(DataGridView3, nRow, nCol)
                Call DenkiSortSS3(bAdrs)
                DataGridView3.CurrentCell = DataGridView3(nCol, nRow)
        End Select
    End Sub

    ''' <summary>
    ''' Accepts empty or numeric text. Empty text gives Val("") = 0, which shows the non-positive
    ''' message and resets the value to 1; "-3" also becomes 1. A value of 10 or more, such as "12",
    ''' is warned about but kept. Non-numeric text only shows a message and leaves l_sSS3Num
    ''' unchanged.
    ''' </summary>
    Private Sub Num1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Num1.Leave

		If Num1.Text = "" Or IsNumeric(Num1.Text) = True Then
            l_sSS3Num = Val(Num1.Text)
            If l_sSS3Num <= 0 Then
                MsgBox("０、または、負数は入力できません")
                l_sSS3Num = 1
            End If
            If l_sSS3Num >= 10 Then
                MsgBox("数値は一桁にしてください")
            End If
        Else
            MsgBox("数値として認識できない文字が含まれています")
        End If
		
	End Sub

    ''' <summary>
    ''' Shift holds the modifier bits shifted down, so 2 means Ctrl alone; Ctrl+Shift gives 3 and
    ''' matches neither branch. Ctrl+X only sets l_bCutPressed and does not call mnuCut_Click here,
    ''' while Ctrl+V runs the paste handler directly.
    ''' </summary>
    Private Sub SubKeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        If Shift = 2 And KeyCode = System.Windows.Forms.Keys.X Then

            l_bCutPressed = True

        End If
        If Shift = 2 And KeyCode = System.Windows.Forms.Keys.V Then

            Call mnuPaste_Click(mnuPaste, New System.EventArgs())

        End If
    End Sub

    Private Sub DataGridView2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView2.KeyDown

        ' Integer division by &H10000 turns the modifier flags in KeyData into small numbers:
        ' Shift &H10000 gives 1, Control &H20000 gives 2 and Alt &H40000 gives 4.
        Call SubKeyDown(e.KeyCode, e.KeyData \ &H10000)
    End Sub

	Private Sub DataGridView3_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView3.KeyDown
		
        Call SubKeyDown(e.KeyCode, e.KeyData \ &H10000)

    End Sub

    ''' <summary>
    ''' A right click opens ContextMenuStrip1 at the pointer, using coordinates relative to the
    ''' grid; any other button clears the grid's ContextMenu property.
    ''' </summary>
    Private Sub DataGridView2_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles DataGridView2.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Call ContextMenuStrip1.Show(DataGridView2, e.Location)
        Else
            DataGridView2.ContextMenu = Nothing
        End If
    End Sub
    Private Sub DataGridView3_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles DataGridView3.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Call ContextMenuStrip1.Show(DataGridView3, e.Location)
        Else
            DataGridView3.ContextMenu = Nothing
        End If
    End Sub


    ''' <summary>
    ''' Enables the edit menus through EnableMenu only when the newly selected tab's grid has rows.
    ''' Label2 is enabled only on tab 0.
    ''' </summary>
    Private Sub SSTab1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SSTab1.SelectedIndexChanged
        Static LastTab As Short = SSTab1.SelectedIndex
        Dim bEnable As Boolean
        Dim bOut As Boolean

        Select Case (SSTab1.SelectedIndex)
            Case 0
                If DataGridView2.RowCount = 0 Then
                    bEnable = False
                Else
                    bEnable = True

                End If
                If l_bOutTubeFiles Then
                    bOut = True
                Else
                    bOut = False
                End If

                Label2.Enabled = True

            Case 1
                If DataGridView3.RowCount = 0 Then
                    bEnable = False
                Else
                    bEnable = True

                End If
                If l_bOutKiguFiles Then
                    bOut = True
                Else
                    bOut = False
                End If

                Label2.Enabled = False

        End Select
        Call EnableMenu(bEnable)
        LastTab = SSTab1.SelectedIndex

    End Sub
	
	''' <summary>
	''' Dispatches on the toolbar item's position, so adding or moving buttons means updating these
	''' numbers; positions 2 and 11 have no case and do nothing.
	''' </summary>
	Private Sub Toolbar1_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles Toolbar1.ItemClicked
        'インデックス取得
        'アイテムクリック時のイベントです
        Select Case Toolbar1.Items.IndexOf(e.ClickedItem)
            Case 0 ' 開く
                Call mnuOpenFile_Click(mnuOpenFile, New System.EventArgs())
            Case 1 ' 保存
                Call mnuOut_Click(mnuOut, New System.EventArgs())
            Case 3 ' 切り取り
                Call mnuCut_Click(mnuCut, New System.EventArgs())
            Case 4 ' 複写
                Call mnuCopy_Click(mnuCopy, New System.EventArgs())
            Case 5 '貼り付け
                Call mnuPaste_Click(mnuPaste, New System.EventArgs())
            Case 6 ' クリア
                Call mnuDelete_Click(mnuDelete, New System.EventArgs())
            Case 7 '行の挿入
                Call mnuLineInsert_Click(mnuLineInsert, New System.EventArgs())
            Case 8 '行の削除
                Call mnuLineDelete_Click(mnuLineDelete, New System.EventArgs())
            Case 9 '行の追加
                Call mnuLineAdd_Click(mnuLineAdd, New System.EventArgs())
            Case 10 ' 並べ替え
                Call mnuSort_Click(mnuSort, New System.EventArgs())
            Case 12
                Call mnuNotepad_Click(mnuNotepad, New System.EventArgs())
        End Select
    End Sub

	''' <summary>
	''' Compares the Shift-JIS (code page 932) byte count with the character count, and any
	''' double-byte character makes them differ. "ABC" gives 3 bytes for 3 characters, so False;
	''' "Aあ" gives 3 bytes for 2 characters, so True. An empty string gives 0 = 0, so False.
	''' Half-width katakana are single bytes in this code page, so they also return False.
	''' </summary>
	Function HasZen(ByVal strIn As String) As Boolean
		
		Dim nLen As Integer
		Dim nLen2 As Integer
		
		nLen = System.Text.Encoding.GetEncoding(932).GetByteCount(strIn)
		nLen2 = Len(strIn)
		
		HasZen = IIf(nLen = nLen2, False, True)
		
	End Function

    ''' <summary>
    ''' When showing, Refresh and DoEvents make pctWait paint before the caller's long-running work
    ''' ties up the UI thread; hiding needs no forced repaint.
    ''' </summary>
    Private Sub WaitMessage(ByRef bSw As Boolean)

        If bSw Then
            '処理待ちを表示
            pctWait.Visible = bSw
            pctWait.Refresh()
            System.Windows.Forms.Application.DoEvents()
        Else
            pctWait.Visible = bSw
        End If

    End Sub

    ''' <summary>
    ''' Sorts DataGridView2 by path (only in output mode), STR_BAN, STR_SENBAN and STR_SENKEI. It
    ''' then treats consecutive rows with equal column 0 and column 5 as one run and reorders each
    ''' run by its column-2 values. In the collection step a column-2 value is added to Parts only
    ''' when it differs from the previous row's value, so repeats on adjacent rows are collected
    ''' once.
    ''' </summary>
    Private Sub DenkiSortSS2(Optional ByRef isOutMode As Boolean = False)
        Dim szKey As String
        Dim szKey2 As String
        Dim szTemp As String
        Dim y As Short
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer
        Dim M As Integer
        Dim nPartsMax As Integer
        Dim Parts() As String
        Dim WkBuf() As String
        Dim WkTag() As Object
        Dim BufIndex As Integer
        Dim Kosuu As Integer
        Dim JJ As Integer

        With DataGridView2
            '////////////////////////////
            '取付盤、盤番/////////////////////
            '////////////////////////////
            y = 0
            Dim objSortKey As New System.Collections.Generic.List(Of String)
            If isOutMode Then objSortKey.Add(STR_PATH)

            objSortKey.Add(STR_BAN)
            objSortKey.Add(STR_SENBAN)
            objSortKey.Add(STR_SENKEI)
            .Sort(New RowComparer(System.Windows.Forms.SortOrder.Ascending, objSortKey, DataGridView2))
            Call NumberRow(DataGridView2)
            nPartsMax = 1000
            ' Parts starts with 1000 slots and grows by 1000 whenever M reaches the current size.
            ReDim Parts(0 To nPartsMax - 1)
            For i = 0 To .RowCount - 1 Step 1

                szKey = GetTM(DataGridView2, i, 0) & SEP & GetTM(DataGridView2, i, 5)
                szTemp = GetTM(DataGridView2, i, 2)
                ' M counts the values in Parts, and j ends as the index of the run's last row.
                M = 1
                j = i
                Parts(0) = szTemp
                For l = i + 1 To .RowCount - 1
                    szKey2 = GetTM(DataGridView2, l, 0) & SEP & GetTM(DataGridView2, l, 5)
                    '現キーとテストキーの比較及びSort
                    If szKey <> szKey2 Then
                        Exit For
                    Else
                        j = l
                        szKey2 = GetTM(DataGridView2, l, 2)
                        If szTemp <> szKey2 Then
                            If M >= nPartsMax Then
                                nPartsMax = nPartsMax + 1000
                                ReDim Preserve Parts(0 To nPartsMax - 1)
                            End If
                            Parts(M) = szKey2
                            szTemp = szKey2
                            M = M + 1
                        End If
                    End If
                Next
                ' A run with only one distinct value skips the sort but is still copied back row
                ' by row below.
                If M > 1 Then
                    Call downShelSort1(Parts, M, False)
                End If

                ' Kosuu is the run length; for example, rows 4 to 6 give 3.
                Kosuu = j - i + 1
                ReDim WkBuf(0 To Kosuu - 1)
                ReDim WkTag(0 To Kosuu - 1)
                BufIndex = 0
                ' For each sorted value in turn, every row of the run that carries that value is
                ' serialized as tab-terminated column text, so rows are grouped in Parts order.
                For k = 0 To M - 1
                    For l = i To j
                        szKey2 = GetTM(DataGridView2, l, 2)
                        If Parts(k) = szKey2 Then
                            ' The row data goes with the row's values.
                            WkTag(BufIndex) = .Rows(l).Tag
                            WkBuf(BufIndex) = ""
                            For JJ = 0 To .ColumnCount - 1
                                WkBuf(BufIndex) = WkBuf(BufIndex) & GetTM(DataGridView2, l, JJ) & TB
                            Next JJ
                            BufIndex = BufIndex + 1
                            ' Once every row of the run is placed, setting k to M ends the outer
                            ' loop after Exit For leaves the inner one.
                            If BufIndex = Kosuu Then k = M : Exit For
                        End If
                    Next l
                Next k
                For k = 0 To Kosuu - 1
                    For l = 0 To .ColumnCount - 1
                        ' strPart2 takes field l of the tab-joined buffer, so each column is
                        ' written back in the order it was read.
                        szTemp = strPart2(TB, WkBuf(k), l, False)
                        DataGridView2(l, i + k).Value = szTemp
                    Next l
                    .Rows(i + k).Tag = WkTag(k)
                Next k
                ' Setting i to j makes Next move on to j + 1, the first row of the next run.
                i = j
            Next i
        End With

    End Sub

    ''' <summary>
    ''' Sorts by STR_SENBAN and STR_SENKEI, then reorders each run of rows with equal column 5 by
    ''' their column-2 text. Each run entry is "column2 TAB rowIndex", so after downShelSort1 the
    ''' second field tells which source row to copy.
    ''' </summary>
    Private Sub DenkiSortSS2_7178()
        Dim i, j, K, l As Integer
        Dim arySortTag() As String
        Dim aryTemp2() As String
        Dim aryTag() As Object
        Dim M As Integer
        Dim n As Integer
        Dim szKey As String
        Dim szKey2 As String
        Dim szTemp As String
        Dim nSrcRow As Short
        Dim nOpenCount As Integer

        With DataGridView2
            '////////////////////////////
            '取付盤、盤番/////////////////////
            '////////////////////////////
            Dim objSortKey As New System.Collections.Generic.List(Of String)
            objSortKey.Add(STR_SENBAN)
            objSortKey.Add(STR_SENKEI)
            objSortKey.Add(STR_SENBAN)
            .Sort(New RowComparer(System.Windows.Forms.SortOrder.Ascending, objSortKey, DataGridView2))
            Call NumberRow(DataGridView2)
            nOpenCount = 1000
            ReDim arySortTag(0 To nOpenCount - 1)
            ' Every row in a run is added, so M ends equal to the run length n.
            For i = 0 To .RowCount - 1 Step 1

                szKey = GetTM(DataGridView2, i, 5)   '盤番
                szTemp = GetTM(DataGridView2, i, 2)  '取付盤
                M = 1
                j = i 'index
                arySortTag(0) = szTemp & TB & CStr(i)
                For K = i + 1 To .RowCount - 1
                    szKey2 = GetTM(DataGridView2, K, 5)
                    '現キーとテストキーの比較及びSort
                    If szKey <> szKey2 Then
                        Exit For
                    Else
                        j = K   'index
                        szKey2 = GetTM(DataGridView2, K, 2)
                        If M >= nOpenCount Then
                            nOpenCount = nOpenCount + 1000
                            ReDim Preserve arySortTag(0 To nOpenCount - 1)
                        End If
                        arySortTag(M) = szKey2 & TB & CStr(K)
                        M = M + 1

                    End If

                Next K
                n = j - i + 1
                ' A single-row run is left as it is.
                If M > 1 Then
                    Call downShelSort1(arySortTag, M, False)
                    ReDim aryTemp2(0 To n - 1)
                    ReDim aryTag(0 To n - 1)
                    ' All rows of the run are read into aryTemp2 and aryTag before any are
                    ' written, so overwriting rows i onward cannot corrupt sources still to be
                    ' read.
                    For K = 0 To n - 1
                        ' The second tab field is the original row index appended when the entry
                        ' was built.
                        nSrcRow = CShort(strPart2(TB, arySortTag(K), 1, False))
                        ' The row data goes with the row's values.
                        aryTag(K) = .Rows(nSrcRow).Tag
                        For l = 0 To .ColumnCount - 1
                            aryTemp2(K) = aryTemp2(K) & CStr(DataGridView2(l, nSrcRow).Value) & TB
                        Next l
                    Next K
                    For K = 0 To n - 1
                        For l = 0 To .ColumnCount - 1
                            DataGridView2(l, i + K).Value = strPart2(TB, aryTemp2(K), l, False)
                        Next l
                        .Rows(i + K).Tag = aryTag(K)
                    Next K
                End If
                i = j
            Next i
        End With

    End Sub

	''' <summary>
	''' Adds a temporary last column holding each row's sheet value, or its page value when the
	''' sheet value is empty, and uses it as the third sort key. It then removes that column and
	''' merges adjacent rows with equal column 2 and column 5 into one row, summing their column-7
	''' quantities.
	''' </summary>
	Private Sub DenkiSortSS2_Senban()
        Dim i As Short
        Dim nBefore As String = String.Empty
        Dim nNow As String = String.Empty
        Dim nSum As String = String.Empty
        Dim nQty1 As Short
        Dim nQty2 As Short
        Dim ss2Row As Short
        Dim ss2Row2 As Short
        Dim ss2Row3 As Short
        Dim nCol As Short
        Dim szData As String

        With DataGridView2
            ss2Row2 = 0
            ss2Row3 = 0

            ' Header i maps to grid column 7 + i, so the first extra header is column 8. When
            ' neither header is found the index stays 0 and column 0 is read.
            For i = 1 To l_nSonotaCols
                If InStr(l_szSonotaHdr(i - 1), STR_PAGE) > 0 Then ss2Row2 = 7 + i
                If InStr(l_szSonotaHdr(i - 1), "シート") > 0 Then ss2Row3 = 7 + i
            Next i

            nCol = .ColumnCount
            .ColumnCount = nCol + 1
            For i = 0 To DataGridView2.RowCount - 1
                szData = CStr(DataGridView2(ss2Row3, i).Value)
                If Len(szData) = 0 Then
                    szData = CStr(DataGridView2(ss2Row2, i).Value)
                End If


                DataGridView2(nCol, i).Value = szData
            Next i

            Dim szBufTemp As String = "シート"
            DataGridView2.Columns(nCol).HeaderText = szBufTemp

            Dim objSortKey As New System.Collections.Generic.List(Of String)
            objSortKey.Add(STR_SENBAN)
            objSortKey.Add(STR_SENKEI)
            objSortKey.Add(szBufTemp)

            objSortKey.Add(STR_SENBAN)
            .Sort(New RowComparer(System.Windows.Forms.SortOrder.Ascending, objSortKey, DataGridView2))
            Call NumberRow(DataGridView2)
            ' Setting ColumnCount back to nCol drops the temporary column once the sort has used
            ' it.
            .ColumnCount = nCol

            Dim bFirst As Boolean = True
            ss2Row = .RowCount - 1
            ' The loop walks from the bottom up, so RemoveAt(i + 1) only removes rows already
            ' visited, and row i + 1 already holds the running sum of the merged rows below it.
            For i = ss2Row To 0 Step -1
                nNow = DataGridView2(2, i).Value.ToString              '''取付盤
                nNow = nNow & SEP & DataGridView2(5, i).Value.ToString '''盤番
                If bFirst Then
                    bFirst = False
                    nBefore = nNow
                Else
                    ' Example: rows 5, 6 and 7 share a key with quantities 2, 3 and 4. At i = 6, 3
                    ' + 4 = 7 goes into row 6 and row 7 is removed. At i = 5, 2 + 7 = 9 goes into
                    ' row 5 and row 6 is removed, leaving one row with 9. Non-numeric text counts
                    ' as 0 through Val.
                    If nBefore = nNow Then
                        '''メーカ付属品の数
                        nQty1 = Val(DataGridView2(7, i + 1).Value.ToString)
                        nQty2 = Val(DataGridView2(7, i).Value.ToString)
                        nSum = Trim(CStr(nQty1 + nQty2))
                        Call SetText(DataGridView2, i, 7, nSum)
                        .Rows.RemoveAt(i + 1)
                    End If
                End If
                nBefore = nNow
            Next i
        End With

    End Sub

    ''' <summary>
    ''' Sorts DataGridView3 by STR_BAN, then STR_ADDRESS when addresses apply, then STR_KIGU. It
    ''' then reorders each run of rows with equal column 0 by the key "address,column1", clears the
    ''' run, and rewrites it from the buffered text.
    ''' </summary>
    Private Sub DenkiSortSS3(Optional ByRef sortIsAdrs As Boolean = False)
        Dim szKey As String
        Dim szKey2 As String
        Dim szTemp As String
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer
        Dim M As Integer
        Dim nPartsMax As Integer
        Dim Parts() As String
        Dim WkBuf() As String
        Dim BufIndex As Integer
        Dim Kosuu As Integer
        Dim JJ As Integer
        Dim isAdrsFlg As Boolean

        With DataGridView3
            '////////////////////////////
            '機器類/////////////////////
            '////////////////////////////
            Dim objSortKey As New System.Collections.Generic.List(Of String)
            isAdrsFlg = False
            objSortKey.Add(STR_BAN)
            ' Address ordering needs both the caller's request and l_bDispPlateAdr.
            If sortIsAdrs And l_bDispPlateAdr Then
                isAdrsFlg = True
                objSortKey.Add(STR_ADDRESS)
            End If
            objSortKey.Add(STR_KIGU)

            .Sort(New RowComparer(System.Windows.Forms.SortOrder.Ascending, objSortKey, DataGridView3))
            Call NumberRow(DataGridView3)

            nPartsMax = 1000

            ReDim Parts(0 To nPartsMax - 1)

            For i = 0 To .RowCount - 1 Step 1

                szKey = GetTM(DataGridView3, i, 0)
                ' With addresses, column 3 "12" and column 1 "CB1" give "12,CB1"; without them the
                ' key is ",CB1".
                szTemp = IIf(isAdrsFlg, GetTM(DataGridView3, i, 3), "") + "," + GetTM(DataGridView3, i, 1)

                j = i
                Parts(0) = szTemp
                M = 1
                For l = i + 1 To .RowCount - 1
                    szKey2 = GetTM(DataGridView3, l, 0)
                    '現キーとテストキーの比較及びSort
                    If szKey <> szKey2 Then
                        Exit For
                    Else
                        j = l
                        szKey2 = IIf(isAdrsFlg, GetTM(DataGridView3, l, 3), "") + "," + GetTM(DataGridView3, l, 1)
                        If M >= nPartsMax Then
                            nPartsMax = nPartsMax + 1000
                            ReDim Preserve Parts(0 To nPartsMax - 1)
                        End If
                        Parts(M) = szKey2
                        M = M + 1

                    End If

                Next
                ' A run of one row is not rebuilt; downShelSort1 receives isAdrsFlg so it can
                ' treat the address part of the key.
                If M > 1 Then
                    Call downShelSort1(Parts, M, isAdrsFlg)
                    Kosuu = j - i + 1
                    ReDim WkBuf(0 To Kosuu - 1)
                    BufIndex = 0
                    For k = 0 To M - 1
                        For l = i To j
                            szKey2 = IIf(isAdrsFlg, GetTM(DataGridView3, l, 3), "") + "," + GetTM(DataGridView3, l, 1)
                            If Parts(k) = szKey2 Then
                                WkBuf(BufIndex) = ""
                                For JJ = 0 To .ColumnCount - 1
                                    WkBuf(BufIndex) = WkBuf(BufIndex) & GetTM(DataGridView3, l, JJ) & TB
                                Next JJ
                                BufIndex = BufIndex + 1
                                If BufIndex = Kosuu Then k = M : Exit For
                            End If
                        Next l
                    Next k
                    ' Blanks every cell of the run before the buffered rows are written back into
                    ' the same range.
                    For k = i To j
                        For l = 0 To .ColumnCount - 1
                            DataGridView3(l, k).Value = ""
                        Next l
                    Next k
                    For k = 0 To Kosuu - 1
                        For l = 0 To .ColumnCount - 1
                            szTemp = strPart2(TB, WkBuf(k), l, False)
                            DataGridView3(l, i + k).Value = szTemp
                        Next l
                    Next k
                End If

                i = j
            Next i
        End With

    End Sub

    ''' <summary>
    ''' Returns False when the path has fewer than three characters, when there are no target
    ''' folders, or when the user answers No or Cancel; otherwise it returns True. The extension
    ''' depends on g_nFileFormat, and format 0 also uses the grid Tag (2 gives .Tub, anything else
    ''' .KLB).
    ''' </summary>
    Public Function OverwriteCheck(ByRef gridView As DataGridView, ByRef szArgPath As Object) As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim nFiles As Integer
        Dim szTemp As String
        Dim szKey As String
        Dim strFileName As String = ""
        Dim szExt As String
        Dim szAbsoutPath As String
        Dim ans As Integer
        Dim writePath As String
        Dim bkFileName As String

        OverwriteCheck = False
        szTemp = SEP
        szAbsoutPath = Trim$(szArgPath)

        If Len(szAbsoutPath) < 3 Then
            Exit Function
        End If

        ' Guarantees a trailing backslash so folder names can be appended directly.
        If Strings.Right(szAbsoutPath, 1) <> "\" Then
            szAbsoutPath = szAbsoutPath & "\"
        End If

        If g_nFileFormat = 0 Then
            szExt = CStr(IIf(Val(gridView.Tag) = 2, ".Tub", ".KLB"))
        ElseIf g_nFileFormat = 1 Then
            szExt = ".csv"
        Else
            szExt = ".ampc"
        End If

        ' A grid tagged 2 outside ban mode writes to the single folder "Tube". Any other grid gets
        ' one folder per distinct trimmed, uppercased column-0 value.
        If Val(gridView.Tag) = 2 And (g_isBanMode = False) Then
            nFiles = 1
            szTemp = "Tube"
        Else
            nFiles = 0

            With gridView
                For i = 0 To .RowCount - 1 Step 1
                    With .Rows(i).Cells(0)
                        szKey = UCase(Trim$(.Value))
                    End With
                    szKey = szKey & SEP

                    ' The list starts with SEP and every key is appended with a trailing SEP, so
                    ' searching for SEP & key & SEP only matches whole entries. For example, "a",
                    ' "B", "A" give two folders, A and B.
                    If InStr(szTemp, SEP & szKey) = 0 Then
                        nFiles = nFiles + 1
                        szTemp = szTemp & szKey
                    End If
                Next
            End With
        End If

        If nFiles = 0 Then Exit Function
        ' Drops the first and last character to strip the outer separators, leaving the keys
        ' joined by SEP.
        szTemp = Mid$(szTemp, 2, Len(szTemp) - 2)
        For i = 0 To nFiles - 1 Step 1
            szKey = strPart(szTemp, i, False)
            ' An empty key means files directly in the base folder.
            writePath = szAbsoutPath & CStr(IIf(Trim$(szKey) = "", "", szKey & "\"))
            strFileName = Dir$(writePath & "*" & szExt)
            Do While strFileName <> ""
                ' Directory entries that match the pattern are skipped; only a regular file
                ' triggers the prompt.
                If (GetAttr(writePath & strFileName) And FileAttribute.Directory) = 0 Then
                    ' The first existing file prompts once. Yes leaves the folder loop through
                    ' Exit For, since the innermost For is the one over folders, and stops
                    ' scanning the remaining folders; No or Cancel returns False at once.
                    ans = MsgBox("既存のファイルが存在します。" & CR & "上書きしますが、よろしいですか？", MsgBoxStyle.YesNoCancel)
                    If (ans = MsgBoxResult.Yes) Then
                        OverwriteCheck = True
                        bkFileName = "Yes"
                        Exit For
                    Else
                        Exit Function
                    End If
                End If

                strFileName = Dir$()

            Loop

        Next

        ' Files are deleted only after a Yes. For each folder, every file with the output
        ' extension is removed, and errors such as finding no match are ignored by On Error Resume
        ' Next. With no existing files nothing is deleted and True is still returned.
        If bkFileName = "Yes" Then
            For i = 0 To nFiles - 1 Step 1
                j = InStr(szTemp, SEP)
                If j = 0 Then
                    szKey = szTemp
                    szTemp = ""
                Else
                    szKey = Strings.Left(szTemp, j - 1)
                    szTemp = Mid(szTemp, j + 1)
                End If
                strFileName = szAbsoutPath & szKey & "\*" & szExt
                Err().Clear()
                On Error Resume Next
                Kill(strFileName)
                Err().Clear()
                On Error GoTo 0
            Next
        End If

        OverwriteCheck = True
    End Function

    ''' <summary>
    ''' Forwards menu item 0 to mnuCustom1_Click by index; the handlers below do the same for their
    ''' own items.
    ''' </summary>
    Private Sub _mnuCustom1_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _mnuCustom1_0.Click
		mnuCustom1_Click(0)
		
	End Sub
	
	Private Sub _mnuCustom1_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _mnuCustom1_1.Click
		mnuCustom1_Click(1)
		
	End Sub
	
	Private Sub _mnuCustom1_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _mnuCustom1_2.Click
		mnuCustom1_Click(2)
		
	End Sub
	
	Private Sub _mnuCustom2_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _mnuCustom2_0.Click
		mnuCustom2_Click(0)
		
	End Sub
	
	Private Sub _mnuCustom2_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _mnuCustom2_1.Click
		mnuCustom2_Click(1)
		
	End Sub
	
	''' <summary>
	''' This menu item is handled as index 2 of mnuCustom2_Click.
	''' </summary>
	Private Sub _mnuAmpcFileStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _mnuAmpcFileStripMenuItem.Click
		mnuCustom2_Click(2)
		
	End Sub

    ''' <summary>
    ''' Forces every column to NotSortable whenever its state changes, so header clicks cannot
    ''' reorder rows and sorting goes only through mnuSort_Click.
    ''' </summary>
    Private Sub DataGridView2_ColumnStateChanged(sender As Object, e As DataGridViewColumnStateChangedEventArgs) Handles DataGridView2.ColumnStateChanged
        e.Column.SortMode = DataGridViewColumnSortMode.NotSortable
    End Sub

    Private Sub DataGridView3_ColumnStateChanged(sender As Object, e As DataGridViewColumnStateChangedEventArgs) Handles DataGridView3.ColumnStateChanged
        e.Column.SortMode = DataGridViewColumnSortMode.NotSortable
    End Sub
End Class
