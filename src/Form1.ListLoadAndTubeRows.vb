' Loads a tab-delimited list from file number 1 into DataGridView1, sorts those rows, groups
' neighbouring rows into TansiInfo arrays, derives per-senkei line counts from each group and
' appends result rows to DataGridView2. LoadSS1DataMain reads up to five header lines, keeps the
' title fields from the tenth onward in l_szSonotaHdr, then parses each data line and appends it
' while advancing l_nSS1LastRow. The sort routines reorder DataGridView1 so that rows with equal
' keys are adjacent, which GetSameBanSenban relies on when it collects one group starting at a
' given row. MakeSenkeiData2 turns that group into SenkeiInfo runs, and WriteSS2Line1 or
' WriteSS2Line1b advance l_nSS2LastRow and write one DataGridView2 row, spreading the
' tab-separated Sonota text over columns 8 and up.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO

Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

#Region "変数"

#End Region

    ''' <summary>
    ''' File number 1 must already be open for input, because the function reads only through EOF(1)
    ''' and LineInput(1). It returns False with a message box when the header ends early, when a
    ''' data line is rejected, or when the grid cannot grow. On success it returns True with rows
    ''' appended after l_nSS1LastRow.
    ''' </summary>
    Private Function LoadSS1DataMain(ByRef szFile As String) As Boolean

        '-----------------------------------------------------------------------
        '機能：展開パックリスト指定ファイルからのスプレッドのデータ読込み(明細データ)
        '
        '   引数        szFile      :ファイル名
        '
        '   返り値      True        :成功
        '               False       :失敗
        '
        '備考：
        '-----------------------------------------------------------------------

        Dim strLine As String       ' ｴｸｾﾙ行バッファ
        Dim strData As String       ' ｴｸｾﾙセルバッファ
        Dim pos As Integer          ' パラメータ境界
        Dim nRet As Short           ' 関数値
        Dim nRetPartLot As Integer
        Dim i As Short

        Dim Tansi As TansiInfo

        '       タイトル行
        l_szSonotaHdr = New String() {STR_PAGE}
        ' Slot 0 of the extra-item header always holds STR_PAGE. The title fields read below fill
        ' slots 1 and up.
        l_nSonotaCols = 1   'ページ

        ' The first five lines are always taken as header lines. A file that ends within them
        ' fails the load even if no title row was found.
        For i = 1 To 5
            If EOF(1) Then
                MsgBox("ファイルの読み込みに失敗しました。")
                LoadSS1DataMain = False
                Exit Function
            Else
                strLine = LineInput(1)
                nRetPartLot = strPartLot(strLine, vbTab)
                ' Only a header line for which strPartLot reports more than 9 tab-separated parts
                ' is parsed as the title row. Other header lines are read and dropped.
                If nRetPartLot > 9 Then
                    'タイトル行
                    Dim nCnt As Integer
                    nCnt = 0
                    ' Tab splitting keeps empty fields between consecutive tabs but drops a
                    ' trailing empty one. For example, "a<tab>b<tab>" yields a and b, and the loop
                    ' ends when the buffer becomes empty.
                    Do While Len(strLine) <> 0
                        pos = InStr(1, strLine, vbTab)
                        If pos = 0 Then
                            strData = strLine
                            strLine = ""
                        Else
                            strData = VB.Left(strLine, pos - 1)
                            strLine = Mid(strLine, pos + 1)
                        End If
                        nCnt = nCnt + 1
                        ' Title field number nCnt goes to slot nCnt-9, so field 10 lands in slot 1
                        ' and field 12 in slot 3.
                        If nCnt > 9 Then
                            ReDim Preserve l_szSonotaHdr(nCnt - 9)
                            l_szSonotaHdr(nCnt - 9) = strData
                        End If
                    Loop

                    Dim nColForSonotaCount As Short
                    ' The count is held at 11 or more. For example, 14 fields give 15 grid columns
                    ' and 8 fields give 12.
                    nColForSonotaCount = IIf(nCnt < 11, 11, nCnt)   'オプション設定で行数が１０行でDGの行数は１１のため
                    DataGridView1.ColumnCount = nColForSonotaCount + 1
                End If
            End If
        Next


        '  データ
        Do While Not EOF(1)
            strLine = LineInput(1)

            'データ分解
            nRet = ParseLine(Tansi, strLine)

            ' Only a result of -2 aborts the load. The reported line number is l_nSS1LastRow+1.
            ' Any other non-zero result skips the line silently, and only 0 adds a row.
            If (nRet = -2) Then
                i = l_nSS1LastRow + 1
                MsgBox("不正な行があります" & vbCrLf & szFile & " " & Str(i) & "行:" & strLine)
                LoadSS1DataMain = False
                Exit Function


            ElseIf nRet = 0 Then

                ' Rows are grown in blocks of 1000 once the next index passes the last existing
                ' index. With l_nSS1LastRow=999 and RowCount=1000, 1000 > 999, so RowCount becomes
                ' 1999.
                If l_nSS1LastRow + 1 > DataGridView1.RowCount - 1 Then
                    '  メモリ追加
                    Err.Clear()
                    ' Errors are suppressed so that a failed resize shows up through Err.Number or
                    ' through a RowCount smaller than the one requested. Normal error handling is
                    ' restored on both branches.
                    On Error Resume Next
                    DataGridView1.RowCount = l_nSS1LastRow + 1000
                    If Err.Number > 0 Or DataGridView1.RowCount < l_nSS1LastRow + 1000 Then
                        Err.Clear()
                        On Error GoTo 0

                        MsgBox(Str(DataGridView1.RowCount) & "行を越えるファイルは読み込めません")
                        LoadSS1DataMain = False
                        Exit Function
                    Else
                        Err.Clear()
                        On Error GoTo 0
                    End If
                End If

                ' The counter is advanced before AddDataToSpread runs, so during that call it
                ' already holds the index of the row being added.
                l_nSS1LastRow += 1
                Call AddDataToSpread(Tansi)  ' 取り込み

            End If

        Loop
        LoadSS1DataMain = True

    End Function

    'SS1内をソート（ソートキー 番線、GラインNet）
    Private Function SS1SortBySenbanKey() As Boolean
        ' The return value is True only when BanMode is not 1 and some row has text in column 8.
        ' In BanMode 1 the function always returns False.
        Dim blnGdataExist As Boolean = False
        Dim i As Integer
        Dim blnBanMode As Boolean
        Dim objCell As DataGridViewCell
        Dim shtPageCol As Short
        Dim shtSheetCol As Short
        Dim shtShelectCol As Short
        Dim shtSonotaCols As Short
        Dim shtCol As Short
        Dim szSheet As String

        '箇所指定モード？
        blnBanMode = IIf(Val(GetSetting("Ixvidex", g_szRegRoot, "BanMode", "1")) = 1, True, False)

        ' The column 8 scan runs only outside BanMode. Its result decides both the sort keys and
        ' the return value.
        If blnBanMode = False Then
            'G-Ｌ有りか？調べる
            For i = 0 To DataGridView1.RowCount - 1
                objCell = DataGridView1.Rows(i).Cells(8)
                If Len(objCell.Value) > 0 Then
                    blnGdataExist = True
                    Exit For
                End If
            Next
        End If

        'シート項目を共通項目化
        'シート項目があれば移動する
        shtSheetCol = 0
        shtPageCol = 0
        shtSonotaCols = 0
        shtShelectCol = 0

        ' Header slot shtCol-1 corresponds to grid column 8+shtCol, so slot 0 (the page item) maps
        ' to column 9. When several headers match, the last match wins.
        For shtCol = 1 To l_nSonotaCols
            If InStr(l_szSonotaHdr(shtCol - 1), STR_PAGE) > 0 Then
                shtPageCol = 8 + shtCol
            End If
            If InStr(l_szSonotaHdr(shtCol - 1), "シート") > 0 Then
                shtSheetCol = 8 + shtCol
            End If
        Next

        If shtPageCol > 0 Or shtSheetCol > 0 Then


            'シートとページのセットか
            If shtPageCol > 0 And shtSheetCol > 0 Then
                ' When both a page column and a sheet column exist, a temporary column is
                ' appended. It holds the sheet value, or the page value when the sheet cell is
                ' empty, and serves as a single sort key before being removed again.
                DataGridView1.ColumnCount = DataGridView1.ColumnCount + 1
                shtShelectCol = DataGridView1.ColumnCount - 1
                For i = 0 To DataGridView1.RowCount - 1
                    objCell = DataGridView1.Rows(i).Cells(shtSheetCol)
                    szSheet = CStr(objCell.Value)
                    If Len(szSheet) = 0 Then
                        szSheet = DataGridView1.Rows(i).Cells(shtPageCol).Value
                    End If
                    DataGridView1.Rows(i).Cells(shtShelectCol).value = szSheet
                Next
                shtSonotaCols = shtShelectCol
            Else
                ' When only one of the two columns exists, that column is used directly as the
                ' sort key.
                shtSonotaCols = IIf(shtPageCol > 0, shtPageCol, shtSheetCol)
            End If
        End If

        Dim sortColumns As New List(Of Integer)
        ' Key order is senban and column 8 when column 8 data was found, otherwise ban and senban.
        ' Column 3 follows, then the page or sheet key if one exists. Ban is added last as a
        ' tie-breaker only in the column 8 case.
        If blnGdataExist = True Then
            sortColumns.Add(1)  '番線
            sortColumns.Add(8)  'Ｇライン
        Else
            sortColumns.Add(0)  '盤
            sortColumns.Add(1)  '番線
        End If
        sortColumns.Add(3)  '線形
        If shtSonotaCols > 0 Then sortColumns.Add(shtSonotaCols)  'ソート用
        If blnGdataExist = True Then
            sortColumns.Add(0)
        End If
        ' The columns are compared in the order they were listed, all ascending.
        DataGridView1.Sort(New RowComparerNum(System.Windows.Forms.SortOrder.Ascending, sortColumns))

        NumberRow(DataGridView1)

        ' Truncating ColumnCount to the temporary column's index removes only that appended
        ' column, after the sort has used it.
        If shtShelectCol > 0 Then
            DataGridView1.ColumnCount = shtShelectCol
        End If

        Return blnGdataExist


    End Function


    ''' <summary>
    ''' Reorders DataGridView1 ascending by column 0 and then column 5, and renumbers the rows
    ''' afterwards.
    ''' </summary>
    Private Sub SS1SortByKigu()
        Dim sortColumns As New List(Of Integer) From {0, 5}
        DataGridView1.Sort(New RowComparerNum(System.Windows.Forms.SortOrder.Ascending, sortColumns))

        NumberRow(DataGridView1)
    End Sub


    '--------------------------------------------------------------------------------------------------------------------
    '   同一盤／箇所内の全てのデータを取得
    '
    '   引数：      全てのデータ（Tansiにセット。１番目から）
    '   返数：      読んだレコードの次の行。-1の場合エラー。
    '
    '   機能：      指定された行から同一盤／箇所内の全てのデータを探し、Tansi()にセット（１番目から）
    '--------------------------------------------------------------------------------------------------------------------
    Private Function GetSameBanSenban(ByRef Tansi() As TansiInfo, ByRef nCount As Short, ByRef nSS1StartRow As Integer) As Short

        'DG行番号
        Dim nSSRow As Integer
        Dim ban As String = String.Empty
        Dim senban As String
        Dim szSensyu As String
        Dim szSenkei As String = String.Empty

        ' Tansi is filled from index 1, and index 0 is left unused. nCount ends as the number of
        ' rows collected.
        nCount = 1
        ReDim Tansi(nCount)

        ' 1件目(盤とセン番)読込み
        nSSRow = nSS1StartRow

        ' This loop runs until it has read one row. It skips rows whose senban IsIgnoreSenban
        ' rejects, and returns -1 with nCount 0 if skipping runs past l_nSS1LastRow. nSS1StartRow
        ' itself must not be past the last row.
        Do While True

            senban = ""
            GetMatrixValue(DataGridView1, nSSRow, 1, senban)

            If IsIgnoreSenban(senban) Then
                nSSRow += 1
                If nSSRow > l_nSS1LastRow Then
                    GetSameBanSenban = -1
                    nCount = 0
                    Exit Function       ' シート(=束)の最後？
                End If
                Continue Do
            End If

            'Data読込み
            GetMatrixValue(DataGridView1, nSSRow, 0, Tansi(nCount).Ban)
            GetMatrixValue(DataGridView1, nSSRow, 1, Tansi(nCount).Senban)
            GetMatrixValue(DataGridView1, nSSRow, 2, Tansi(nCount).Sensyu)
            ' The senkei value is normalised through MakeSenkeiString here and again for each
            ' later row, so the comparison against Tansi(1).senkei is made between values in the
            ' same form.
            GetMatrixValue(DataGridView1, nSSRow, 3, szSenkei)
            szSenkei = MakeSenkeiString(szSenkei)
            Tansi(nCount).senkei = szSenkei
            GetMatrixValue(DataGridView1, nSSRow, 4, Tansi(nCount).Color)
            GetMatrixValue(DataGridView1, nSSRow, 5, Tansi(nCount).Kigu)
            GetMatrixValue(DataGridView1, nSSRow, 6, Tansi(nCount).Tansi)
            GetMatrixValue(DataGridView1, nSSRow, 8, Tansi(nCount).NetKey)

            Dim nCountT As Integer = DataGridView1.ColumnCount
            Dim sw As String
            Dim sw2 As String

            sw = String.Empty

            ' Sonota gathers columns 9 through 9+l_nSonotaCols joined by tabs, leaving out columns
            ' at or beyond ColumnCount. With l_nSonotaCols=2 and 11 columns, only columns 9 and 10
            ' are joined.
            For j As Integer = 9 To 9 + l_nSonotaCols
                sw2 = String.Empty
                If j < nCountT Then
                    GetMatrixValue(DataGridView1, nSSRow, j, sw2)
                    If j > 9 Then
                        sw += vbTab
                    End If
                    sw += sw2
                End If
            Next
            Tansi(nCount).Sonota = sw

            nSSRow += 1
            Exit Do

        Loop


        ' Later rows join the group while they match the first row. In g_isBanMode the match is on
        ' ban and senban, otherwise on the column 8 value against NetKey plus senban; senkei must
        ' match in both cases. Ignored rows are passed over. Because only adjacent rows are
        ' examined, the grid must already be sorted on these keys.
        Do Until nSSRow > l_nSS1LastRow

            senban = ""
            szSensyu = ""
            GetMatrixValue(DataGridView1, nSSRow, 0, ban)
            GetMatrixValue(DataGridView1, nSSRow, 1, senban)
            GetMatrixValue(DataGridView1, nSSRow, 8, szSensyu)
            GetMatrixValue(DataGridView1, nSSRow, 3, szSenkei)
            szSenkei = MakeSenkeiString(szSenkei)
            If IsIgnoreSenban(senban) Then
                nSSRow += 1
                If nSSRow > l_nSS1LastRow Then Exit Do      ' シート(=束)の最後？
                Continue Do
            End If
            If g_isBanMode Then
                If Tansi(1).Ban <> ban Or Tansi(1).Senban <> senban Then Exit Do
            Else
                If Tansi(1).NetKey <> szSensyu Or Tansi(1).Senban <> senban Then Exit Do
            End If

            If Tansi(1).senkei <> szSenkei Then Exit Do


            ' Rows after the first store only senkei, Kigu, Tansi, NetKey and Sonota. Ban, Senban,
            ' Sensyu and Color are taken from Tansi(1).
            nCount = nCount + 1
            ReDim Preserve Tansi(nCount)
            Tansi(nCount).senkei = szSenkei

            GetMatrixValue(DataGridView1, nSSRow, 5, Tansi(nCount).Kigu)
            GetMatrixValue(DataGridView1, nSSRow, 6, Tansi(nCount).Tansi)
            GetMatrixValue(DataGridView1, nSSRow, 8, Tansi(nCount).NetKey)


            Dim nCountT As Integer = DataGridView1.ColumnCount
            Dim sw As String
            Dim sw2 As String

            sw = String.Empty

            For j As Integer = 9 To 9 + l_nSonotaCols
                sw2 = String.Empty
                If j < nCountT Then
                    GetMatrixValue(DataGridView1, nSSRow, j, sw2)
                    If j > 9 Then
                        sw = sw & vbTab
                    End If
                    sw = sw & sw2
                End If
            Next

            Tansi(nCount).Sonota = sw


            nSSRow = nSSRow + 1

        Loop

        ' The result is the next unread row, or -1 once the rows are used up. -1 is therefore also
        ' returned for a valid group that reached the last row, so callers must check nCount to
        ' tell the two apart.
        GetSameBanSenban = CShort(nSSRow)
        If nSSRow > l_nSS1LastRow Then
            GetSameBanSenban = -1
        End If
        Exit Function


    End Function


    '--------------------------------------------------------------------------------------------------------------------
    '   装置枚数別スプレッドへ書き込み（その１行目）
    '
    '   引数：      単線情報、その他情報
    '   返数：      なし
    '
    '   機能：      SS2の現在行に単線１行目を書き込む。
    '--------------------------------------------------------------------------------------------------------------------
    Private Sub WriteSS2Line1(ByRef Tansi As TansiInfo)
        ' l_nSS2LastRow is advanced first, so it names the row just written. Columns 1 and 3 are
        ' left untouched, and column 7 is always set to 2 here.
        Dim i As Integer

        Dim szName As String

        'SS2枚数別スプレッド更新
        l_nSS2LastRow = l_nSS2LastRow + 1
        ' 盤
        SetMatrixValue(DataGridView2, l_nSS2LastRow, 0, Tansi.Ban)
        '' 番線
        SetMatrixValue(DataGridView2, l_nSS2LastRow, 2, Tansi.Senban)
        ' ３線
        SetMatrixValue(DataGridView2, l_nSS2LastRow, 4, Tansi.Sensyu)
        ' 線形
        SetMatrixValue(DataGridView2, l_nSS2LastRow, 5, Tansi.senkei)
        ' 色
        SetMatrixValue(DataGridView2, l_nSS2LastRow, 6, Tansi.Color)
        ' 列数
        SetMatrixValue(DataGridView2, l_nSS2LastRow, 7, 2)

        ' The row Tag holds copies of Ban, Tansi and Kigu with an empty Path.
        DataGridView2.Rows(l_nSS2LastRow).Tag = GetInfoTagRow(Tansi)

        'その他項目
        i = 7

        szName = Trim(Tansi.Sonota)

        ' The Sonota text is split on tabs into column 8, column 9 and so on. "x<tab>y" fills
        ' column 8 with x and column 9 with y. Trim strips only spaces, so leading tabs still
        ' produce empty columns.
        Do While Len(szName) > 0
            Dim pos As Short
            Dim szData As String
            pos = InStr(1, szName, vbTab)
            If pos = 0 Then
                szData = szName
                szName = ""
            Else
                szData = VB.Left(szName, pos - 1)
                szName = Mid(szName, pos + 1)
            End If
            i = (i + 1)
            SetMatrixValue(DataGridView2, l_nSS2LastRow, i, szData)
        Loop
    End Sub

    'Tagデータ部作成
    Private Function GetInfoTagRow(ByVal tansi As TansiInfo) As TagRowSS2Info
        ' Only Ban, Tanshi, Kigu and Path are assigned. Any other fields of the returned structure
        ' keep their default values.
        Dim TagIns As TagRowSS2Info
        TagIns.Ban = tansi.Ban
        TagIns.Tanshi = tansi.Tansi
        TagIns.Kigu = tansi.Kigu
        TagIns.Path = String.Empty
        Return TagIns
    End Function


    '--------------------------------------------------------------------------------------------------------------------
    '   装置枚数別スプレッドへ書き込み（決定後１行目）
    '
    '   引数：      単線情報、線形情報（１つ他）、曖昧フラグ
    '   返数：      なし
    '
    '   機能：      SS2の現在の行を確定し、その行の線形欄に１つめの線形を書き込む。
    '--------------------------------------------------------------------------------------------------------------------
    Private Sub WriteSS2Line1b(ByRef Tansi As TansiInfo, ByRef senkei As SenkeiInfo, ByRef ambiguous As Short)
        ' Column 5 takes the senkei from the SenkeiInfo rather than from Tansi, and column 7 is
        ' LCnt*2. For example, LCnt 3 writes 6.
        Dim k As Integer
        Dim i As Integer
        Dim szName As String
        'SS2枚数別スプレッド更新
        l_nSS2LastRow = l_nSS2LastRow + 1
        k = l_nSS2LastRow
        ' 盤
        SetMatrixValue(DataGridView2, l_nSS2LastRow, 0, Tansi.Ban)
        '' 番線
        SetMatrixValue(DataGridView2, l_nSS2LastRow, 2, Tansi.Senban)
        ''' ３線
        SetMatrixValue(DataGridView2, l_nSS2LastRow, 4, Tansi.Sensyu)
        ' 線形
        SetMatrixValue(DataGridView2, l_nSS2LastRow, 5, senkei.senkei)
        ' 色
        SetMatrixValue(DataGridView2, l_nSS2LastRow, 6, Tansi.Color)
        ' 列数
        SetMatrixValue(DataGridView2, l_nSS2LastRow, 7, senkei.LCnt * 2)

        ' Kigu and Tansi are rewritten in place before the Tag copies them, so both the Tag and
        ' the caller's ByRef record hold the reordered strings.
        SortKiguTanshi(Tansi.Kigu, Tansi.Tansi)   ' まだソートされてない可能性あるので

        DataGridView2.Rows(l_nSS2LastRow).Tag = GetInfoTagRow(Tansi)

        'その他項目
        If ambiguous Then
            SetBackColor(DataGridView2, k, 7, l_nSS2LastRow, 7, RGB(255, 255, 0))   '黄色
        End If
        i = 7

        szName = Trim(Tansi.Sonota)

        Do While Len(szName) > 0
            Dim pos As Short
            Dim szData As String
            pos = InStr(1, szName, vbTab)
            If pos = 0 Then
                szData = szName
                szName = ""
            Else
                szData = VB.Left(szName, pos - 1)
                szName = Mid(szName, pos + 1)
            End If
            i = (i + 1)
            SetMatrixValue(DataGridView2, l_nSS2LastRow, i, szData)
        Loop
    End Sub


    '--------------------------------------------------------------------------------------------------------------------
    '   関連項目のソート処理（機器／単相の整理処理）その２
    '
    '   引数：      キーとなる文字列（機器）、関連する文字列（単相）
    '   戻り値：    有り／なし
    '
    '   機能：      機器と単相を３文字ブロックに分け、機器はブロックの内容で降順にソートし、
    '               単相はブロック内を昇順にソートしなおす。
    '               ソート対象は「;」で区切られており、先頭が１番左。
    '               単相が１つしかない場合は何もしないでFalseを返す。
    '                               ( for VB.6 )
    '--------------------------------------------------------------------------------------------------------------------
    Public Function SortKiguTanshi(ByRef szKigu As String, ByRef szTanshi As String) As Boolean
        Dim Kigu() As String        ' 機器を分解
        Dim Tanshi() As String      '単相を分解
        Dim Ret() As String         '戻り値として使う
        Dim Work() As String        'ブロック内の単相
        Dim pos As Integer
        Dim n As Integer
        Dim k As Integer
        Dim szWork As String
        Dim i As Integer
        Dim j As Integer
        Dim f As Boolean

        ' ";"で区切られているが、それ以外でも区切りのある可能性がある？
        ReDim Ret(1)
        ' When strPartLot reports 1 or fewer parts, the function returns False and leaves both
        ' strings unchanged.
        SortKiguTanshi = False   ' Default戻り値

        n = strPartLot(szKigu, ";")
        If n <= 1 Then Exit Function

        ' Both strings are split into n pieces, where n comes from szKigu alone. Appending SEP
        ' terminates the last piece. If szTanshi has fewer pieces, the remaining entries stay
        ' Nothing.
        ReDim Kigu(n - 1)
        ReDim Tanshi(n - 1)
        '分解（機器）
        szWork = Trim(szKigu) & SEP
        For j = 0 To n - 1
            pos = InStr(szWork, SEP)
            If pos > 0 Then
                Kigu(j) = VB.Left(szWork, pos - 1)
                szWork = Mid(szWork, pos + 1)
            End If
        Next

        '分解　（単相）
        szWork = Trim(szTanshi) & SEP
        For j = 0 To n - 1
            pos = InStr(szWork, SEP)
            If pos > 0 Then
                Tanshi(j) = VB.Left(szWork, pos - 1)
                szWork = Mid(szWork, pos + 1)
            End If
        Next

        '   機器名ソート
        Call downShelSort2(Kigu, Tanshi, n)
        Ret(0) = ""
        For j = 0 To n - 1
            Ret(0) = Ret(0) & Kigu(j) & SEP
        Next

        '' チェック
        j = 0
        For i = 1 To n
            If i = n Then
                f = True
            Else
                f = IIf(Kigu(j) = Kigu(i), False, True)
            End If

            If f Then
                pos = i - j
                If pos > 1 Then

                    ReDim Work(pos - 1)
                    For k = 0 To pos - 1
                        Work(k) = Tanshi(j + k)
                    Next
                    ' 単相ソート
                    Call downShelSort1(Work, pos, 0)
                    For k = 0 To pos - 1
                        Tanshi(j + k) = Work(k)
                    Next
                End If
                j = i
            End If
        Next

        '' セット
        Ret(1) = ""
        For j = 0 To n - 1
            Ret(1) = Ret(1) & Tanshi(j) & SEP
        Next

        '' 終端の余分をカット
        For i = 0 To 1
            Ret(i) = VB.Left(Ret(i), Len(Ret(i)) - 1)
        Next

        szKigu = Ret(0)
        szTanshi = Ret(1)

        SortKiguTanshi = True
    End Function

    '================================================================
    '   関数名  :   MakeSenkeiData2
    '
    '   機能    :   単線情報から線形情報を作成
    '
    '   返り値  :   成功     0
    '               単線数不一致   1
    '
    '   備考    :                                   ( for VB.6 )
    '================================================================
    Private Function MakeSenkeiData2(ByRef Tansi() As TansiInfo, ByRef nTSCnt As Short, ByRef senkei() As SenkeiInfo, ByRef nSKCnt As Short) As Short
        ' Tansi and senkei are both indexed from 1. nTSCnt must be at least 1, because Tansi(1) is
        ' read unconditionally.
        Dim tmax As Short                ' 最終単線位置

        Dim senmax As Short              ' 最終線形位置
        Dim i As Short
        Dim sw As String
        Dim k As Short
        Dim Lcnt As Short                ' 異なり行のカウント用
        Dim s As Short
        Dim Sn As Short
        '       対象となるレコード数
        Dim sst As Short
        Dim max As Short
        Dim Sdata() As Object
        Dim SCnt() As Object


        Dim SonotaFlg As Boolean = False

        k = 1
        senmax = 1

        ReDim senkei(senmax)

        ' Each pass of the loop closes one run of consecutive equal senkei values, with SKCnt as
        ' its length. The loop exits once k passes nTSCnt.
        Do Until 0 = 1

            senkei(senmax).senkei = Tansi(k).senkei

            senkei(senmax).SKCnt = 1

            k = k + 1

            Do While Not k > nTSCnt
                If senkei(senmax).senkei <> Tansi(k).senkei Then
                    Exit Do
                End If

                senkei(senmax).SKCnt = senkei(senmax).SKCnt + 1
                k = k + 1
            Loop

            If senkei(senmax).SKCnt = 1 Then
                ' この線形は単線１本
                senkei(senmax).LCnt = 1

            Else


                senkei(senmax).LCnt = CShort(senkei(senmax).SKCnt - 1)

                '
                ' 関連するデータの内単線が異なっているものをカウントする
                '     文字列分のレコードが必要
                Sn = 0
                ' The run just closed occupies Tansi(k-sst) through Tansi(k-1), and it is walked
                ' backwards through k-j.
                sst = senkei(senmax).SKCnt
                ReDim Sdata(sst)
                ReDim SCnt(sst)
                For j As Short = 1 To sst

                    Sdata(j) = ""
                    SCnt(j) = 0
                Next j

                ' Distinct NetKey values in the run are tallied in Sdata and SCnt. Any empty
                ' NetKey sets SonotaFlg for the whole call.
                For j As Short = 1 To sst
                    sw = Tansi(CShort(k - j)).NetKey
                    If Len(sw) = 0 Then SonotaFlg = True    'その他の線形関連項目がある
                    max = -1
                    For i = 1 To Sn
                        If Sdata(i) = sw Then
                            max = i
                            Exit For
                        End If
                    Next i

                    If max = -1 Then
                        Sn = Sn + 1
                        Sdata(Sn) = sw
                        SCnt(Sn) = SCnt(Sn) + 1
                    Else
                        SCnt(max) = SCnt(max) + 1
                    End If
                Next j

                '
                ' 異なりをカウントする
                '
                senkei(senmax).LCnt = 0
                ' LCnt is the sum over the distinct keys of count-1, with a minimum of 1 per key.
                ' NetKeys A,A,A,B give 2 for A plus 1 for B, so LCnt is 3.
                For j As Short = 1 To Sn
                    If SCnt(j) <= 1 Then
                        senkei(senmax).LCnt = CShort(senkei(senmax).LCnt + 1)
                    Else
                        senkei(senmax).LCnt = CShort(senkei(senmax).LCnt + SCnt(j) - 1)
                    End If
                Next j

            End If

            If k > nTSCnt Then
                Exit Do
            End If

            senmax = senmax + 1
            ReDim Preserve senkei(senmax)

        Loop

        ' nSKCnt ends as the number of senkei runs found.
        nSKCnt = senmax

        ' The totals are reconciled only when some NetKey was empty; otherwise the result is
        ' always 0. tmax is nTSCnt-1. For example, with nTSCnt=5 and an LCnt sum of 3, the last
        ' senkei gains 1 and the function returns 1. A sum above tmax also returns 1, but nothing
        ' is adjusted.
        If SonotaFlg Then

            ' 各線形のデータを全て足した量と単線総量が合わないと不足が発生
            ' 機器で査定する
            tmax = CShort(nTSCnt - 1)
            Lcnt = 0

            For s = 1 To nSKCnt
                Lcnt = CShort(Lcnt + senkei(s).LCnt)
            Next s

            If tmax <> Lcnt Then
                Dim nRest As Short
                If tmax > Lcnt Then
                    nRest = CShort(tmax - Lcnt)
                    senkei(nSKCnt).LCnt = CShort(senkei(nSKCnt).LCnt + nRest)
                End If
                MakeSenkeiData2 = 1
            Else
                MakeSenkeiData2 = 0
            End If
        Else
            MakeSenkeiData2 = 0
        End If
    End Function

End Class
