' Builds DataGridView2 and DataGridView3 from DataGridView1, then turns panel names into output
' folders and file paths kept in each row's TagRowSS2Info.Path. MakeSS2 takes groups from
' GetSameBanSenban and writes one row per single entry, or one joined row per multi-entry group.
' MakeSS3 merges adjacent source rows that share a device and terminal pair. Paths need a fixed
' order: MakeFolderList stores a folder name in every row's Path, MakeFolder creates those
' folders, and MakeTubePathList or MakeKiguPathList overwrites each Path with a full file path.
' g_isBanMode is set in MakeSS2 and read by MakeFolderList, and g_nFileFormat picks the file
' extensions.
Partial Friend Class Form1
	Inherits System.Windows.Forms.Form

    '条例情報－自由欄情報
    '管線盤SS下端
    'Tubeファイル作成SS下端
    '機器ファイル作成SS下端

#Region " Tube作成SS2作成メイン "
	Private Sub MakeSS2()
		'SS2　ＴｕｂｅデータSSへのデータ移動
		'2ch以上の線形付きの管路はグリッドに線形情報を連結する
        Dim nTan0, nTanNum0, nTanNumX As Short
        '同一盤情報(線形グループ含む)
        Dim TanInf() As TansiInfo = New TansiInfo() {}
		'線形情報
        Dim SenInf() As SenkeiInfo = New SenkeiInfo() {}
		Dim nSenNum0 As Integer
		Dim nSenNumX As Short
        Dim nTansiRow As Integer
        Dim szKiguHead As String
        Dim nSSColumns As Short
		Dim nCol As Short
		Dim szTansi() As String
        Dim i As Integer
        Dim oneTansi As TansiInfo

        '盤モードか判別する
        g_isBanMode = IIf(SS1SortBySenbanKey(), False, True)
		' Eight fixed columns come first; each of the l_nSonotaCols extra columns takes its header
		' from l_szSonotaHdr at the same index and a width of 80.
		DataGridView2.ColumnCount = 8 + l_nSonotaCols
		For nCol = 0 To l_nSonotaCols - 1
			DataGridView2.Columns.Item(8 + nCol).HeaderCell.Value = l_szSonotaHdr(nCol)
			DataGridView2.Columns.Item(8 + nCol).Width = 80
		Next nCol
        '32chビットのON OFF を無視するための処理
        If DataGridView2.ColumnCount = 11 Then
            DataGridView2.Columns.Item(10).Visible = False
        End If
        ' Column 0 is shown only in panel mode.
        DataGridView2.Columns.Item(0).Visible = IIf(g_isBanMode = True, True, False)

        'SSデータの整理
        l_nSS2LastRow = -1

        'ＳＳ１　全てループで読込
        i = 0
        ' Index 0 is unused; szTansi(1) collects the device names and szTansi(2) the terminal
        ' names of one group.
        ReDim szTansi(2)
        ' Runs until GetSameBanSenban returns a negative value; a non-negative return becomes the
        ' start index i for the next call. Each pass handles one group of nTan0 entries in TanInf,
        ' starting at index 1.
        While (0 < 1)
            nSSColumns = GetSameBanSenban(TanInf, nTan0, i)
            If nTan0 > 0 Then
                If nTan0 = 1 Then
                    ' Rows are added in blocks of 500 when the next row index would pass the last
                    ' grid row; with l_nSS2LastRow 499 and RowCount 500, 500 > 499, so RowCount
                    ' becomes 999.
                    If l_nSS2LastRow + 1 > DataGridView2.RowCount - 1 Then
                        DataGridView2.RowCount = l_nSS2LastRow + 500
                        ' If the grid ends up smaller than requested, the message is shown and
                        ' control jumps to Exit_MakeSS, so rows already written are kept and still
                        ' sorted.
                        If Err().Number > 0 Or DataGridView2.RowCount < l_nSS2LastRow + 500 Then
                            Err().Clear()
                            On Error GoTo 0
                            MsgBox(Str(DataGridView2.RowCount) + "行を越えるファイルは読み込めません")
                            GoTo Exit_MakeSS
                        End If
                        Err().Clear()
                        On Error GoTo 0
                    End If
                    Call WriteSS2Line1(TanInf(1))
                Else
                    '１件線形データの転送を行う
                    nTanNum0 = MakeSenkeiData2(TanInf, nTan0, SenInf, nSenNumX)
                    ' The grid is first grown to hold nSenNumX rows past l_nSS2LastRow, using the
                    ' value MakeSenkeiData2 just set.
                    If (l_nSS2LastRow + nSenNumX) >= DataGridView2.RowCount Then
                        DataGridView2.RowCount = l_nSS2LastRow + nSenNumX + 1
                        If Err().Number > 0 Or DataGridView2.RowCount < l_nSS2LastRow + nSenNumX + 1 Then
                            Err().Clear()
                            On Error GoTo 0
                            MsgBox(Str(DataGridView2.RowCount - 1) + "行を越えるファイルは読み込めません")
                            GoTo Exit_MakeSS
                        End If
                        Err().Clear()
                        On Error GoTo 0
                    End If
                    nSenNum0 = 0
                    nTanNumX = 0
                    ' Each entry's device and terminal are joined with a leading SEP; entries A/1,
                    ' B/2, C/3 make szTansi(1) SEP+A+SEP+B+SEP+C. nSenNum0 is 0 only at the first
                    ' entry, so it always ends as 1.
                    For nTansiRow = 1 To nTan0
                        If nSenNum0 = 0 Then
                            szKiguHead = Trim(TanInf(nTansiRow).senkei)
                            nSenNum0 = nTansiRow
                            szTansi(1) = SEP + TanInf(nTansiRow).Kigu
                            szTansi(2) = SEP + TanInf(nTansiRow).Tansi
                        Else
                            szTansi(1) = szTansi(1) + SEP + TanInf(nTansiRow).Kigu
                            szTansi(2) = szTansi(2) + SEP + TanInf(nTansiRow).Tansi
                        End If
                    Next
                    If nSenNum0 > 0 Then
                        ' Mid from position 2 drops the first character of each joined string
                        ' before it is stored back into the first entry.
                        TanInf(nSenNum0).Kigu = Mid(szTansi(1), 2)
                        TanInf(nSenNum0).Tansi = Mid(szTansi(2), 2)
                        nTanNumX = nTanNumX + 1
                        ' The row is written from a copy of the first entry that carries the
                        ' joined names, together with SenInf(1) and the count returned by
                        ' MakeSenkeiData2.
                        oneTansi = TanInf(1)
                        oneTansi.Kigu = Mid(szTansi(1), 2)
                        oneTansi.Tansi = Mid(szTansi(2), 2)
                        Call WriteSS2Line1b(oneTansi, SenInf(nTanNumX), nTanNum0)
                    End If
                End If
            End If
            If nSSColumns < 0 Then
                Exit While
            Else
                i = nSSColumns
            End If
        End While

' Reached both at the normal end and on a grid-size failure. Cutting RowCount to l_nSS2LastRow + 1
' removes unused padding rows. The Senban sort runs only outside panel mode, and DenkiSortSS2
' always runs with False.
Exit_MakeSS:
        'SSの行数の設定
		DataGridView2.RowCount = l_nSS2LastRow + 1
		'機器盤情報のソート条件を表示
		If g_isBanMode = False Then
			DenkiSortSS2_Senban()
		End If
		Dim bSenkei As Boolean
		bSenkei = False
		DenkiSortSS2(bSenkei)
	End Sub
#End Region

#Region " 機器データＳＳ作成メイン "
	''' <summary>
	''' Writes one DataGridView3 row for each run of adjacent DataGridView1 rows with the same
	''' column 0 and column 5 values, after SS1SortByKigu. Equal pairs that are not adjacent give
	''' separate rows. Column 2 is set to 1 on every row written. Source rows
	''' (K1,T1),(K1,T1),(K1,T2) give two rows, (K1,T1) and (K1,T2).
	''' </summary>
	Private Sub MakeSS3()
		'機器データへのデータ移動
		Dim nTansiRow As Integer
        'SS3行カウンター
        Dim nSS3 As Integer
		Dim nKigu0 As String = String.Empty
		Dim nTansi0 As String = String.Empty
		Dim nKigu As String = String.Empty
		Dim nTansi As String = String.Empty
        Dim szTubeCode As String = String.Empty
        Dim bHaveColumn As Boolean
        ' Column 11 of DataGridView1 is read only when the source grid has at least 12 columns;
        ' each run takes the column 11 value of its first row.
        bHaveColumn = IIf(DataGridView1.ColumnCount >= 12, True, False)

		'<<<<<**********ＳＳ１ソートを機器順にする***********
        Call SS1SortByKigu()

        ' Row 0 is written from source row 0 before the loop; the loop then compares each later
        ' row with the one before it.
        DataGridView3.RowCount = 1
		nTansiRow = 0 : nSS3 = 0
        GetMatrixValue(DataGridView1, nTansiRow, 0, nKigu0)
        GetMatrixValue(DataGridView1, nTansiRow, 5, nTansi0)
        If bHaveColumn Then
            GetMatrixValue(DataGridView1, nTansiRow, 11, szTubeCode)
        End If

        SetMatrixValue(DataGridView3, nSS3, 0, nKigu0)
        SetMatrixValue(DataGridView3, nSS3, 1, nTansi0)
        SetMatrixValue(DataGridView3, nSS3, 2, 1) '個数=1
        If bHaveColumn Then
            SetMatrixValue(DataGridView3, nSS3, 3, szTubeCode)
        End If
        For nTansiRow = 1 To l_nSS1LastRow
            GetMatrixValue(DataGridView1, nTansiRow, 0, nKigu)
            GetMatrixValue(DataGridView1, nTansiRow, 5, nTansi)
            If bHaveColumn Then
                GetMatrixValue(DataGridView1, nTansiRow, 11, szTubeCode)
            End If
            If nKigu <> nKigu0 Or nTansi <> nTansi0 Then
                ' The grid grows in blocks of 500: the first new run has nSS3 = 0 and RowCount 1,
                ' so 1 > 0 and RowCount becomes 500. On failure the loop stops, and the runs
                ' written so far are kept.
                If nSS3 + 1 > DataGridView3.RowCount - 1 Then
                    DataGridView3.RowCount = nSS3 + 500
                    If Err().Number > 0 Or DataGridView3.RowCount < nSS3 + 500 Then
                        Err().Clear()
                        On Error GoTo 0
                        MsgBox(Str(DataGridView3.RowCount) + "行を越えるファイルは読み込めません")
                        Exit For
                    End If
                    Err().Clear()
                    On Error GoTo 0
                End If
                nSS3 = nSS3 + 1
                SetMatrixValue(DataGridView3, nSS3, 0, nKigu)
                SetMatrixValue(DataGridView3, nSS3, 1, nTansi)
                SetMatrixValue(DataGridView3, nSS3, 2, 1)
                If bHaveColumn Then
                    SetMatrixValue(DataGridView3, nSS3, 3, szTubeCode)
                End If
            End If
            ' The previous pair is updated on every row, so a change is detected only against the
            ' immediately preceding source row.
            nKigu0 = nKigu
            nTansi0 = nTansi
        Next
        ' Trims the padding rows so that RowCount equals the number of runs written.
        l_nSS3LastRow = nSS3
        DataGridView3.RowCount = l_nSS3LastRow + 1

        'プレートNOの有り無し判定：あり(true),なし(false)
        If bHaveColumn Then
            DataGridView3.Columns.Item(3).Visible = True
            'プレート列に１件でもデータがあったら全部のプレート列を表示
            For nTansiRow = 0 To DataGridView3.RowCount - 1
                szTubeCode = ""
                GetMatrixValue(DataGridView3, nTansiRow, 3, szTubeCode)
                If szTubeCode <> "" Then
                    l_bDispPlateAdr = True
                    Exit For
                End If
            Next
        End If
        'プレートNOがすべて空白の場合は列を非表示にする
        If l_bDispPlateAdr = False Then
            DataGridView3.Columns.Item(3).Visible = False
        End If

        'SS3での初期状態のソート（機器-布設-個数-プレートNO）
        Dim bKigu As Boolean
        bKigu = True
        ' DialogSortOption is read only when the plate column is present; a value above 0 makes
        ' DenkiSortSS3 receive False instead of True.
        Dim frm As frmSortKigu
        frm = New frmSortKigu
        If bHaveColumn Then
            If frm.DialogSortOption > 0 Then
                bKigu = False
            End If
            frm = Nothing
        End If
        DenkiSortSS3(bKigu)

	End Sub
#End Region

#Region " SS1 Sort "
#Region " SSの内容を消す "
	''' <summary>
	''' Text clearing is requested from row 1, while the white background is applied from row 0 over
	''' every row and column.
	''' </summary>
	Private Sub SSClear(ByRef gridView As DataGridView)
		ClearText(gridView, 1, 0, gridView.RowCount - 1, -1)
		SetBackColor(gridView, 0, 0, gridView.RowCount - 1, gridView.ColumnCount - 1, RGB(255, 255, 255))
	End Sub
#End Region

#Region " 1行削除 "
	''' <summary>
	''' Removes the current row. A prompt appears only if a visible cell of that row has text; a row
	''' with no text in its visible columns is removed without asking. Whether the row was selected
	''' before removal decides whether the new current row is selected afterwards.
	''' </summary>
	Private Sub SSDelete1Line(ByRef gridView As DataGridView)
		Dim szText As String
		'１行削除をする（選択行どころか複数行選択しても１行削除になる場合もある）
		Dim bSelected As Boolean
		Dim i, dCount As Integer
		szText = ""
		dCount = 0
		For i = 0 To gridView.ColumnCount - 1
            If gridView.Columns(i).Visible = False Then
                Continue For
            End If
			'データが入った行を対象に入力の有無をチェック
			GetMatrixValue(gridView, gridView.CurrentRow.Index, i, szText)
			If szText <> "" Then
				dCount = 1
				Exit For
			End If
		Next i
		If dCount > 0 Then
			If MsgBoxResult.Cancel = MsgBox("カーソルのある行を削除しても良いですか？", vbOKCancel Or vbQuestion) Then
				Exit Sub
			End If
		End If

		'１行選択か複数行選択かの切り替え
		bSelected = gridView.CurrentRow.Selected

        'コレクション(gridView.Rows)から指定された行オブジェクトを削除
        gridView.Rows.Remove(gridView.CurrentRow)

		' NumberRow is called after every removal, before the new current row is reselected.
		NumberRow(gridView)
		' After the last row is removed there is no current row to select.
		If bSelected = True And gridView.CurrentRow IsNot Nothing Then
			gridView.Rows(gridView.CurrentRow.Index).Selected = True
		End If
	End Sub
#End Region

#Region " 複数行削除 "
	''' <summary>
	''' Removes every row that holds a selected cell, asking first if any of those rows has text in
	''' the checked columns.
	''' </summary>
	Private Sub SSDeletePluralLine(ByRef gridView As DataGridView)
        Dim szText As String = String.Empty
		Dim i, dln, dCount, ddx As Integer
		Dim mj As Integer
        ' Tag 2 leaves the last 3 columns out of the text check, and any other Tag leaves out the
        ' last one; with 11 columns and Tag 2, columns 0 to 7 are checked.
        mj = IIf(Val(gridView.Tag) = 2, 3, 1)

        dCount = 0
        'カレントセル(左上)の取得
        Dim c As DataGridViewCell
        c = GetStartingCell(gridView)

        '選択行(SelectRows)の取得（下から順）
        Dim SelectRows As List(Of Integer) = gridView.SelectedCells.OfType(Of DataGridViewCell)().Select(Function(x) x.RowIndex).Distinct().OrderByDescending(Function(x) x).ToList()
        Dim dgx As Integer
        dgx = c.ColumnIndex

        '選択行に１件でもデータがある場合（非表示列分、数を減じる）
        Dim FLG As Boolean
        ' The rows removed are the selected rows, even when they are not adjacent.
        For Each dln In SelectRows
            ' Exit For leaves only this column loop; the row loop goes on, but dCount stays 1.
            For i = 0 To gridView.ColumnCount - mj - 1
                GetMatrixValue(gridView, dln, i, szText)
                If szText <> "" Then
                    dCount = 1
                    Exit For
                End If
            Next i
        Next dln
        If dCount > 0 Then
            If MsgBoxResult.Cancel = MsgBox("選択された行を削除しても良いですか？", vbOKCancel Or vbQuestion) Then
                Exit Sub
            End If
        End If

        FLG = False
        ' FLG records, before removal, whether any whole row was selected rather than only cells.
        For ddx = 0 To gridView.RowCount - 1
            '行が選択されてるかチェック
            If gridView.Rows(ddx).Selected Then
                FLG = True
                Exit For
            End If
        Next
        For Each dln In SelectRows
            gridView.Rows.RemoveAt(dln)
        Next dln

        NumberRow(gridView)
        ' With cell-only selection, the current cell is moved back to the starting cell's column
        ' in whichever row is current after removal.
        If FLG = False Then
            If gridView.RowCount > 0 Then
                If gridView.CurrentCell.RowIndex >= 0 Then
                    gridView.CurrentCell = gridView.Item(dgx, gridView.CurrentCell.RowIndex)
                End If
            End If
        End If
	End Sub
#End Region

#End Region

#Region " SS1の書き込み "
#Region "-2014/12 変更: BanIsInSynonym 引数変更 ByVal → ByRef "
	''' <summary>
	''' Searches Rep(1) to Rep(nRep) in order, comparing szBan with each entry's szBan as a string.
	''' Returns the first matching index, or 0 when nothing matches or nRep is 0; Rep(0) is never
	''' examined.
	''' </summary>
	Private Function BanIsInSynonym(ByRef szBan As String, ByRef nRep As Short, ByRef Rep() As SynonymBanFolder) As Short
		'同一盤名の索引を返す
		Dim i As Short
		BanIsInSynonym = 0
		For i = 1 To nRep
			If szBan = New String(Rep(i).szBan) Then
				BanIsInSynonym = i
				Exit For
			End If
		Next
	End Function
#End Region
#Region "-2014/12 変更: MakeFolderList 引数nBanとszBanをByVal->ByRef 変更 "
	''' <summary>
	''' Gives each grid row a folder name in its Tag Path and collects names in szBan(1..nBan). For
	''' Tag 2 outside panel mode, every row gets the single folder Tube. Otherwise a new entry
	''' starts whenever column 0 differs from the previous row, so a name that reappears after a
	''' different one gets another entry. Returns False only when bad characters were replaced and
	''' the user declines; the replaced names are stored in either case.
	''' </summary>
	Private Function MakeFolderList(ByRef gridView As DataGridView, ByRef nBan As Short, ByRef szBan() As String) As Boolean
		MakeFolderList = True
		Dim i As Integer
        Dim SSRep() As SynonymBanFolder = New SynonymBanFolder() {}
        Dim nSSRep As Short
		Dim m As Short

		Dim szBanTmp As String = String.Empty
		Dim szTmp As String

        Dim stlink As TagRowSS2Info
		stlink = New TagRowSS2Info
		If Val(gridView.Tag) = 2 And g_isBanMode = False Then
			nBan = 1
			ReDim szBan(nBan)
			szBan(1) = "Tube"
			For i = 0 To gridView.RowCount - 1
				stlink = gridView.Rows(i).Tag
				stlink.Path = szBan(nBan)
				gridView.Rows(i).Tag = stlink
			Next
		Else
            Dim bIsSpace As Boolean
            bIsSpace = False
            nSSRep = 0
            nBan = 1
            ReDim szBan(nBan)
            '先頭行の盤名を入れる　－フォルダ名作成用－
            i = 0
            GetMatrixValue(gridView, i, 0, szBanTmp)
            ' Names of at most 8 characters, or any name when LongName is True, are used
            ' unchanged.
            If Len(szBanTmp) <= 8 Or LongName = True Then
                szBan(nBan) = szBanTmp
            Else
                '8バイトを越える場合、同一グループ名を用意し、起こった順に加える
                'また、ファイル名が被ることは避けられないので、ファイル名に(.001)を加えて対応
                nSSRep = 1
                ReDim SSRep(nSSRep)
                SSRep(nSSRep).nSufix = 1
                SSRep(nSSRep).szBan = Strings.Left(szBanTmp, 8)
                szBan(nBan) = New String(SSRep(nSSRep).szBan) + ".001"
            End If
            If ReplaceNgWords(szBan(nBan)) Then
                bIsSpace = True
            End If

            ' szTmp holds the original column 0 text of the current run, so comparisons use the
            ' raw name, not the cut or replaced one.
            szTmp = szBanTmp
            stlink = gridView.Rows(i).Tag
            stlink.Path = szBan(nBan)
            gridView.Rows(i).Tag = stlink
            For i = 1 To gridView.RowCount - 1
                GetMatrixValue(gridView, i, 0, szBanTmp)
                If szTmp <> szBanTmp Then
                    nBan = nBan + 1
                    ReDim Preserve szBan(nBan)
                    If Len(szBanTmp) <= 8 Or LongName = True Then
                        szBan(nBan) = szBanTmp
                    Else
                        '新しいグループか？
                        m = BanIsInSynonym(Strings.Left(szBanTmp, 8), nSSRep, SSRep)
                        If m = 0 Then
                            nSSRep = nSSRep + 1
                            ReDim Preserve SSRep(nSSRep)
                            SSRep(nSSRep).nSufix = 1
                            SSRep(nSSRep).szBan = Strings.Left(szBanTmp, 8)
                            szBan(nBan) = New String(SSRep(nSSRep).szBan) + ".001"
                        Else
                            '同義語がある場合、サフィックスを増やし名前を決める
                            SSRep(m).nSufix = SSRep(m).nSufix + 1
                            szBan(nBan) = New String(SSRep(m).szBan) + "." + SSRep(m).nSufix.ToString("000")
                        End If
                    End If
                    If ReplaceNgWords(szBan(nBan)) Then
                        bIsSpace = True
                    End If
                    szTmp = szBanTmp
                End If
                ' Every row, including rows that continue a run, gets its run's folder name; the
                ' Tag is read, changed and assigned back.
                stlink = gridView.Rows(i).Tag
                stlink.Path = szBan(nBan)
                gridView.Rows(i).Tag = stlink
            Next
            If bIsSpace = True Then
                If MsgBox("盤に、フォルダ名に使えない文字 \/:*?""<>| が含まれています。" + vbCrLf + "アンダーバー '_' に置き換えて実行しますか？", vbYesNo) <> vbYes Then
                    MakeFolderList = False
                End If
            End If
        End If

	End Function
#End Region
    ''' <summary>
    ''' Replaces each of \ / : * ? " &lt; &gt; | in szFileName with _ in place through the Mid
    ''' statement and returns True if any was replaced; A/B:C becomes A_B_C. An empty name returns
    ''' False.
    ''' </summary>
    Private Function ReplaceNgWords(ByRef szFileName As String) As Boolean
        Dim sz As String
        Dim i As Short
        Dim bRet As Boolean
        bRet = False
        'フォルダ名に使えない文字は _ に置き換える
        For i = 1 To Len(szFileName)
            sz = Mid(szFileName, i, 1)
            If sz = "\" Or sz = "/" Or sz = ":" Or sz = "*" Or sz = "?" Or sz = Chr(34) Or sz = "<" Or sz = ">" Or sz = "|" Then
                Mid(szFileName, i, 1) = "_"
                bRet = True
            End If
        Next
        Return bRet
    End Function

#Region " フォルダの作成 "
	''' <summary>
	''' Creates openDlg.szOutFolder + name for every non-empty szBan(1..nBan); szOutFolder is joined
	''' with no separator added. A first pass looks for an existing plain file with any of the names
	''' and returns -1 before any folder is made. The second pass makes only folders that Dir does
	''' not find. Returns 0 on success.
	''' </summary>
	Private Function MakeFolder(ByRef nBan As Short, ByRef szBan() As String) As Short
		Dim sz As String
		Dim nTan As Short

		On Error GoTo ERR_MAKEFOLDER
		For nTan = 1 To nBan
			If szBan(nTan) <> "" Then
				sz = Dir(openDlg.szOutFolder + szBan(nTan), FileAttribute.Normal)
				If sz <> "" Then
					Call MsgBox("ファイル" + sz + "が存在するためにフォルダが作成できません" + vbCrLf + "このファイルを削除するか、フォルダを変更してください")
					MakeFolder = -1
					Exit Function
				End If
			End If
		Next
		For nTan = 1 To nBan
			If szBan(nTan) <> "" Then
				sz = Dir(openDlg.szOutFolder + szBan(nTan), FileAttribute.Directory)
				If sz = "" Then
					MkDir(openDlg.szOutFolder + szBan(nTan))
				End If
			End If
		Next
		MakeFolder = 0
		Exit Function
ERR_MAKEFOLDER:
		' Errors 61 (disk full) and 76 (path not found) end with -1. Any other error shows a
		' message, and Resume retries the failing statement, repeating until it succeeds or fails
		' with 61 or 76.
		If Err().Number = 61 Then
			MsgBox("ディスク容量が足りません。ファイル出力を中断します" + vbCrLf + "OKを押してください")
			MakeFolder = -1
			Err().Clear()
		Else
			If Err().Number = 76 Then
				MsgBox("フォルダの作成に失敗しました。ファイル出力を中断します" + vbCrLf + "OKを押してください")
				MakeFolder = -1
				Err().Clear()
			Else
				'68　デバイスはアクセスできない 70 書き込みプロテクト 72 ディスクの準備ができていない
				MsgBox("書き込みが保護されているか、ディスクが壊れている可能性があります" + vbCrLf + "チェックしてOKを押してください")
				Err().Clear()
				Resume
			End If
		End If
	End Function
#End Region

#Region " Tubeファイル名の作成 - 主に書き込み待ち状態で "
	''' <summary>
	''' Joins the output folder, the optional subfolder and the output file name, then appends a
	''' part taken from szSenkei and an extension chosen by g_nFileFormat: 0 gives .Tub, 1 gives
	''' .csv, and any other value gives .ampc.
	''' </summary>
	Private Sub MakeTubePath(ByRef szPath As String, ByRef szFolder As String, ByRef szSenkei As String)
		'１点Tubeもしくは最初に書き込む線形付きTubeのパスとファイル名を作る
        If szFolder <> "" Then
            szPath = openDlg.szOutFolder + szFolder + "\" + openDlg.szOutFile
        Else
            szPath = openDlg.szOutFolder + openDlg.szOutFile
        End If
		Dim d As Double
        Dim szTrim As String = Trim(szSenkei)
		' A non-numeric value is appended untrimmed, although the trimmed text is what is tested.
		If Double.TryParse(szTrim, d) = False Then
			szPath = szPath + szSenkei
			'アンペックス対応
			szPath = szPath + IIf(g_nFileFormat = 0, ".Tub", IIf(g_nFileFormat = 1, ".csv", ".ampc"))
		Else
			Dim f As Single
			f = Int(CDbl(szSenkei))
			' Below 10, the value times 100, rounded by adding 0.5 before Int, is used: 1.5 gives
			' 150 and 0.25 gives 25. From 10 up, X is followed by the integer part, so 12.3 gives
			' X12.
			If f < 10 Then
                'NNN
				'小数点がなかったら小数点部分を拡張する
                szPath = szPath + String.Format(Int(CDbl(szSenkei) * 100 + 0.5), "###")
			Else
                'XNN.N 表示
				szPath = szPath + "X" + String.Format(f, "##")
			End If
            'アンペックス対応
            szPath = szPath + IIf(g_nFileFormat = 0, ".Tub", IIf(g_nFileFormat = 1, ".csv", ".ampc"))
		End If
	End Sub
#End Region
#Region "機器ファイル名の作成"
	''' <summary>
	''' Uses the same folder layout as MakeTubePath, with the output file name, a dot and an
	''' extension: KIGU_EXTENSION for format 0, csv for 1 and ampc otherwise. No part from the row
	''' is added, so every row in one folder gets the same file.
	''' </summary>
	Private Sub MakeKiguPath(ByRef szPath As String, ByRef szFolder As String)
		'機器ファイルのパスとファイル名を作る
        Dim szExt As String
        If g_nFileFormat = 0 Then
            szExt = KIGU_EXTENSION
        Else
            If g_nFileFormat = 1 Then
                szExt = "csv"
            Else
                szExt = "ampc"
            End If
        End If

        If szFolder <> "" Then
            szPath = openDlg.szOutFolder + szFolder + "\" + openDlg.szOutFile + "." + szExt
        Else
            szPath = openDlg.szOutFolder + openDlg.szOutFile + "." + szExt
        End If
	End Sub
#End Region
#Region "グリッド２：全行Tubeパス＆行数の書込み"
	''' <summary>
	''' Overwrites the folder name left by MakeFolderList in each DataGridView2 row's Tag Path with
	''' a full file path, so it has to run after MakeFolderList. A new path is built only when
	''' column 0 or column 5 differs from the previous row; rows that continue a run reuse the
	''' previous path without using their own folder.
	''' </summary>
	Private Sub MakeTubePathList()
        Dim npBan0, npSenkei0 As String
        npBan0 = String.Empty
        Dim nBan As String = String.Empty
        Dim nSenkei As String
        Dim FolderPath As String
        Dim szSenTmp As String = String.Empty

		Dim nFirstRow As Integer
		nFirstRow = 0
		'var Tubeパス
        Dim Path As String = String.Empty
        GetMatrixValue(DataGridView2, nFirstRow, 0, npBan0)
        GetMatrixValue(DataGridView2, nFirstRow, 5, szSenTmp)
        npSenkei0 = szSenTmp

        Dim stlink As TagRowSS2Info
		stlink = New TagRowSS2Info
		stlink = DataGridView2.Rows(nFirstRow).Tag
		FolderPath = stlink.Path
		MakeTubePath(Path, FolderPath, npSenkei0)
		stlink.Path = Path
		DataGridView2.Rows(nFirstRow).Tag = stlink
		Dim i As Integer
        For i = 1 To DataGridView2.RowCount - 1
            GetMatrixValue(DataGridView2, i, 0, nBan)
            GetMatrixValue(DataGridView2, i, 5, szSenTmp)
            nSenkei = szSenTmp
            stlink = DataGridView2.Rows(i).Tag
            FolderPath = stlink.Path
            If npBan0 <> nBan Or npSenkei0 <> nSenkei Then
                MakeTubePath(Path, FolderPath, nSenkei)
                npBan0 = nBan
                npSenkei0 = nSenkei
            End If
            stlink.Path = Path
            DataGridView2.Rows(i).Tag = stlink
        Next
    End Sub
#End Region
#Region "SS3データVarの一次配列への書込み"
	''' <summary>
	''' Makes the same pass over DataGridView3, keyed only on the folder name: adjacent rows with
	''' the same folder share one path from MakeKiguPath. It likewise expects Path to still hold the
	''' folder name.
	''' </summary>
	Private Sub MakeKiguPathList()
		'SS3の各行の機器ファイルパスをTagに格納

        Dim npFolder0 As String
        Dim nFolder As String
		Dim i As Integer
		Dim Path As String
		Path = String.Empty
        Dim stlink As TagRowSS2Info
		stlink = New TagRowSS2Info
		i = 0
		stlink = DataGridView3.Rows(i).Tag
		nFolder = stlink.Path
		MakeKiguPath(Path, nFolder)
		npFolder0 = nFolder
		stlink.Path = Path
		DataGridView3.Rows(i).Tag = stlink
		For i = 1 To DataGridView3.RowCount - 1
			stlink = DataGridView3.Rows(i).Tag
			nFolder = stlink.Path
			If npFolder0 <> nFolder Then
				MakeKiguPath(Path, nFolder)
				npFolder0 = nFolder
			End If
			stlink.Path = Path
			DataGridView3.Rows(i).Tag = stlink
		Next
	End Sub
#End Region
#End Region

End Class
