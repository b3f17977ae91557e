' Form helpers that read, write, colour, lock and type-tag rectangular blocks of DataGridView
' cells, plus a multi-file picker and a tab-separated line parser that feed grid rows. Every range
' helper takes inclusive row and column bounds and calls Item with the column first. ParseLine
' fills a TansiInfo record from one line, and AddDataToSpread writes that record into
' DataGridView1 at row l_nSS1LastRow while widening l_nSonotaCols. LoadSS1Data opens the chosen
' file as file number 1 and passes it to LoadSS1DataMain.
Imports VB = Microsoft.VisualBasic
Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

    '材料表SPREAD列非表示関数
    Private Sub SetHiddenCol(ByRef gridView As DataGridView, ByVal nCol As Integer)
        '選択列非表示処理
        gridView.Columns(nCol).Visible = False
    End Sub
    'タンジSheetの機器番号文字列取得関数
    Private Function GetTM(ByVal gridView As DataGridView, ByVal nRow As Integer, ByVal nCol As Integer) As String
        ' Item takes (column, row), so the arguments are swapped from the parameter order; the
        ' value is returned with surrounding spaces removed.
        Return Trim(gridView.Item(nCol, nRow).Value)
    End Function

    'Gridの値取得関数
    Private Sub GetMatrixValue(ByVal gridView As DataGridView, ByVal nRow As Integer, ByVal nCol As Integer, ByRef value As String)
        Dim sz As Object

        sz = gridView.Item(nCol, nRow).Value
        ' A blank or spaces-only cell yields ""; any other value is returned untrimmed, so " A "
        ' keeps its spaces.
        If Trim(sz) = "" Then

            value = ""
        Else
            value = sz
        End If
    End Sub
    'Gridへの値セット関数
    Private Sub SetMatrixValue(ByRef gridView As DataGridView, ByRef nRow As Integer, ByRef nCol As Integer, ByRef value As Object)
        gridView.Rows(nRow).Cells(nCol).Value = value
    End Sub

    'SPREAD BACKCOLER設定
    Private Sub SetBackColor(ByRef gridView As DataGridView, ByRef nRow1 As Integer, ByRef nCol1 As Integer, ByRef nRow2 As Integer, ByRef nCol2 As Integer, ByRef nColor As Integer)
        Dim i, j As Integer
        ' Both bounds are inclusive; if nRow2 is below nRow1 or nCol2 below nCol1, no cell
        ' changes.
        For i = nRow1 To nRow2
            For j = nCol1 To nCol2
                ' nColor is an OLE colour value, so &HFF gives red after ColorTranslator.FromOle.
                gridView.Item(j, i).Style.BackColor = ColorTranslator.FromOle(nColor)
            Next j
        Next i
    End Sub

    'SETTEXT
    Private Sub SetText(ByRef gridView As DataGridView, ByRef nRow As Integer, ByRef nCol As Integer, ByRef szText As String)
        gridView.Rows(nRow).Cells(nCol).Value = szText
    End Sub

    Private Sub ClearText(ByRef gridView As DataGridView, ByVal nRow1 As Integer, ByVal nCol1 As Integer, ByVal nRow2 As Integer, ByVal nCol2 As Integer)
        Dim nRow, nCol As Integer

        For nRow = nRow1 To nRow2
            For nCol = nCol1 To nCol2
                ' Cells are cleared to an empty string, not to Nothing.
                gridView.Item(nCol, nRow).Value = ""
            Next nCol
        Next nRow
    End Sub

    Private Sub LockCell(ByRef gridView As DataGridView, ByVal nRow1 As Integer, ByVal nCol1 As Integer, ByVal nRow2 As Integer, ByVal nCol2 As Integer)
        Dim nRow, nCol As Integer
        For nRow = nRow1 To nRow2
            For nCol = nCol1 To nCol2
                gridView.Item(nCol, nRow).ReadOnly = True
            Next nCol
        Next nRow
    End Sub

    Private Sub UnlockCell(ByRef gridView As DataGridView, ByVal nRow1 As Integer, ByVal nCol1 As Integer, ByVal nRow2 As Integer, ByVal nCol2 As Integer)
        Dim nRow, nCol As Integer

        For nRow = nRow1 To nRow2
            For nCol = nCol1 To nCol2
                gridView.Item(nCol, nRow).ReadOnly = False
            Next nCol
        Next nRow
    End Sub

    Private Sub SetDataTypeLong(ByRef gridView As DataGridView, ByVal nRow1 As Integer, ByVal nCol1 As Integer, ByVal nRow2 As Integer, ByVal nCol2 As Integer, ByRef nMin As Integer, ByRef nMax As Integer)
        Dim nRow, nCol As Integer

        For nRow = nRow1 To nRow2
            For nCol = nCol1 To nCol2
                ' Only the cell value type is set here.
                gridView.Item(nCol, nRow).ValueType = GetType(Integer)
            Next nCol
        Next nRow
    End Sub

    Private Sub SetDataTypeDouble(ByRef gridView As DataGridView, ByVal nRow1 As Integer, ByVal nCol1 As Integer, ByVal nRow2 As Integer, ByVal nCol2 As Integer, ByRef dMin As Double, ByRef dMax As Double)
        Dim nRow, nCol As Integer

        For nRow = nRow1 To nRow2
            For nCol = nCol1 To nCol2
                gridView.Item(nCol, nRow).ValueType = GetType(Double)
            Next nCol
        Next nRow
    End Sub

    ''' <summary>
    ''' Fills szFileNameArray from index 1 with full paths and sets nCount; the array needs room for
    ''' index 100.
    ''' </summary>
    Private Sub ChooseFiles(ByRef nCount As Short, ByRef szFileNameArray() As String)
        Dim szBuffer As String
        Dim szPath As String
        Dim nStartPos As Short
        Dim nEndPos As Short

        CommonDialog1Open.Multiselect = True
        CommonDialog1Open.CheckFileExists = True
        CommonDialog1Open.ShowReadOnly = False
        CommonDialog1Open.FileName = ""
        CommonDialog1Open.Filter = "全てのファイル(*.*)|*.*;*.*"
        CommonDialog1Open.ShowDialog()
        szBuffer = CommonDialog1Open.FileName
        ' FileName holds only the first of several chosen files, so they are joined here into the
        ' folder-and-names form below.
        If CommonDialog1Open.FileNames.Length > 1 Then szBuffer = System.IO.Path.GetDirectoryName(szBuffer) & vbNullChar & String.Join(vbNullChar, CommonDialog1Open.FileNames.Select(AddressOf System.IO.Path.GetFileName))
        ' A cancelled dialog leaves FileName empty, so the count is 0 and the array is left
        ' untouched.
        If szBuffer = "" Then
            nCount = 0
            Exit Sub
        End If
        ' With no NUL there is one file, and the buffer already holds its full path.
        nEndPos = InStr(szBuffer, Chr(0))
        If nEndPos = 0 Then
            szFileNameArray(1) = Mid(szBuffer, 1)
            nCount = 1
        Else
            szPath = Mid(szBuffer, 1, nEndPos - 1) & "\"
            nCount = 1
            nStartPos = nEndPos + 1
            Do
                nEndPos = InStr(nStartPos, szBuffer, Chr(0))
                If nEndPos = 0 Then
                    Exit Do
                End If
                szFileNameArray(nCount) = szPath & Mid(szBuffer, nStartPos, nEndPos - nStartPos)
                nStartPos = nEndPos + 1
                nCount = nCount + 1
                ' With 101 or more names, storing the 100th makes nCount 101, so the message shows
                ' and nothing is returned as selected.
                If nCount > 100 Then
                    MsgBox("100個より多く選択できません。")
                    nCount = 0
                    Exit Sub
                End If
            Loop

            szFileNameArray(nCount) = szPath & Mid(szBuffer, nStartPos)
        End If
    End Sub

    ''' <summary>
    ''' Returns 0 when at least seven fields were read, -1 when none were read, and -2 when one to
    ''' six were read.
    ''' </summary>
    Private Function ParseLine(ByRef Tansi As TansiInfo, ByRef szLine As String) As Short
        Dim nRet As Short
        Dim n1, n2, nPos1, nPos2, nPos3 As Short
        Dim sz1, sz2 As String
        nRet = 0
        nPos1 = 1
        n1 = 1
        Do
            ' A tab is appended so that the last field is terminated like the others.
            n2 = InStr(nPos1, szLine & Chr(&H9), Chr(&H9))
            If n2 = 0 Then Exit Do
            sz2 = Mid(szLine & Chr(&H9), nPos1, n2 - nPos1)
            nPos2 = InStr(1, sz2, Chr(&H22))
            If nPos2 > 0 Then nPos3 = InStr(nPos2 + 1, sz2, Chr(&H22))

            ' Only the text between the first two double quotes of a field is used; a field
            ' without both quotes ends parsing, so an empty line returns -1.
            If nPos2 = 0 Or nPos3 = 0 Then
                Exit Do
            End If
            sz1 = Mid(sz2, nPos2 + 1, nPos3 - nPos2 - 1)
            ' Fields 1 to 9 map to fixed members; field 8 also resets Page to 0, and fields 10
            ' onward are appended to Sonota with a tab before each.
            Select Case n1
                Case 1
                    Tansi.Ban = sz1
                Case 2
                    Tansi.Senban = sz1
                Case 3
                    Tansi.Sensyu = sz1
                Case 4
                    Tansi.senkei = MakeSenkeiString(sz1)
                Case 5
                    Tansi.Color = sz1
                Case 6
                    Tansi.Kigu = sz1
                Case 7
                    Tansi.Tansi = sz1
                Case 8
                    Tansi.Page = 0
                    Tansi.Sonota = Trim(sz1)
                Case 9
                    Tansi.NetKey = Trim(sz1)
                Case Else
                    Tansi.Sonota = Tansi.Sonota & Chr(&H9) & Trim(sz1)
            End Select
            nPos1 = n2 + 1
            n1 = n1 + 1
        Loop While n1 <= 50
        ' n1 is one more than the number of fields read, so five quoted fields leave n1 at 6 and
        ' give -2.
        If n1 < 8 Then
            If n1 = 1 Then
                nRet = -1
            Else
                nRet = -2
            End If
        End If
        ParseLine = nRet
    End Function

    ''' <summary>
    ''' Row l_nSS1LastRow must already exist in DataGridView1; columns 0 to 8 are fixed, and the
    ''' Sonota pieces go to column 9 onward.
    ''' </summary>
    Private Sub AddDataToSpread(ByRef Tansi As TansiInfo)
        Dim j As Integer
        Dim i As Short
        Dim szBuffer, sz1 As String

        SetMatrixValue(DataGridView1, l_nSS1LastRow, 0, Tansi.Ban)
        SetMatrixValue(DataGridView1, l_nSS1LastRow, 1, Tansi.Senban)
        SetMatrixValue(DataGridView1, l_nSS1LastRow, 2, Tansi.Sensyu)
        SetMatrixValue(DataGridView1, l_nSS1LastRow, 3, Tansi.senkei)
        SetMatrixValue(DataGridView1, l_nSS1LastRow, 4, Tansi.Color)
        SetMatrixValue(DataGridView1, l_nSS1LastRow, 5, Tansi.Kigu)
        SetMatrixValue(DataGridView1, l_nSS1LastRow, 6, Tansi.Tansi)
        SetMatrixValue(DataGridView1, l_nSS1LastRow, 7, Tansi.Page)

        SetMatrixValue(DataGridView1, l_nSS1LastRow, 8, Tansi.NetKey)
        j = 8
        ' Trim removes spaces but not tabs. If field 8 is empty and field 10 is "z", Sonota is tab
        ' and "z", so column 9 gets "" and column 10 gets "z", which keeps the positions.
        szBuffer = Trim(Tansi.Sonota)
        i = strPartLot(szBuffer, Chr(&H9))
        ' l_nSonotaCols keeps the largest strPartLot result seen across rows.
        If l_nSonotaCols < i Then l_nSonotaCols = i
        Do While Len(szBuffer) > 0
            i = InStr(1, szBuffer, Chr(&H9))
            If i = 0 Then
                sz1 = szBuffer
                szBuffer = ""
            Else
                sz1 = VB.Left(szBuffer, i - 1)
                szBuffer = Mid(szBuffer, i + 1)
            End If
            j = j + 1
            SetMatrixValue(DataGridView1, l_nSS1LastRow, j, sz1)
        Loop
    End Sub

    Private Sub LoadSS1Data(ByRef szFile As String)
        Try
            ' LoadSS1DataMain is called while file number 1 is open, and the file is closed
            ' afterwards on both the normal and the error path.
            FileOpen(1, szFile, OpenMode.Input)
            If LoadSS1DataMain(szFile) = True Then
                ' Even when LoadSS1DataMain returns True, a row index still at -1 is reported as a
                ' read failure.
                If l_nSS1LastRow = -1 Then
                    MsgBox("ファイルの読み込みに失敗しました。")
                End If
            End If
        Catch ex As Exception
            MsgBox("ファイルの読み込みに失敗しました。")
        End Try
        FileClose(1)

    End Sub

End Class
