' Drives the main window's three grids: multiplying selected rows, writing tube and fixture output
' files, inserting and deleting rows, sorting the tube grid by key columns, numbering rows, and
' gathering written files into one temp text shown in Notepad. Form1_Load restores window
' placement and column headers, then opens a file given on the command line. FormClosing saves
' placement and lets the form close only after confirmation, when TermPrg deletes the Notepad temp
' files that Notepad recorded. OutTubeFile stores each row's output path in its Tag, and Notepad
' later reads those paths back.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports System.IO
Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Any selection, even a single cell, goes to SS3MultiplyPluralLine; the single-line routine
    ''' runs only when no cell is selected.
    ''' </summary>
    Private Sub CmdkiguMulXooo_Click()
        Dim nGridRowsCnt As Integer

        ' A zero multiplier is refused with a message before any row is touched.
        If l_sSS3Num = 0 Then
            MsgBox("乗ぜられる数値が入力されていません")
            Exit Sub
        End If

        ' 行数はSelectCellsで得る
        nGridRowsCnt = DataGridView3.SelectedCells.OfType(Of DataGridViewCell)().[Select](Function(x) x.RowIndex).Distinct().Count()

        If nGridRowsCnt = 0 Then
            SS3Multiple1Line()
        Else
            SS3MultiplyPluralLine()
        End If
    End Sub
    ' 出力チューブファイル
    Private Sub OutTubeFile()
        Dim nRet As Short
        ' A negative CheckData result aborts before the file dialog opens.
        nRet = CheckData(DataGridView2)
        If nRet < 0 Then Exit Sub

        ' The loop repeats only when the user declines to overwrite; a cancelled dialog, a failed
        ' save and a finished save all leave without showing the dialog again.
        While True
            openDlg.Get_OutputFileName("ホットマーカーリンクプログラム")
            Dim szTemp As String
            Dim i As Integer
            Dim t As frmSort
            Dim nRow As Short
            Dim szPath, szNum As String
            Dim nNum As Short

            szTemp = String.Empty
            t = New frmSort
            If openDlg.bExecute Then
                Dim bRet As Boolean
                If Not OverwriteCheck(DataGridView2, openDlg.szOutFolder) Then
                    Continue While
                End If
                ' The wait message is shown only for 400 rows or more, but WaitMessage(False) is
                ' called on every later exit.
                If DataGridView2.RowCount >= 400 Then
                    WaitMessage(True)
                End If
                ' In drawing mode i stays 0, so no work file is written, read back or deleted.
                i = 0

                ' 作業用ファイルを作成
                If g_isBanMode = False Then
                    ' The work file goes to the TEMP folder, or to the current directory if TEMP
                    ' is empty, and a trailing backslash is added before the file name.
                    szTemp = Environ("temp")
                    If szTemp = "" Then szTemp = CurDir()
                    If Strings.Right(szTemp, 1) <> "\" Then szTemp = szTemp & "\"
                    szTemp = szTemp & "_$_HotMarker_Working_$_.csv"
                    ' A stale work file is removed first, so the CSV written next holds only the
                    ' current grid in its order before sorting.
                    FileDelete(szTemp, 1)

                    ' ソート用ファイル作成
                    i = CsvOut(DataGridView2, szTemp, True, False, True, False)
                End If
                If g_isBanMode Then
                    ' 図面形式の場合
                    ' [盤]、[線径]キーでソート
                    SortTubeSheet()
                Else
                    ' 回路形式の場合
                    ' [線番]、[線径]キーでソート
                    SortTubeSenbanKey(True)
                End If

                ' チューブファイル作成
                bRet = True
                SaveTubeData(bRet)
                ' SaveTubeData clears bRet on failure; the sub then returns with the grid in its
                ' sorted order, once the wait message and the work file are gone.
                If Not bRet Then
                    WaitMessage(False)
                    If i > 0 Then FileDelete(szTemp, 1)
                    Exit Sub
                End If

                ' Drawing mode re-sorts with the page key only when the sort option is above zero.
                ' Circuit mode restores the pre-sort rows from the work CSV, but only when the
                ' count CsvOut returned equals the current row count.
                If g_isBanMode Then
                    ' 図面形式の場合
                    If t.DialogSortOption > 0 Then
                        SortTubeSheet(True)
                    End If
                    t = Nothing
                ElseIf i = DataGridView2.RowCount Then
                    ' 回路形式の場合
                    ' ソート用ファイル内容に戻す
                    CsvIn(DataGridView2, szTemp, True, False, True)

                    Dim gridControl As DataGridView = DataGridView2
                    Dim uTag As TagRowSS2Info = Nothing

                    ' The output path is rebuilt for every row and stored in the row's Tag, where
                    ' Notepad reads it.
                    For nRow = 0 To DataGridView2.RowCount - 1
                        uTag = CType(DataGridView2.Rows(nRow).Tag, TagRowSS2Info)       ' コピー

                        ' チューブ出力ファイル名をTagに書く
                        szPath = openDlg.szOutFolder & "Tube\" & openDlg.szOutFile
                        ' Column index 5 gets the STR_SENKEI header in Form1_Load, and its numeric
                        ' value picks the file suffix.
                        szNum = CStr(gridControl.Rows(nRow).Cells(5).Value)
                        nNum = CShort(Int(CDbl(szNum)))
                        ' Below 10 the value is scaled by 100 and rounded: 1.25 gives 125 and 2
                        ' gives 200. String.Format uses that text as the format string, so the
                        ' "###" argument is not inserted and the suffix is "125". A value of 14
                        ' gives "X14".
                        If nNum < 10 Then
                            szPath = szPath & String.Format(CStr(Int(CDbl(szNum) * 100 + 0.5)), "###")
                        Else
                            szPath = szPath & "X" & String.Format(CStr(nNum), "##")
                        End If
                        ' g_nFileFormat 0 gives .Tub, 1 gives .csv, and any other value gives
                        ' .ampc. For example, szOutFolder\Tube\ plus szOutFile, then "125", then
                        ' ".Tub".
                        szPath = szPath & If(g_nFileFormat = 0, ".Tub", If(g_nFileFormat = 1, ".csv", ".ampc"))
                        uTag.Path = szPath
                        gridControl.Rows(nRow).Tag = uTag
                    Next nRow
                End If

                ' 作業用ファイル削除
                If i > 0 Then
                    ' The work file exists only when CsvOut reported rows written, so the delete
                    ' depends on i rather than on the mode.
                    FileDelete(szTemp, 1)
                End If

                WaitMessage(False)

            End If

            Exit While
        End While

    End Sub
    ' 出力器具ファイル
    Private Sub OutKiguFile()
        ' Follows the same check, dialog and overwrite loop as OutTubeFile, with no sorting and no
        ' work file; SaveKiguData does the writing.
        Dim nRet As Short

        nRet = CheckData(DataGridView3)
        If nRet < 0 Then Exit Sub

        While True
            openDlg.Get_OutputFileName("ホットマーカーリンクプログラム")

            If openDlg.bExecute Then
                If Not OverwriteCheck(DataGridView3, openDlg.szOutFolder) Then
                    Continue While
                End If
                If DataGridView3.RowCount >= 400 Then
                    WaitMessage(True)
                End If

                SaveKiguData()

                WaitMessage(False)

            End If

            Exit While
        End While

    End Sub
    ' 行挿入
    Private Sub InsertLine(ByRef gridView As DataGridView)
        Dim nRow As Integer
        Dim nCol As Integer
        Dim nSelRows() As Integer

        ' An empty grid just gets one row, which is then numbered. The selection code below is
        ' skipped because it needs an existing selection.
        If gridView.RowCount = 0 Then
            gridView.RowCount = 1
            NumberRow(gridView)
        Else
            nRow = gridView.RowCount - 1
            Err.Clear()
            ' Any error while setting RowCount is trapped here and reported as the row limit
            ' message. On Error GoTo 0 restores normal error handling only on the success path.
            On Error Resume Next
            gridView.RowCount = nRow + 1
            If Err.Number > 0 Or gridView.RowCount <> nRow + 1 Then
                MsgBox(Str(gridView.RowCount) & "行を越えて行は挿入できません")
            Else
                Err.Clear()
                On Error GoTo 0

                ' The blank row is inserted above the topmost selected row. With rows 3 and 5
                ' selected it lands at index 3, and those rows move to 4 and 6. The current cell
                ' stays in the leftmost selected column.
                nSelRows = gridView.SelectedCells.OfType(Of DataGridViewCell)().[Select](Function(x) x.RowIndex).Distinct().ToArray()
                nRow = nSelRows.Min()
                nCol = gridView.SelectedCells.OfType(Of DataGridViewCell)().[Select](Function(x) x.ColumnIndex).Distinct().Min()
                gridView.Rows.Insert(nRow, 1)
                NumberRow(gridView)
                ' Rows(nRow + 1) is the old top row after the shift. If it is still selected as a
                ' whole row, the current cell moves to the first visible column of the new row
                ' instead.
                If Not gridView.Rows(nRow + 1).Selected Then
                    gridView.CurrentCell = gridView.Item(nCol, nRow)
                Else ' 複数行選択の2行目以降だったら
                    Dim nCnt As Integer

                    For nCnt = 0 To gridView.ColumnCount - 1
                        If gridView.Columns(nCnt).Visible Then
                            gridView.CurrentCell = gridView.Item(nCnt, nRow)
                            Exit For
                        End If
                    Next

                    ' For each original index n above zero, row n - 1 is also selected. With rows
                    ' 3 and 4 selected, rows 2 and 3 become selected.
                    For Each nCnt In nSelRows
                        If nCnt > 0 Then
                            gridView.Rows(nCnt - 1).Selected = True
                        End If
                    Next nCnt
                End If
            End If
        End If

    End Sub
    ' 行削除
    Private Sub DeleteLine(ByRef gridView As DataGridView)

        Dim nRow As Short

        If gridView.RowCount = 0 Then Return

        ' nRow is the number of distinct selected rows minus one. Exactly one row takes the
        ' single-line path, while none (-1) or several take the plural path.
        nRow = gridView.SelectedCells.OfType(Of DataGridViewCell)().[Select](Function(x) x.RowIndex).Distinct().Count() - 1
        If nRow = 0 Then
            SSDelete1Line(gridView)
        Else
            SSDeletePluralLine(gridView)
        End If

        ' The menus are disabled once the last row is gone, matching the state set in Form1_Load.
        If gridView.RowCount = 0 Then
            EnableMenu(False)
        End If

    End Sub
    ' チューブファイル[出力する]用のSORT
    Private Sub SortTubeSheet(Optional ByRef bUsePage As Boolean = False)
        Dim sKeyNames As List(Of String)

        ' The page key is added only on request and only when the grid has 9 or more columns;
        ' Form1_Load creates 8, so a page column must come from loaded data.
        If bUsePage And DataGridView2.ColumnCount >= 9 Then
            sKeyNames = New List(Of String) From {STR_PAGE, STR_BAN, STR_SENKEI, STR_SENBAN}
        Else
            sKeyNames = New List(Of String) From {STR_BAN, STR_SENKEI, STR_SENBAN}
        End If
        ' After sorting, the header cells carry their old numbers, so NumberRow rewrites them as 1
        ' to n.
        DataGridView2.Sort(New RowComparer(SortOrder.Ascending, sKeyNames, DataGridView2))
        NumberRow(DataGridView2)
    End Sub
    ''' <summary>
    ''' bOutput puts the wire number ahead of the wire size for output; otherwise size comes first.
    ''' An optional page key goes ahead of both.
    ''' </summary>
    Private Sub SortTubeSenbanKey(ByRef bOutput As Boolean, Optional ByRef bUsePage As Boolean = False)
        Dim sKeyNames As New List(Of String)

        If bUsePage And DataGridView2.ColumnCount >= 9 Then
            sKeyNames.Add(STR_PAGE)
        End If
        If bOutput Then
            sKeyNames.Add(STR_SENBAN)
            sKeyNames.Add(STR_SENKEI)
        Else
            sKeyNames.Add(STR_SENKEI)
            sKeyNames.Add(STR_SENBAN)
        End If
        DataGridView2.Sort(New RowComparer(SortOrder.Ascending, sKeyNames, DataGridView2))
        NumberRow(DataGridView2)
    End Sub
    ' チューブ・器具ファイルをノートパッドで表示
    Private Sub Notepad(ByRef gridView As DataGridView)
        Dim i_2, i_1 As Integer
        Dim szName As String
        Dim szPrevName As String
        Dim szLine As String
        Dim bOpened As Boolean
        Dim szTmp As String
        Dim tTag As TagRowSS2Info
        Dim nMax As Integer = 500
        Dim sName(nMax) As String
        Dim nCnt As Integer = 0
        ' Collects the distinct Tag paths longer than 3 characters, growing the array 500 slots at
        ' a time.
        For i_2 = 0 To gridView.RowCount - 1
            tTag = CType(gridView.Rows(i_2).Tag, TagRowSS2Info)
            szName = tTag.Path
            If Len(szName) > 3 Then
                ' A match sets i_1 to 99999, and the loop's increment then ends it at 100000. A
                ' new path ends the loop at nCnt + 1; for example, with 3 names stored it ends at
                ' 4, which is below 99999, so the path is added.
                For i_1 = 0 To nCnt
                    If sName(i_1) = szName Then
                        i_1 = 99999
                    End If
                Next i_1
                If i_1 < 99999 Then
                    sName(nCnt) = szName
                    nCnt = nCnt + 1
                    If nCnt >= nMax Then
                        nMax = nMax + 500
                        ReDim Preserve sName(nMax)
                    End If
                End If
            End If
        Next i_2

        If nCnt > 1 Then
            ' Sorting puts each output file into the combined text in path order.
            downShelSort1(sName, nCnt, False)
        End If

        szTmp = Environ("temp")
        If szTmp = "" Then szTmp = CurDir()
        If Strings.Right(szTmp, 1) <> "\" Then szTmp = szTmp & "\"

        ' A grid Tag of 2 selects the tube temp file, and any other value the fixture one. The
        ' path is kept so TermPrg can delete it on exit.
        If Val(gridView.Tag) = 2 Then
            szTmp = szTmp & "_tube_.txt"
            l_szTmpTubePath = szTmp
        Else
            szTmp = szTmp & "_kigu_.txt"
            l_szTmpKiguPath = szTmp
        End If

        szPrevName = ""
        ' File number 1 is the combined text, and number 2 is reopened for each listed file. Each
        ' file's lines follow a line of asterisks around its path, with a blank line between
        ' files.
        FileOpen(1, szTmp, OpenMode.Output)
        bOpened = False
        For i_2 = 0 To nCnt - 1
            szName = sName(i_2)
            If szPrevName <> szName Then
                If bOpened Then
                    PrintLine(1, "")
                    FileClose(2)
                    bOpened = False
                End If
                FileOpen(2, szName, OpenMode.Input)
                PrintLine(1, "********** " & szName & " **********")
                bOpened = True
                Do While Not EOF(2)
                    szLine = LineInput(2)
                    PrintLine(1, szLine)
                Loop
                szPrevName = szName
            End If
        Next i_2
        If bOpened Then
            FileClose(2)
        End If
        FileClose(1)

        ' The path is quoted so folders with spaces still open in Notepad.
        Shell("notepad """ & szTmp & """", AppWinStyle.NormalFocus)
    End Sub
    ' 行数に応じて行ヘッダの幅調整
    Private Sub AdjustHeaderWidth(ByRef gridView As DataGridView)
        ' Widens by 10 pixels per digit of the row count: 9 rows gives 45 and 150 rows gives 65.
        gridView.RowHeadersWidth = 35 + 10 * Len(gridView.RowCount.ToString)
    End Sub
    ' 行番号
    Private Sub NumberRow(ByRef gridView As DataGridView)
        Dim iRow As Integer

        For iRow = 0 To gridView.RowCount - 1
            ' Headers show 1-based numbers, so row index 0 shows "1".
            gridView.Rows(iRow).HeaderCell.Value = (iRow + 1).ToString
        Next
        AdjustHeaderWidth(gridView)
    End Sub
    Private Sub Form1_Load(ByVal sender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load

        Dim lLeft As Long
        Dim lTop As Long
        Dim lWidth As Long
        Dim lHeight As Long
        Dim lState As Long
        Dim aScreens() As Screen

        Me.DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        Me.DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        Me.DataGridView1.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView2.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        Me.DataGridView2.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        Me.DataGridView2.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView3.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        Me.DataGridView3.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        Me.DataGridView3.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing

        Dim dgvType As Type = GetType(DataGridView)
        ' DoubleBuffered is not public on DataGridView, so reflection is used to switch it on for
        ' all three grids.
        Dim dgvPropertyInfo As System.Reflection.PropertyInfo = dgvType.GetProperty("DoubleBuffered", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
        dgvPropertyInfo.SetValue(DataGridView1, True, Nothing)
        dgvPropertyInfo.SetValue(DataGridView2, True, Nothing)
        dgvPropertyInfo.SetValue(DataGridView3, True, Nothing)

        Dim sSTR_HEADER(8) As String
        Dim sSTR_HEADER3(5) As String

        ' ウィンドウ位置・幅復元
        lState = Val(GetSetting("Ixvidex", g_szRegRoot, "WindowState", "0"))
        If lState <> 2 Then
            lLeft = Val(GetSetting("Ixvidex", g_szRegRoot, "X", "-9999"))
            lTop = Val(GetSetting("Ixvidex", g_szRegRoot, "Y", "-9999"))
            lWidth = Val(GetSetting("Ixvidex", g_szRegRoot, "W", "-9999"))
            lHeight = Val(GetSetting("Ixvidex", g_szRegRoot, "H", "-9999"))
            aScreens = Screen.AllScreens
            ' Placement is restored only on a single screen and only when the rectangle lies
            ' strictly inside its working area. The -9999 defaults fail this test, so the first
            ' run keeps the designer size.
            If aScreens.Length = 1 Then
                If lLeft > aScreens(0).WorkingArea.Left And lTop > aScreens(0).WorkingArea.Top And lLeft + lWidth < aScreens(0).WorkingArea.Right And lTop + lHeight < aScreens(0).WorkingArea.Bottom Then
                    Me.Left = CInt(lLeft)
                    Me.Top = CInt(lTop)
                    Me.Width = CInt(lWidth)
                    Me.Height = CInt(lHeight)
                End If
            End If
        Else
            Me.WindowState = FormWindowState.Maximized
        End If

        SSTab1.SelectedIndex = 0
        EnableMenu(False)

        l_bOutTubeFiles = False
        l_bOutKiguFiles = False
        l_bDispPlateAdr = False


        ' File format ----------------------------
        _mnuCustom2_0.Checked = If(g_nFileFormat = 0, True, False)
        _mnuCustom2_1.Checked = If(g_nFileFormat = 1, True, False)
        _mnuAmpcFileStripMenuItem.Checked = If(g_nFileFormat = 2, True, False)
        ' ZENKAKU ----------------------------
        ZenkakumojiToolStripMenuItem.Checked = If(g_nZenkakumojiOpt = 1, True, False)

        EnableKiguButtons(False)                            ' 器具編集ボタン

        ' Header arrays are used from index 1, leaving index 0 empty, and each new column's
        ' default width is cut to 80% by dividing by 1.25.
        DataGridView1.ColumnCount = 0
        DataGridView2.ColumnCount = 8
        sSTR_HEADER(1) = STR_BAN
        sSTR_HEADER(2) = STR_ZENSHUSHOKU
        sSTR_HEADER(3) = STR_SENBAN
        sSTR_HEADER(4) = STR_GOSHUSHOKU
        sSTR_HEADER(5) = STR_SENSYU
        sSTR_HEADER(6) = STR_SENKEI
        sSTR_HEADER(7) = STR_COLOR
        sSTR_HEADER(8) = STR_NUM
        For i As Integer = 1 To 8
            DataGridView2.Columns(i - 1).HeaderCell.Value = sSTR_HEADER(i)
            DataGridView2.Columns(i - 1).Width = CInt(DataGridView2.Columns(i - 1).Width / 1.25)
        Next
        DataGridView3.ColumnCount = 4
        sSTR_HEADER3(1) = STR_BAN
        sSTR_HEADER3(2) = STR_KIGU
        sSTR_HEADER3(3) = STR_NUM
        sSTR_HEADER3(4) = STR_ADDRESS
        For i As Integer = 1 To 4
            DataGridView3.Columns(i - 1).HeaderCell.Value = sSTR_HEADER3(i)
            DataGridView3.Columns(i - 1).Width = CInt(DataGridView3.Columns(i - 1).Width / 1.25)
        Next

        DataGridView1.Visible = False
        If DataGridView3.ColumnCount >= 4 Then
            ' The address column is made 1.3 times the width of the fixture column.
            DataGridView3.Columns(3).Width = DataGridView3.Columns(1).Width * 1.3
        End If


        ' 段数初期化
        InitDan()

        ' The form is shown and repainted before any command-line file loads, so the window is
        ' visible during the load.
        Me.Show()
        Me.Refresh()

        CTK_ListPath = Command()        ' コマンドライン

        Dim sortTest As New frmSort()

        If CTK_ListPath <> "" Then

            ' Surrounding quotes are removed only when the string both starts and ends with one.
            If Strings.Left(CTK_ListPath, 1) = """" And Strings.Right(CTK_ListPath, 1) = """" Then
                CTK_ListPath = Mid(CTK_ListPath, 2, Len(CTK_ListPath) - 2)   ' 先頭と末尾の"を外す
            End If

            bPrevExecuteProc(CTK_ListPath)
            Call DefOpen(CTK_ListPath)


            ' Applies the same optional page sort that OutTubeFile uses after saving in drawing
            ' mode.
            If g_isBanMode Then
                ' 図面形式の場合
                If sortTest.DialogSortOption > 0 Then
                    SortTubeSheet(True)
                End If

                sortTest = Nothing
            End If
            Me.Refresh()

        End If
    End Sub
    ' 段数初期化
    Private Sub InitDan()
        ' Values other than 0, 1 and 2 leave the label text unchanged.
        Select Case g_nDan
            Case 0
                Label2.Text = "(段数なし)"
            Case 1
                Label2.Text = "(2段書き)"
            Case 2
                Label2.Text = "(3段書き)"
        End Select
    End Sub
    ' 終了時
    Private Sub TermPrg()
        Dim szFolder As String

        If l_szTmpTubePath <> "" Then
            ' Dir confirms the file exists before Kill, so a temp file that was already deleted
            ' does not raise an error.
            szFolder = Dir(l_szTmpTubePath, FileAttribute.Normal)
            If szFolder <> "" Then
                Kill(l_szTmpTubePath)
            End If
        End If
        If l_szTmpKiguPath <> "" Then
            szFolder = Dir(l_szTmpKiguPath, FileAttribute.Normal)
            If szFolder <> "" Then
                Kill(l_szTmpKiguPath)
            End If
        End If

    End Sub
    Private Sub Copy(ByRef gridView As DataGridView)
        Dim nSelectFirstRow As Boolean
        ' The saved tags are cleared on every copy, so a later paste sees only this copy's rows.
        l_lstLastInfoTag.Clear()
        l_nLastTag = 0
        ' この処理がないと、編集後に選択を全部解除しても貼り付けないと思わないと貼り付けられない。
        ' 行ヘッダにフォーカス移してコピーだと複数行を範囲選択にできない。
        ' The rows are read once here, before the mode switch below clears the selection.
        Dim SelectRows As IEnumerable(Of Integer) = gridView.SelectedCells.OfType(Of DataGridViewCell)().[Select](Function(x) x.RowIndex).Distinct().ToList()
        nSelectFirstRow = False
        If SelectRows.Count() > 0 Then
            ' A selection with gaps aborts without touching the clipboard. For rows 2, 3 and 5,
            ' max minus min is 3 but count minus one is 2.
            If SelectRows.Max() - SelectRows.Min() <> SelectRows.Count() - 1 Then
                Exit Sub
            End If
            ' Row mode is used only when the first row in the list is selected as a whole row, not
            ' as single cells.
            If gridView.Rows(SelectRows(0)).Selected Then
                nSelectFirstRow = True
            End If
        End If

        If nSelectFirstRow Then
            ' CellSelect lets every visible cell of each row be selected, so the clipboard gets
            ' all shown columns; the row tags are kept for pasting.
            gridView.SelectionMode = DataGridViewSelectionMode.CellSelect
            For Each i As Integer In SelectRows
                For j As Integer = 0 To gridView.ColumnCount - 1
                    gridView.Rows(i).Cells(j).Selected = gridView.Columns(j).Visible
                Next
                l_lstLastInfoTag.Add(gridView.Rows(i).Tag)
            Next
            Clipboard.SetDataObject(gridView.GetClipboardContent)
            ' The grid's Tag is kept alongside the row tags so that a paste can tell which grid
            ' the rows came from.
            l_nLastTag = Val(gridView.Tag)

            ' RowHeaderSelect is restored and the copied rows are selected again, because
            ' switching modes cleared the selection.
            gridView.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
            For Each i As Integer In SelectRows
                gridView.Rows(i).Selected = True
            Next
        Else
            ' With cell selection the plain clipboard content is copied, and nothing is set when
            ' it is Nothing.
            Dim dataObj As DataObject
            dataObj = gridView.GetClipboardContent()
            If dataObj Is Nothing = False Then
                ' クリップボードにセット
                Clipboard.SetDataObject(gridView.GetClipboardContent)
            End If
        End If
    End Sub

    Private Sub Form_Terminate_Program()
        TerminateProgram()
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' ウィンドウ位置・幅保存
        If Me.WindowState = FormWindowState.Normal Then
            SaveSetting("Ixvidex", g_szRegRoot, "X", CStr(Me.Left))
            SaveSetting("Ixvidex", g_szRegRoot, "Y", CStr(Me.Top))
            SaveSetting("Ixvidex", g_szRegRoot, "W", CStr(Me.Width))
            SaveSetting("Ixvidex", g_szRegRoot, "H", CStr(Me.Height))
        End If
        SaveSetting("Ixvidex", g_szRegRoot, "WindowState", CStr(CInt(Me.WindowState)))
        ' Dan is written only when it holds one of the three values InitDan handles.
        If g_nDan >= 0 And g_nDan <= 2 Then
            SaveSetting("Ixvidex", g_szRegRoot, "Dan", Trim(CStr(g_nDan)))
        End If

        ' Closing is cancelled by default and allowed only when ConfirmTerm returns true. TermPrg
        ' runs only in that case, so a refused close keeps the temp files.
        e.Cancel = True                                     ' FormClosingを無効にする
        If ConfirmTerm() Then                               ' 終了確認メッセージ OKならプログラム終了
            TermPrg()
            e.Cancel = False
        End If

    End Sub

End Class
