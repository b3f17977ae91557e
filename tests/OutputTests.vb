Option Strict Off
Option Explicit On
''' <summary>
''' チューブ・器具ファイル出力、CSV 出力、メモ帳（ジョブ 5, 6, 7, 13）
''' </summary>
Public Class OutputTests
    Implements IDisposable
    Private ReadOnly m_szDir As String = NewTempDir()
    ''' <summary>
    ''' Every output picks OUT/CTK, so the expected strings read folder/file=lines, with "/" after
    ''' each line.
    ''' </summary>
    Private ReadOnly m_szOut As String = IO.Path.Combine(m_szDir, "OUT")
    Private m_form As Form1

    Public Sub New()
        DeleteSettings()
        IO.Directory.CreateDirectory(m_szOut)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_form IsNot Nothing Then CloseMainWindow(m_form)
        IO.Directory.Delete(m_szDir, True)
    End Sub

    Private Sub Open(ByVal ParamArray rows() As String)
        m_form = OpenMainWindow()
        LoadList(m_form, m_szDir, rows)
    End Sub

    ' 出力(O) がダイアログの前に断る
    Private Sub Refused(ByVal szMessage As String)
        Messages.Clear()
        Answer(Reply(DialogResult.OK))
        m_form.mnuOut_Click(Nothing, EventArgs.Empty)
        Assert.Equal({szMessage}, Messages)
    End Sub

    ' 出力(O) で OUT/CTK を選ぶ。answers はその後の MsgBox への答え
    Private Sub Output(ByVal ParamArray answers() As Func(Of Form, Boolean))
        Messages.Clear()
        ' The file choice is queued first because the save dialog comes before any message box.
        Answer(ChooseFile(IO.Path.Combine(m_szOut, "CTK")))
        Answer(answers)
        m_form.mnuOut_Click(Nothing, EventArgs.Empty)
        AssertAllAnswered()
    End Sub

    <Fact>
    Sub TubeOutputWritesOneFilePerBanAndSenkei()
        Open("P1,1,IV,1.25,黒,CB1,1,1,,S1,A01", "P1,1,IV,1.25,黒,TB10,2,1,,S1,", "P1,3,IV,1.25,黒,CB2,1,1,,S1,", "P2,2,IV,12.3,黒,CB1,2,1,,S1,A01")
        Output(Reply(DialogResult.OK))
        Assert.Equal({"ファイル出力終了"}, Messages)
        ' The file name carries 線径, so 1.25 gives lst125 and 12.3 gives lstX12. P1's wires 1 and 3
        ' share one file.
        Assert.Equal("P1/CTK.lst125.Tub=1>2/3>2/" & vbLf & "P2/CTK.lstX12.Tub=2>2/", FilesText(m_szOut))
        ' 次のダイアログの初期フォルダは、ドライブとファイル名を除いた出力フォルダ
        Assert.Equal(m_szOut.Replace("/", "\"), szPrevPath)
    End Sub

    <Fact>
    Sub LineModeWritesIntoTubeFolder()
        SaveSetting("Ixvidex", "ACAD-HotMarker", "BanMode", "0")
        Open("P1,1,IV,2,黒,CB1,1,1,N1,S1,", "P2,1,IV,2,黒,CB2,1,1,N1,S1,", "P2,2,IV,2,黒,CB2,2,1,N2,S1,")
        Assert.False(m_form.DataGridView2.Columns(0).Visible)
        Output(Reply(DialogResult.OK))
        Assert.Equal("Tube/CTK.lst200.Tub=1>2/2>2/", FilesText(m_szOut))
    End Sub

    <Fact>
    Sub TwoRowLayoutSplitsFilesByLineCount()
        Open("P1,1,IV,1.25,黒,CB1,1,1,,S1,", "P1,1,IV,1.25,黒,TB10,2,1,,S1,", "P1,1,IV,1.25,黒,TB2,3,1,,S1,", "P1,2,IV,1.25,黒,CB1,2,1,,S1,")
        g_nDan = 1 : g_szSep(0) = "</" : g_nFileMaxLines = 2 : g_nFileFormat = 1
        Output(Reply(DialogResult.OK))
        ' Wire 1's three devices and wire 2's one device give four lines of the form
        ' "wire<device/terminal","1". With two lines per file, CTK.lst125.csv takes the first two
        ' lines and CTK.lst125-1.csv the rest.
        Assert.Equal("P1/CTK.lst125-1.csv=""1<TB10/2"",""1""/""2<CB1/2"",""1""/" & vbLf &
                     "P1/CTK.lst125.csv=""1<CB1/1"",""1""/""1<TB2/3"",""1""/", FilesText(m_szOut))
    End Sub

    <Fact>
    Sub TwoRowLayoutKeepsEachWiresDevicesInNumberOrder()
        For Each szBanMode In {"1", "0"}
            SaveSetting("Ixvidex", "ACAD-HotMarker", "BanMode", szBanMode)
            Open("P1,10,IV,2,黒,CB1,1,1,N1,S1,", "P1,9,IV,2,黒,TB5,2,1,N2,S1,")
            g_nDan = 1 : g_szSep(0) = "</"
            Output(Reply(DialogResult.OK))
            ' Wire 9 comes before wire 10 by number value, in both the 盤 layout and the Tube
            ' layout.
            Assert.Equal(If(szBanMode = "1", "P1", "Tube") & "/CTK.lst200.Tub=9<TB5/2>1/10<CB1/1>1/", FilesText(m_szOut))
            CloseMainWindow(m_form)
            ' OUT is emptied between runs so the second check sees only its own file.
            IO.Directory.Delete(m_szOut, True)
            IO.Directory.CreateDirectory(m_szOut)
        Next
    End Sub

    <Fact>
    Sub WriteErrorIsReported()
        Open("P1,1,IV,2,黒,CB1,1,1,,S1,")
        ' Folders named like the output files (lst200 for 線径 2) block the writes of both the tube
        ' file and the device .KLB file.
        IO.Directory.CreateDirectory(IO.Path.Combine(m_szOut, "P1", "CTK.lst200.Tub"))
        IO.Directory.CreateDirectory(IO.Path.Combine(m_szOut, "P1", "CTK.lst.KLB"))
        For Each nDan In {0, 1}
            g_nDan = nDan
            Output(Reply(DialogResult.OK))
            Assert.Equal({"ファイルの出力に失敗しました"}, Messages)
        Next
        m_form.SSTab1.SelectedIndex = 1
        Output(Reply(DialogResult.OK))
        Assert.Equal({"ファイルの出力に失敗しました"}, Messages)
    End Sub

    <Fact>
    Sub CheckDataRefusesBadRows()
        Open("P1,1,IV,,黒,CB1,1,1,,S1,", "P1,2,IV,2,黒,CB1,2,1,,S1,")
        ' Row numbers in the messages are 1-based and preceded by a space.
        Refused(" 1行の線径値が不正です")
        m_form.DataGridView2(5, 0).Value = "2.00"
        m_form.DataGridView2(2, 1).Value = "２"
        Refused(" 2行に全角文字が含まれています")
        m_form.DataGridView2.Rows.Clear()
        Refused("有効なデータがないため出力できません")
        Assert.Empty(IO.Directory.GetFileSystemEntries(m_szOut))
    End Sub

    <Fact>
    Sub OverwriteNoAsksAgainAndYesDeletesOldFiles()
        Open("P1,1,IV,2,黒,CB1,1,1,,S1,")
        IO.Directory.CreateDirectory(IO.Path.Combine(m_szOut, "P1"))
        IO.File.WriteAllText(IO.Path.Combine(m_szOut, "P1", "old.Tub"), "x")
        ' Answering No to the existing-file question brings the save dialog back. Answering Yes on
        ' the second round removes old.Tub before writing.
        Output(Reply(DialogResult.No), ChooseFile(IO.Path.Combine(m_szOut, "CTK")), Reply(DialogResult.Yes), Reply(DialogResult.OK))
        Assert.Equal(3, Messages.Count)
        ' Messages(1) is the second existing-file question, Messages(0) is the first and
        ' Messages(2) the completion notice.
        Assert.StartsWith("既存のファイルが存在します。", Messages(1))
        Assert.Equal("P1/CTK.lst200.Tub=1>2/", FilesText(m_szOut))
    End Sub

    <Fact>
    Sub DeviceOutputWritesKiguAndCount()
        Open("P1,1,IV,2,黒,CB1,1,1,,S1,", "P1,2,IV,2,黒,TB1,2,1,,S1,", "P2,3,IV,2,黒,CB1,2,1,,S1,")
        m_form.SSTab1.SelectedIndex = 1
        m_form.DataGridView3(2, 0).Value = 0
        Refused(" 1行の個数が０です")
        m_form.DataGridView3(2, 0).Value = 5
        Output(Reply(DialogResult.OK))
        Assert.Equal("P1/CTK.lst.KLB=CB1>5/TB1>1/" & vbLf & "P2/CTK.lst.KLB=CB1>1/", FilesText(m_szOut))
        m_form._mnuAmpcFileStripMenuItem.PerformClick()
        Output(Reply(DialogResult.OK))
        ' Contains is used because the .KLB files from the first output are still in OUT.
        Assert.Contains("P1/CTK.lst.ampc=CB1>5/TB1>1/", FilesText(m_szOut).Split(CChar(vbLf)))
    End Sub

    <Fact>
    Sub CsvExportWritesShownGrid()
        m_form = OpenMainWindow()
        Answer(Reply(DialogResult.OK))
        m_form.mnuCsvOut_Click(Nothing, EventArgs.Empty)
        Assert.Equal({"有効なデータがありません。"}, Messages)
        LoadList(m_form, m_szDir, "P1,1,IV,2,黒,CB1,1,1,,S1,")
        m_form._mnuCustom2_1.PerformClick()
        Messages.Clear()
        Answer(ChooseFile(IO.Path.Combine(m_szOut, "X")), Reply(DialogResult.OK))
        m_form.mnuCsvOut_Click(Nothing, EventArgs.Empty)
        ' The file gets a quoted header row of the ten grid columns, then one quoted line per row,
        ' with 線径 as shown (2.00).
        Assert.Equal("X.csv=""盤"",""前修飾"",""線番"",""後修飾"",""線種"",""線径"",""色"",""個数"",""ページ"",""シート""/""P1"","""",""1"","""",""IV"",""2.00"",""黒"",""2"",""1"",""S1""/", FilesText(m_szOut))
    End Sub

    <Fact>
    Sub NotepadShowsThisTabsOutputFiles()
        Open("P1,1,IV,2,黒,CB1,1,1,,S1,", "P2,2,IV,2,黒,CB1,2,1,,S1,")
        Answer(Reply(DialogResult.OK))
        m_form.mnuNotepad_Click(Nothing, EventArgs.Empty)
        Assert.Equal({"先にファイル出力を実行してください"}, Messages)
        Output(Reply(DialogResult.OK))
        m_form.mnuNotepad_Click(Nothing, EventArgs.Empty)
        ' The temporary file goes to the current directory, not to the output folder.
        Dim szTmp As String = IO.Path.Combine(CurDir(), "_tube_.txt")
        Dim lines() As String = IO.File.ReadAllLines(szTmp)
        Assert.EndsWith("P1\CTK.lst200.Tub **********", lines(0))
        ' lines(3), the header of P2's file, is compared with itself, so its text is not checked.
        Assert.Equal({"1" & vbTab & "2", "", lines(3), "2" & vbTab & "2"}, lines.Skip(1).ToArray())
        CloseMainWindow(m_form)
        ' Closing the main window deletes the temporary file.
        Assert.False(IO.File.Exists(szTmp))
    End Sub
End Class
