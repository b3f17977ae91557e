' Writes the rows of two grids to per-folder text files, and checks or rescales grid data before
' output. SaveTubeData and SaveKiguData check folder names, build folders and path lists, and sort
' the grid. They then call one writer, whose result of 0 (done) or 1 (stopped) sets
' l_bOutTubeFiles or l_bOutKiguFiles. Every writer walks the rows in order through file number 1,
' opens a new file when the row path changes, and splits into numbered files after g_nFileMaxLines
' lines. CheckData screens a grid before output, and the multiply routines scale the column 2
' counts by l_sSS3Num and clamp them between 1 and NUM_KIGU_MAX.
Option Strict Off
Option Explicit On

Imports System.Linq
Imports System.Windows.Forms

Partial Friend Class Form1
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes one line per DataGridView2 row, from columns 2 and 7, into the file named by that
    ''' row's tag path. Rows for one path must be next to each other, because a path seen again
    ''' later is reopened in Output mode, which empties it. SaveTubeData calls a sort routine before
    ''' this.
    ''' </summary>
    Private Function WriteTubeData1() As Short
        Dim l_szPath As String = String.Empty
        Dim l_szLastPath As String = String.Empty
        Dim l_szFPath As String = String.Empty
        Dim l_bOK As Boolean
        Dim l_nLen As Integer
        Dim l_nFileCount As Integer
        Dim l_nFileSize As Integer
        Dim l_nFileNo As Integer

        Dim l_szBuf As String

        ' Any runtime error, including one from FileOpen or PrintLine, jumps to L1. L1 shows a
        ' message and leaves through L0, so the open file is closed and 1 is returned.
        On Error GoTo L1

        Dim strbuf As String = ""

        WriteTubeData1 = 0


        ' l_bOK records whether file 1 is open, l_nFileCount counts lines in the current file, and
        ' l_nFileNo is the split suffix, which is 0 for the first file of a path.
        l_bOK = False : l_nFileCount = 0 : l_nFileNo = 0

        For i = 0 To DataGridView2.RowCount - 1

            Dim l_nWriting As Integer = 0
            Dim TagInfo As TagRowSS2Info = CType(DataGridView2.Rows(i).Tag, TagRowSS2Info)
            l_szPath = TagInfo.Path

            If l_szLastPath <> l_szPath Then
                ' folder changed, close file if it exists
                ' and start writing next output
                l_nWriting = 1
                l_nFileNo = 0
            Else
                ' same name, is file max limit on
                ' if so, have reached limit on that file
                If 0 < g_nFileMaxLines And l_nFileCount >= g_nFileMaxLines Then
                    ' The limit was reached on an unchanged path, so output moves to the next
                    ' numbered file. When g_nFileMaxLines is 0 or below, a path is never split.
                    l_nWriting = 1
                    l_nFileNo += 1
                End If
            End If

            ' close last file and open next if appropriate
            If l_nWriting > 0 Then
                If l_bOK Then
                    FileSystem.FileClose(1)
                    l_bOK = False
                End If

                ' The line count restarts for every newly opened file, whether it is a new path or
                ' a split.
                l_nFileCount = 0

                If l_nFileNo > 0 Then
                    l_nLen = Len(l_szPath)
                    ' The cut uses the length of the unsuffixed l_szPath, and the last four
                    ' characters are kept as the extension. For 'a\out.txt' (9 characters) the
                    ' second file is 'a\out-1.txt'. For the third, Left('a\out-1.txt', 5) gives
                    ' 'a\out' again, so the result is 'a\out-2.txt' and suffixes do not pile up.
                    l_szFPath = Strings.Left(l_szFPath, l_nLen - 4) & "-" & Trim(l_nFileNo) & Strings.Right(l_szFPath, 4)
                Else
                    ' Only a new path updates l_szLastPath, so split files keep comparing against
                    ' the base path.
                    l_szLastPath = l_szPath
                    l_szFPath = l_szPath
                End If

                l_bOK = False
                If (WriteTubeData1 < 0) Then GoTo L0

                ' Output mode creates the file, or empties it if it exists. File number 1 is also
                ' used by the other two writers.
                FileSystem.FileOpen(1, l_szFPath, OpenMode.Output)
                l_bOK = True
            End If

            Dim bSkip As Boolean = False

            If (WriteTubeData1 < 0) Then GoTo L0

            ' Formats 0 and 2 join the two fields with TB. Any other format puts each field in
            ' double quotes, separated by a comma.
            If (g_nFileFormat = 0 Or g_nFileFormat = 2) Then
                l_szBuf = GetTM(DataGridView2, i, 2) & TB & GetTM(DataGridView2, i, 7)
                FileSystem.PrintLine(1, l_szBuf)
            Else
                l_szBuf = Chr(34) & GetTM(DataGridView2, i, 2) & Chr(34) & "," & Chr(34) & GetTM(DataGridView2, i, 7) & Chr(34)
                FileSystem.PrintLine(1, l_szBuf)
            End If

            ' This count is checked at the next row to decide on a split.
            l_nFileCount += 1
        Next i

        ' Closes the last file after the final row; an empty grid opens no file at all.
        If l_bOK Then
            FileSystem.FileClose(1)
            l_bOK = False
        End If


        WriteTubeData1 = 0

        MsgBox("ファイル出力終了")

        Exit Function

' Common exit for a stopped run: it closes any open file and returns 1.
L0:
        If l_bOK Then
            FileSystem.FileClose(1)
            l_bOK = False
        End If

        WriteTubeData1 = 1

        Exit Function

L1:
        ' Error 61 is disk full. Any error stops output and the function returns 1.
        If (Err.Number = 61) Then
            MsgBox("ディスク容量が足りません。ファイル出力を中断します" + vbCrLf + "OKを押してください")
            Err.Clear()
            GoTo L0
        End If
        ' Errors other than 61 get a general failure message and take the same exit.
        MsgBox("ファイルの出力に失敗しました")
        Err.Clear()
        GoTo L0

    End Function

    ''' <summary>
    ''' Writes DataGridView2 rows for the g_nDan modes other than 0. Each row's Kigu and Tanshi
    ''' lists, counted by strPartLot with ';', become one line per run of equal consecutive pairs,
    ''' with the run length as the last field. When the line limit falls inside a row, the row is
    ''' resumed in the next numbered file from where it stopped.
    ''' </summary>
    Private Function WriteTubeData23() As Short
        Dim l_szPath As String = String.Empty
        Dim l_szLastPath As String = String.Empty
        Dim l_szFPath As String = String.Empty
        Dim l_bOK As Boolean
        Dim l_nLen As Integer
        Dim l_nFileCount As Integer
        Dim l_nFileNo As Integer

        Dim l_szBuf As String

        Dim l_lDanCou, l_lTanshiCou As Integer
        Dim l_lDan, l_lWriteCount As Integer

        Dim l_szKigu, l_szTanshi, l_szSeikei As String
        Dim l_szKiguLine, l_szLastLine, l_szDanLine As String
        Dim l_szSenkei As String = String.Empty
        Dim l_szSenkei1 As String = String.Empty
        Dim l_szSenkei2 As String = String.Empty
        Dim l_szBuf2 As String = String.Empty

        On Error GoTo L1

        Dim strbuf As String = ""

        WriteTubeData23 = 0

        ' Set when the line limit interrupted a row. The next pass repeats that row without
        ' rereading its tag, so l_szKigu, l_szTanshi and l_lDanCou keep their leftover values.
        Dim bSkipMode As Boolean = False
        l_bOK = False : l_nFileCount = 0 : l_nFileNo = 0

        For i = 0 To DataGridView2.RowCount - 1
            Dim l_nWriting As Integer = 0
            If bSkipMode Then
                ' A resumed row always opens a new file, and l_nFileNo was already raised at the
                ' break.
                l_nWriting = 1
            Else
                l_nWriting = 0

                Dim TagInfo As TagRowSS2Info = CType(DataGridView2.Rows(i).Tag, TagRowSS2Info)
                l_szKigu = TagInfo.Kigu
                l_lDanCou = strPartLot(l_szKigu, ";")
                l_szTanshi = TagInfo.Tanshi
                l_lTanshiCou = strPartLot(l_szTanshi, ";")
                ' The longer of the two lists sets how many entries are walked for this row.
                If l_lDanCou < l_lTanshiCou Then l_lDanCou = l_lTanshiCou

                l_lDan = l_lDanCou

                l_szPath = TagInfo.Path

                If l_szLastPath <> l_szPath Then
                    ' folder changed, close file if it exists
                    ' and start writing next output
                    l_nWriting = 1
                    l_nFileNo = 0
                Else
                    ' same name, is file max limit on
                    ' if so, have reached limit on that file
                    If 0 < g_nFileMaxLines And l_nFileCount >= g_nFileMaxLines Then
                        ' l_nFileNo is not raised here; the break inside the entry loop below
                        ' raises it before the next row arrives.
                        l_nWriting = 1
                    End If
                End If
            End If

            ' close last file and open next if appropriate
            If l_nWriting > 0 Then
                If l_bOK Then
                    FileSystem.FileClose(1)
                    l_bOK = False
                End If

                l_nFileCount = 0

                If l_nFileNo > 0 Then
                    l_nLen = Len(l_szPath)
                    l_szFPath = Strings.Left(l_szFPath, l_nLen - 4) & "-" & Trim(l_nFileNo) & Strings.Right(l_szFPath, 4)
                Else
                    l_szLastPath = l_szPath
                    l_szFPath = l_szPath
                End If

                l_bOK = False
                If (WriteTubeData23 < 0) Then GoTo L0

                FileSystem.FileOpen(1, l_szFPath, OpenMode.Output)
                l_bOK = True
            End If

            ' Cleared after any file switch, so a resumed row is repeated only once unless it
            ' breaks again.
            bSkipMode = False

            If (WriteTubeData23 < 0) Then GoTo L0

            ' Prefix for every line written for this row: columns 1, 2 and 3 joined with no
            ' separator.
            l_szDanLine = GetTM(DataGridView2, i, 1) & GetTM(DataGridView2, i, 2) & GetTM(DataGridView2, i, 3)

            ' l_lWriteCount is the length of the current run, and l_szLastLine holds the pair
            ' being counted; an empty l_szLastLine means no run is open.
            l_lWriteCount = 1
            l_szLastLine = ""
            For l_lDanPoint As Integer = 0 To l_lDanCou - 1
                l_szSeikei = ""
                Dim vbSep As String = l_szKigu
                Dim iPos As Integer = 0
                Dim bLead As Boolean = False
                ' The pair for the current entry: strPart's index 0 result from each list, joined
                ' by SEP.
                l_szKiguLine = strPart(vbSep, iPos, bLead) + SEP

                vbSep = l_szTanshi
                iPos = 0
                bLead = False
                l_szKiguLine += strPart(vbSep, iPos, bLead)

                ' 切り分け
                ' LEFT
                vbSep = l_szKigu
                ' Index 1 with the lead flag set replaces each list with what strPart returns. An
                ' empty result is later read as that list being used up.
                iPos = 1
                bLead = True
                l_szKigu = strPart(vbSep, iPos, bLead)

                vbSep = l_szTanshi
                iPos = 1
                bLead = True
                l_szTanshi = strPart(vbSep, iPos, bLead)

                If l_szLastLine = "" Then
                    l_szLastLine = l_szKiguLine
                    l_lWriteCount = 1
                End If

                ' The next entry's pair is built for comparison. On the last entry a fixed
                ' sentinel string is used instead, so it never equals l_szLastLine and the final
                ' run is always written.
                If (l_lDanPoint + 1) < l_lDanCou Then
                    vbSep = l_szKigu
                    iPos = 0
                    bLead = False
                    l_szSeikei += strPart(vbSep, iPos, bLead) + SEP

                    vbSep = l_szTanshi
                    iPos = 0
                    bLead = False
                    l_szSeikei += strPart(vbSep, iPos, bLead)
                Else
                    l_szSeikei += "有り得ない文字列"
                End If


                ' Example with pairs A, A, B. Entry 0 holds A and sees A next, so the count
                ' becomes 2. Entry 1 sees B, writes A with 2 and clears the run. Entry 2 starts B,
                ' meets the sentinel and writes B with 1.
                If l_szLastLine <> l_szSeikei Then
                    ' BREAK
                    l_szBuf2 = l_szDanLine & Strings.Left(g_szSep(g_nDan - 1), 1)
                    l_szBuf2 &= strPart(l_szLastLine, 0, False)
                    l_szBuf2 &= Strings.Right(g_szSep(g_nDan - 1), 1)
                    l_szBuf2 &= strPart(l_szLastLine, 1, False)
                    l_szBuf = l_szBuf2

                    If g_nFileFormat = 0 Or g_nFileFormat = 2 Then
                        ' Same two layouts as WriteTubeData1, with the run count as the second
                        ' field.
                        FileSystem.PrintLine(1, l_szBuf & TB & Trim(l_lWriteCount * 1))
                    Else
                        FileSystem.PrintLine(1, Chr(34) & l_szBuf & Chr(34) & "," & Chr(34) & Trim(l_lWriteCount * 1) & Chr(34))
                    End If

                    l_nFileCount += 1

                    l_szLastLine = ""

                    If 0 < g_nFileMaxLines And l_nFileCount >= g_nFileMaxLines Then
                        ' next read from available lines
                        If l_szKigu <> "" Or l_szTanshi <> "" Then
                            ' if not, finished reading all lines from last read
                            i -= 1
                            ' Example: a row with 5 entries that breaks at entry 1 has consumed 2,
                            ' so it is revisited with l_lDanCou 3. Stepping i back makes the For
                            ' loop land on the same row again.
                            l_lDanCou -= (l_lDanPoint + 1)
                            bSkipMode = True
                        End If
                        ' Raised even when the row is finished, so the next row on this path opens
                        ' the next numbered file.
                        l_nFileNo += 1
                        Exit For
                    End If
                Else
                    ' The next pair equals the current one, so the run grows instead of being
                    ' written.
                    l_lWriteCount += 1
                End If
            Next l_lDanPoint
        Next i

        If l_bOK Then
            FileSystem.FileClose(1)
            l_bOK = False
        End If

        WriteTubeData23 = 0

        MsgBox("ファイル出力終了")

        Exit Function

L0:
        If l_bOK Then
            FileSystem.FileClose(1)
            l_bOK = False
        End If

        WriteTubeData23 = 1

        Exit Function

L1:
        If (Err.Number = 61) Then
            MsgBox("ディスク容量が足りません。ファイル出力を中断します" + vbCrLf + "OKを押してください")
            Err.Clear()
            GoTo L0
        End If
        MsgBox("ファイルの出力に失敗しました")
        Err.Clear()
        GoTo L0
    End Function

    ''' <summary>
    ''' Same line-limited, per-path writer as WriteTubeData1, applied to DataGridView3 with columns
    ''' 1 and 2. It returns 0 on success and 1 when stopped.
    ''' </summary>
    Private Function WriteKiguData() As Short
        Dim l_szPath As String = String.Empty
        Dim l_szLastPath As String = String.Empty
        Dim l_szFPath As String = String.Empty
        Dim l_bOK As Boolean
        Dim l_nLen As Integer
        Dim l_nFileCount As Integer
        Dim l_nFileNo As Integer
        ' VB names ignore case, so the For loop below counts with this I.
        Dim I As Integer
        Dim l_szBuf As String
        Dim l_nMaxCol As Integer
        Dim l_sTmp As String

        l_nMaxCol = DataGridView3.ColumnCount - 1

        On Error GoTo L1

        Dim strbuf As String = ""

        WriteKiguData = 0


        l_bOK = False : l_nFileCount = 0 : l_nFileNo = 0

        For i = 0 To DataGridView3.RowCount - 1

            Dim l_nWriting As Integer = 0

            Dim TagInfo As TagRowSS2Info = CType(DataGridView3.Rows(i).Tag, TagRowSS2Info)
            l_szPath = TagInfo.Path

            If l_szLastPath <> l_szPath Then
                ' folder changed, close file if it exists
                ' and start writing next output
                l_nWriting = 1
                l_nFileNo = 0
            Else
                ' same name, is file max limit on
                ' if so, have reached limit on that file
                If 0 < g_nFileMaxLines And l_nFileCount >= g_nFileMaxLines Then
                    l_nWriting = 1
                    l_nFileNo += 1
                End If
            End If

            ' close last file and open next if appropriate
            If l_nWriting > 0 Then
                If l_bOK Then
                    FileSystem.FileClose(1)
                    l_bOK = False
                End If

                l_nFileCount = 0

                If l_nFileNo > 0 Then
                    l_nLen = Len(l_szPath)
                    l_szFPath = Strings.Left(l_szFPath, l_nLen - 4) & "-" & Trim(l_nFileNo) & Strings.Right(l_szFPath, 4)
                Else
                    l_szLastPath = l_szPath
                    l_szFPath = l_szPath
                End If

                l_bOK = False
                If (WriteKiguData < 0) Then GoTo L0

                FileSystem.FileOpen(1, l_szFPath, OpenMode.Output)
                l_bOK = True
            End If

            Dim bSkip As Boolean = False


            If (WriteKiguData < 0) Then GoTo L0


            If (g_nFileFormat = 0 Or g_nFileFormat = 2) Then
                l_szBuf = GetTM(DataGridView3, i, 1) & TB & GetTM(DataGridView3, i, 2)
                FileSystem.PrintLine(1, l_szBuf)
            Else
                l_szBuf = Chr(34) & GetTM(DataGridView3, i, 1) & Chr(34) & "," & Chr(34) & GetTM(DataGridView3, i, 2) & Chr(34)
                FileSystem.PrintLine(1, l_szBuf)
            End If

            l_nFileCount += 1
        Next i

        If l_bOK Then
            FileSystem.FileClose(1)
            l_bOK = False
        End If

        WriteKiguData = 0

        MsgBox("ファイル出力終了")

        Exit Function

L0:
        If l_bOK Then
            FileSystem.FileClose(1)
            l_bOK = False
        End If

        WriteKiguData = 1

        Exit Function

' The file is closed here first, so L0 finds l_bOK False and only sets the result.
L1:
        If l_bOK Then
            FileSystem.FileClose(1)
            l_bOK = False
        End If

        If (Err.Number = 61) Then
            MsgBox("ディスク容量が足りません。ファイル出力を中断します" + vbCrLf + "OKを押してください")
            Err.Clear()
            GoTo L0
        End If
        MsgBox("ファイルの出力に失敗しました")
        Err.Clear()
        GoTo L0
    End Function

    ''' <summary>
    ''' Runs the tube output. It checks the Senkei column, builds the folder list, folders and
    ''' paths, sorts DataGridView2, and writes with WriteTubeData1 when g_nDan is 0 or with
    ''' WriteTubeData23 otherwise. bSaveOk is set to False only by the Senkei check and by a
    ''' MakeFolderList failure under isOver22; every other exit leaves it as it was passed in.
    ''' </summary>
    Private Sub SaveTubeData(ByRef bSaveOk As Boolean)
        Dim l_nColFound As Short
        Dim strCol As String
        Dim nColDefWidth As Integer
        Dim astrBan() As String
        Dim bBanSeparate As Boolean
        Dim l_szSaveDir As String
        Dim l_lDanCou As Integer
        Dim l_lTanshiCou As Integer
        Dim l_lMaxDanCou As Short
        Dim l_lDan As Integer
        Dim l_szKigu As String
        Dim l_szTanshi As String
        Dim l_szKiguLine As String
        Dim l_szSeikei As String
        Dim l_szSenkei As String = String.Empty

        ReDim astrBan(-1)

        ' getCellValid stops at the first cell with a listed character and opens it for editing
        ' before the message is shown.
        If getCellValid(DataGridView2, STR_SENKEI, AddressOf validFolderName) = False Then
            MsgBox("線径の列に\/:*?""<>| を含めることはできません。")
            bSaveOk = False
            Return
        End If

        ' If isOver22 holds, the Ban column is scanned so that its first invalid cell gets focus.
        If MakeFolderList(DataGridView2, l_nColFound, astrBan) = False Then
            If isOver22() Then
                getCellValid(DataGridView2, STR_BAN, AddressOf validFolderName)
                bSaveOk = False
            End If
            GoTo BadExit
        End If

        ' A nonzero result from MakeFolder ends the save before anything is written.
        Dim nRetC As Short = MakeFolder(l_nColFound, astrBan)

        If nRetC <> 0 Then
            GoTo BadExit
        End If

        ' The caption and cursor change only after all the early exits above, and are restored
        ' after the writer returns.
        Dim MyCaption As String = Me.Text
        Cursor = Cursors.WaitCursor
        Me.Text = MyCaption + " - 出力中です..."

        MakeTubePathList()

        ' Both branches sort the same way; only the writer differs.
        If g_nDan = 0 Then
            ' 単線
            If g_isBanMode Then
                ' 回線番
                DenkiSortSS2(True)
            Else
                DenkiSortSS2_7178()
            End If
            nRetC = WriteTubeData1()
        Else
            ' ２線、３線
            If g_isBanMode Then
                ' 回線番
                DenkiSortSS2(True)
            Else
                DenkiSortSS2_7178()
            End If
            nRetC = WriteTubeData23()
        End If
        ' Only a finished output is offered to the preview.
        l_bOutTubeFiles = (nRetC = 0)

        Me.Text = MyCaption
        Cursor = Cursors.Default

BadExit:
    End Sub
    ''' <summary>
    ''' True when s contains none of the characters in FolderNamePattern. An empty string passes.
    ''' </summary>
    Public Function validFolderName(ByVal s As String) As Boolean
        Return s.IndexOfAny(FolderNamePattern.ToCharArray) < 0
    End Function
    ''' <summary>
    ''' Scans row by row, checking each cell whose column header equals sColChk with its formatted
    ''' text. The first cell that fails cond becomes the current cell in edit mode, and the result
    ''' is False. An empty grid returns True.
    ''' </summary>
    Public Function getCellValid(ByVal dataDgv As DataGridView, ByVal sColChk As String, ByVal cond As cond) As Boolean
        If 0 < dataDgv.Rows.Count Then
            For r As Integer = 0 To dataDgv.Rows.Count - 1
                For c As Integer = 0 To dataDgv.Columns.Count - 1
                    If dataDgv.Columns(c).HeaderText = sColChk Then
                        Dim cellvalue As String = dataDgv.Rows(r).Cells(c).FormattedValue.ToString
                        If cond(cellvalue) = False Then
                            dataDgv.ClearSelection()
                            dataDgv.CurrentCell = dataDgv.Rows(r).Cells(c)
                            dataDgv.BeginEdit(True)
                            Return False
                        End If
                    End If
                Next
            Next
        End If
        Return True
    End Function

    ''' <summary>
    ''' Runs the equipment output for DataGridView3. A MakeFolderList failure ends the save only
    ''' under isOver22, where the first invalid Ban cell is also focused. Otherwise the save goes on
    ''' to MakeFolder, the path list, the sort and WriteKiguData.
    ''' </summary>
    Private Sub SaveKiguData()
        Dim l_nColFound As Short
        Dim strCol As String
        Dim nColDefWidth As Integer
        Dim astrBan() As String
        Dim bBanSeparate As Boolean
        Dim l_szSaveDir As String

        ReDim astrBan(-1)

        Dim bSortOk As Boolean = MakeFolderList(DataGridView3, l_nColFound, astrBan)

        If bSortOk = False And isOver22() Then
            getCellValid(DataGridView3, STR_BAN, AddressOf validFolderName)
            Exit Sub
        End If

        Dim nRetC As Short = MakeFolder(l_nColFound, astrBan)

        ' The sort-option form is only consulted when l_bDispPlateAdr is set.
        Dim fSortOpt = New frmSortKigu

        If nRetC <> 0 Then
            GoTo BadExit
        End If

        MakeKiguPathList()

        Dim bRQRB As Boolean = False

        ' Here bRQRB starts True, and a DialogSortOption result above 0 turns it off. Without
        ' l_bDispPlateAdr, DenkiSortSS3 receives False.
        If l_bDispPlateAdr Then
            bRQRB = True
            If fSortOpt.DialogSortOption > 0 Then
                bRQRB = False
            End If
            fSortOpt = Nothing
        End If

        DenkiSortSS3(bRQRB)

        ' l_bOutKiguFiles is True only when the writer finished without stopping.
        l_bOutKiguFiles = (WriteKiguData() = 0)

BadExit:
    End Sub

    ''' <summary>
    ''' Multiplies the column 2 count of the current DataGridView3 row by l_sSS3Num, keeping the
    ''' result between 1 and NUM_KIGU_MAX.
    ''' </summary>
    Private Sub SS3Multiple1Line()
        Dim l_nNum As Integer
        Dim l_szKosu As String = String.Empty

        If DataGridView3.CurrentCell.RowIndex > DataGridView3.RowCount - 1 Then
            MsgBox("カーソルのある行にはデータがありません")
            Exit Sub
        End If

        GetMatrixValue(DataGridView3, DataGridView3.CurrentCell.RowIndex, 2, l_szKosu)
        l_nNum = Val(l_szKosu)
        ' Int drops the fraction. A count of 3 with factor 1.5 gives 4. Factor 0.2 gives 0, which
        ' is then raised to 1.
        l_nNum = Int(l_sSS3Num * l_nNum)
        If l_nNum = 0 Then
            l_nNum = 1
        End If
        If l_nNum > NUM_KIGU_MAX Then
            l_nNum = NUM_KIGU_MAX
        End If
        SetMatrixValue(DataGridView3, DataGridView3.CurrentCell.RowIndex, 2, l_nNum)
    End Sub

    ''' <summary>
    ''' Treats the selection as one block of rows. It starts at GetStartingCell's row and runs for
    ''' as many rows as there are distinct selected rows, so a gap in the selection is filled in.
    ''' </summary>
    Private Sub SS3MultiplyPluralLine()
        Dim l_nNum As Integer
        Dim l_nRowIndex As Integer
        Dim l_szKosu As String = String.Empty

        Dim rngStart As DataGridViewCell = GetStartingCell(DataGridView3)
        Dim iRowCnt As Integer = DataGridView3.SelectedCells.OfType(Of DataGridViewCell).Select(Function(x) x.RowIndex).Distinct.Count
        Dim iStrCellRow As Integer = rngStart.RowIndex
        Dim iStrCellCol As Integer = rngStart.ColumnIndex
        ' Example: start row 2 with 3 rows needs 2 + 3 to be no more than RowCount - 1. A 6-row
        ' grid passes and rows 2 to 4 change; a 5-row grid is refused, since the last grid row is
        ' not counted as data.
        If iStrCellRow + iRowCnt > DataGridView3.RowCount - 1 Then
            MsgBox("選択された行にデータのない行が含まれています")
            Exit Sub
        End If
        For r As Integer = iStrCellRow To iRowCnt + iStrCellRow - 1
            GetMatrixValue(DataGridView3, r, 2, l_szKosu)
            l_nNum = Val(l_szKosu)
            l_nNum = Int(l_sSS3Num * l_nNum)
            If l_nNum = 0 Then
                l_nNum = 1
            End If
            If l_nNum > NUM_KIGU_MAX Then
                l_nNum = NUM_KIGU_MAX
            End If
            SetMatrixValue(DataGridView3, r, 2, l_nNum)
        Next r

    End Sub

    ''' <summary>
    ''' Returns 0 when the grid can be written, or -1 after showing one message for empty values,
    ''' full-width text or no usable rows.
    ''' </summary>
    Private Function CheckData(ByVal gridView As DataGridView) As Short
        Dim l_lChk As Single
        Dim l_szBuf As String
        Dim nGrid As Short
        Dim szBuf As String = String.Empty
        Dim l_bIsError As Boolean
        Dim l_szBuf2 As String = String.Empty
        Dim l_bIsZen As Boolean

        CheckData = 0

        l_bIsError = False : l_bIsZen = False

        Dim lColIdx As Integer
        Dim l_bExistData As Boolean = False
        Dim szCell As String = String.Empty

        ' The grid's Tag chooses the check. Tag 2 flags rows whose column 5 text is blank. Any
        ' other tag flags rows whose column 2 value is 0, including non-numeric text, which Val
        ' reads as 0.
        nGrid = Val(gridView.Tag)
        Dim nCheckCol As Integer = IIf(nGrid = 2, 3, 1)
        Dim nCellCol As Integer = IIf(nGrid = 2, 5, 2)
        For r As Integer = 0 To gridView.RowCount - 1
            Dim rowTag As TagRowSS2Info = CType(gridView.Rows(r).Tag, TagRowSS2Info)
            GetMatrixValue(gridView, r, nCellCol, szCell)
            If nGrid = 2 Then
                l_lChk = Len(Trim(szCell))
            Else
                l_lChk = Val(szCell)
            End If
            If l_lChk = 0 Then
                ' Row numbers are one-based, and Str puts a space before each.
                szBuf = szBuf & Str(r + 1) & "行,"
                l_bIsError = True
                ' Past 160 characters the list ends with a marker and the whole scan stops, so
                ' later rows are checked for neither problem.
                If Len(szBuf) > 160 Then
                    szBuf = szBuf & "(その他)..."
                    Exit For
                End If
            Else
                l_bExistData = True
            End If

            ' Full-width text is checked in column 2 for tag 2 or column 1 otherwise. In the
            ' g_nDan modes, grids other than tag 3 also include the row's Kigu and Tanshi.
            szCell = GetTM(gridView, r, IIf(nGrid = 2, 2, 1))  ' plate address or denban
            If g_nDan > 0 And Not (nGrid = 3) Then
                szCell = szCell & rowTag.Kigu & rowTag.Tanshi
            End If
            ' The full-width check is skipped entirely when isOver22 holds and
            ' ZenkakumojiToolStripMenuItem is checked.
            If isOver22() And ZenkakumojiToolStripMenuItem.Checked Then
            ElseIf HasZen(szCell) Then
                l_szBuf2 = l_szBuf2 & Str(r + 1) & "行,"
                l_bIsZen = True
                If Len(l_szBuf2) > 160 Then
                    l_szBuf2 = l_szBuf2 & "(その他)..."
                    Exit For
                End If
            End If
        Next r

        ' A blank-or-zero error is reported ahead of full-width text, and only one message is ever
        ' shown. Left removes the last character of the row list.
        If l_bIsError Then
            szBuf = Strings.Left(szBuf, Len(szBuf) - 1)
            szBuf = szBuf & IIf(nGrid = 2, "の線径値が不正です", "の個数が０です")
            MsgBox(szBuf)
            CheckData = -1
        ElseIf l_bIsZen Then
            l_szBuf2 = Strings.Left(l_szBuf2, Len(l_szBuf2) - 1)
            l_szBuf2 = l_szBuf2 & "に全角文字が含まれています"
            MsgBox(l_szBuf2)
            CheckData = -1
        Else
            ' Every row failed the first check, so nothing could be written.
            If l_bExistData = False Then
                CheckData = -1
                MsgBox("有効なデータがないため出力できません")
            Else
            End If
        End If

    End Function

    ''' <summary>
    ''' Multiplies column 2 of every DataGridView3 row from the lowest to the highest selected row
    ''' index. Unselected rows in between are included.
    ''' </summary>
    Private Sub CmdkiguMulX_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdKiguMulX.Click
        Dim l_nStart As Integer
        Dim l_nEnd As Integer
        Dim l_nLine As Integer
        Dim l_nNum As Integer
        Dim l_szKosu As String = String.Empty
        Dim l_szErrMsg As String
        Dim l_nSelectedCnt As Integer = DataGridView3.SelectedCells.OfType(Of DataGridViewCell).Select(Function(x) x.RowIndex).Distinct.Count
        If l_nSelectedCnt = 0 Then
            Exit Sub
        End If
        l_nStart = DataGridView3.SelectedCells.OfType(Of DataGridViewCell).Select(Function(x) x.RowIndex).Distinct.Min
        l_nEnd = DataGridView3.SelectedCells.OfType(Of DataGridViewCell).Select(Function(x) x.RowIndex).Distinct.Max
        ' A row index of -1 falls back to row 1 for the start, or to the last row for the end.
        If l_nStart = -1 Then
            l_nStart = 1
        End If
        If l_nEnd = -1 Then
            l_nEnd = DataGridView3.RowCount - 1
        End If
        ' A factor of 0 is refused rather than setting every count to the minimum.
        If l_sSS3Num = 0 Then
            MsgBox("乗ぜられる数値が入力されていません")
            Exit Sub
        End If
        ' An end past RowCount - 1 is refused. When start and end match, the single-row message is
        ' used.
        If l_nEnd > DataGridView3.RowCount - 1 Then
            If l_nStart = l_nEnd Then
                l_szErrMsg = "カーソルのある行にはデータがありません"
            Else
                l_szErrMsg = "選択された行にデータのない行が含まれています"
            End If
            MsgBox(l_szErrMsg)
            Exit Sub
        End If
        For l_nLine = l_nStart To l_nEnd
            GetMatrixValue(DataGridView3, l_nLine, 2, l_szKosu)
            l_nNum = Val(l_szKosu)
            ' l_nNum is an Integer, so a product above the Short range still reaches the 999 cap.
            l_nNum = Int(l_sSS3Num * l_nNum)
            If l_nNum = 0 Then
                l_nNum = 1
            End If
            If l_nNum > NUM_KIGU_MAX Then
                l_nNum = NUM_KIGU_MAX
            End If
            SetMatrixValue(DataGridView3, l_nLine, 2, l_nNum)
        Next l_nLine
    End Sub

End Class
