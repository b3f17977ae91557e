Option Strict Off
Option Explicit On
''' <summary>
''' 起動後の DLL 読み込み、メイン画面、リストファイルの読み込み（ジョブ 2, 3, 4）
''' </summary>
Public Class LoadTests
    Implements IDisposable
    Private ReadOnly m_szDir As String = NewTempDir()
    ''' <summary>
    ''' m_form stays Nothing in tests that never open the main window, and Dispose allows for that.
    ''' </summary>
    Private m_form As Form1

    Public Sub New()
        DeleteSettings()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_form IsNot Nothing Then CloseMainWindow(m_form)
        IO.Directory.Delete(m_szDir, True)
    End Sub

    <Fact>
    Sub OpenDllFindsDenkiNumUnderCommonFiles()
        BehindLicence()
        CloseDLL()
        Dim szCommon As String = Environment.GetEnvironmentVariable("CommonProgramFiles")
        Try
            Environment.SetEnvironmentVariable("CommonProgramFiles", m_szDir)
            ' With CommonProgramFiles pointing at the empty temp folder, the library is not found.
            ' The Finally restores the variable before the second OpenDLL, which must succeed.
            Assert.False(OpenDLL())
        Finally
            Environment.SetEnvironmentVariable("CommonProgramFiles", szCommon)
        End Try
        Assert.True(OpenDLL())
        Assert.NotEqual(0, DllHandle)
        CloseDLL()
    End Sub

    <Fact>
    Sub MainWindowRestoresBoundsFromSettings()
        SaveSetting("Ixvidex", "ACAD-HotMarker", "X", "20")
        SaveSetting("Ixvidex", "ACAD-HotMarker", "Y", "30")
        SaveSetting("Ixvidex", "ACAD-HotMarker", "W", "700")
        SaveSetting("Ixvidex", "ACAD-HotMarker", "H", "500")
        m_form = OpenMainWindow()
        ' The bounds come from the saved X, Y, W and H values.
        Assert.Equal(New System.Drawing.Rectangle(20, 30, 700, 500), m_form.Bounds)
        Assert.Equal("チューブ", m_form.SSTab1.SelectedTab.Text)
        Assert.False(m_form.mnuOut.Enabled)
        ' ツールバーの 開く は空のタブでも使え、出力はデータが入るまで使えない
        m_form.SSTab1.SelectedIndex = 1
        Assert.True(m_form.Toolbar1.Items(0).Enabled)
        Assert.False(m_form.Toolbar1.Items(1).Enabled)
        Answer(ChooseFile(MakeList(IO.Path.Combine(m_szDir, "list.txt"), "P1,1,IV,1.25,黒,TB1,1,1,,S1,")))
        ' マウスで押す（PerformClick は ItemClicked を起こさない）
        Dim r As System.Drawing.Rectangle = m_form.Toolbar1.Items(0).Bounds
        For Each szOn In {"OnMouseMove", "OnMouseDown", "OnMouseUp"}
            ' The protected OnMouseMove, OnMouseDown and OnMouseUp are invoked by reflection in
            ' that order, at a point 4 pixels inside item 0, so the ToolStrip handles a real
            ' click.
            GetType(ToolStrip).GetMethod(szOn, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(m_form.Toolbar1, {New MouseEventArgs(MouseButtons.Left, 1, r.X + 4, r.Y + 4, 0)})
        Next
        ' The queued file choice was used, which shows the click reached the open handler.
        AssertAllAnswered()
        Assert.True(m_form.Toolbar1.Items(1).Enabled)
        Assert.True(m_form.mnuOut.Enabled)
    End Sub

    <Fact>
    Sub OpenFileBuildsTubeAndDeviceGrids()
        m_form = OpenMainWindow()
        LoadList(m_form, m_szDir, "P1,1,IV,1.25,黒,TB10,2,1,,S1,", "P1,1,IV,1.25,黒,CB1,1,1,,S1,", "P1,1,IV,1.25,黒,TB2,3,1,,S1,", "P1,2,IV,2,黒,CB9,4,1,,S1,A01")
        Assert.Empty(Messages)
        ' The three list lines for P1/1 merge into one row, and 線径 shows two decimals, so "2"
        ' becomes 2.00.
        Assert.Equal("P1||1||IV|1.25|黒|4|1|S1|" & vbLf & "P1||2||IV|2.00|黒|2|1|S1|A01", GridText(m_form.DataGridView2))
        ' 複数線の行データは器具の並び（数字は値で）
        Dim tag As Object = m_form.DataGridView2.Rows(0).Tag
        Assert.Equal("CB1;TB2;TB10", tag.Kigu)
        ' Devices are ordered by number value (TB2 before TB10), and each terminal moves with its
        ' device: CB1→1, TB2→3, TB10→2.
        Assert.Equal("1;3;2", tag.Tanshi)
        ' 器具は盤＋器具ごとに 1 行、配置アドレスのある行が先
        Assert.Equal("P1|CB9|1|A01" & vbLf & "P1|CB1|1|" & vbLf & "P1|TB2|1|" & vbLf & "P1|TB10|1|", GridText(m_form.DataGridView3))
        ' The address column is shown because one row has an address. With none, as in the
        ' command-line test, it is hidden.
        Assert.True(m_form.DataGridView3.Columns(3).Visible)
        Assert.True(m_form.mnuOut.Enabled)

        ' 読み込み済みなら破棄を確かめ、キャンセルでそのまま
        Answer(Reply(DialogResult.Cancel))
        m_form.mnuOpenFile_Click(Nothing, EventArgs.Empty)
        Assert.Equal({"既存のデータを破棄しますか？"}, Messages)
        Assert.Equal(2, m_form.DataGridView2.RowCount)
        ' 複数のファイルを選ぶと、すべてを読み込む
        Dim szB As String = MakeList(IO.Path.Combine(m_szDir, "b.txt"), "P2,5,IV,2,黒,CB1,1,1,,S1,")
        ' OK answers the discard question, and the file dialog then returns two quoted paths
        ' separated by a space.
        Answer(Reply(DialogResult.OK), ChooseFile("""" & IO.Path.Combine(m_szDir, "list.txt") & """ """ & szB & """"))
        m_form.mnuOpenFile_Click(Nothing, EventArgs.Empty)
        AssertAllAnswered()
        ' Both files are read: the two P1 rows come from list.txt and the P2 row from b.txt.
        Assert.Equal("P1|P1|P2", String.Join("|", m_form.DataGridView2.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Value)))
    End Sub

    <Fact>
    Sub ListFileOnCommandLineOpensAtStart()
        ' The space in the file name checks that a command-line path containing a space is taken
        ' whole.
        m_form = OpenMainWindow(MakeList(IO.Path.Combine(m_szDir, "cmd list.txt"), "P1,7,IV,5.5,赤,CB1,1,1,,S1,"))
        Assert.Empty(Messages)
        Assert.Equal("P1||7||IV|5.50|赤|2|1|S1|", GridText(m_form.DataGridView2))
        Assert.False(m_form.DataGridView3.Columns(3).Visible)
    End Sub

    <Fact>
    Sub IgnoredSenbanStayOutOfTubeGrid()
        m_form = OpenMainWindow()
        LoadList(m_form, m_szDir, "P1,Nosenban_1,IV,2,黒,CB1,1,1,,S1,", "P1,novalue_2,IV,2,黒,CB2,1,1,,S1,", "P1,3,IV,2,黒,CB3,1,1,,S1,")
        Assert.Equal("P1||3||IV|2.00|黒|2|1|S1|", GridText(m_form.DataGridView2))
        ' The two skipped wires still count as devices, so the device grid keeps all three rows.
        Assert.Equal(3, m_form.DataGridView3.RowCount)
    End Sub

    <Fact>
    Sub BadFilesAreRefused()
        m_form = OpenMainWindow()
        IO.File.WriteAllLines(IO.Path.Combine(m_szDir, "short.txt"), {"a", "b"})
        Answer(ChooseFile(IO.Path.Combine(m_szDir, "short.txt")), Reply(DialogResult.OK))
        m_form.mnuOpenFile_Click(Nothing, EventArgs.Empty)
        Assert.Equal({"ファイルの読み込みに失敗しました。"}, Messages)
        Assert.Equal(0, m_form.DataGridView1.RowCount)

        Messages.Clear()
        ' Five lines come before a data line that has only three tab-separated fields.
        IO.File.WriteAllLines(IO.Path.Combine(m_szDir, "bad.txt"), {"h", "h", "h", "h", "h", """P1""" & vbTab & """1""" & vbTab & """IV"""})
        Answer(ChooseFile(IO.Path.Combine(m_szDir, "bad.txt")), Reply(DialogResult.OK))
        m_form.mnuOpenFile_Click(Nothing, EventArgs.Empty)
        Assert.StartsWith("不正な行があります", Messages.Single())
        Assert.Equal(0, m_form.DataGridView2.RowCount)
    End Sub

    <Fact>
    Sub SortKiguTanshiOrdersDevicesAndTheirTerminals()
        BehindLicence()
        Dim f As New Form1
        Dim szKigu As String = "tb10;CB1;TB2;CB1"
        Dim szTanshi As String = "a;3;b;12"
        Assert.True(f.SortKiguTanshi(szKigu, szTanshi))
        Assert.Equal("CB1;CB1;TB2;tb10", szKigu)
        ' Case is ignored and numbers compare by value, so tb10 sorts after TB2. The terminals
        ' follow their devices: a stays with tb10 and b with TB2.
        Assert.Equal("3;12;b;a", szTanshi)
        Dim szOne As String = "CB1", szOneT As String = "1"
        ' A single device gives False.
        Assert.False(f.SortKiguTanshi(szOne, szOneT))
        f.Dispose()
    End Sub
End Class
