Option Strict Off
Option Explicit On
''' <summary>
''' 編集、行、ソート、設定、乗算、グリッドの動き、バージョン（ジョブ 8〜12, 15, 16）
''' </summary>
Public Class EditTests
    Implements IDisposable
    ''' <summary>
    ''' xUnit creates a new EditTests for every test, so each test gets its own temporary folder and
    ''' freshly loaded form, and Dispose removes both.
    ''' </summary>
    Private ReadOnly m_szDir As String = NewTempDir()
    Private ReadOnly m_form As Form1
    Private ReadOnly m_grid As DataGridView

    Public Sub New()
        DeleteSettings()
        m_form = OpenMainWindow()
        ' The first two list lines share 盤 P1 and 線番 1, so the tube grid starts with three rows.
        ' Row 0 is P1/1 with devices CB1 and TB10, row 1 is P2/2 白, and row 2 is P2/3 赤 with 線径
        ' 5.5.
        LoadList(m_form, m_szDir, "P1,1,IV,2,黒,CB1,1,1,,S1,A01", "P1,1,IV,2,黒,TB10,2,1,,S1,", "P2,2,IV,2,白,CB2,2,1,,S1,A02", "P2,3,IV,5.5,赤,TB2,2,1,,S1,")
        m_grid = m_form.DataGridView2
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseMainWindow(m_form)
        IO.Directory.Delete(m_szDir, True)
    End Sub

    ''' <summary>
    ''' Each cell is given as {column, row}, matching the DataGridView indexer, and the earlier
    ''' selection is cleared so only the listed cells end up selected.
    ''' </summary>
    Private Sub SelectCells(ByVal ParamArray cells()() As Integer)
        m_grid.ClearSelection()
        For Each c In cells
            m_grid(c(0), c(1)).Selected = True
        Next
    End Sub

    ' 右クリックメニュー・ツールバーの項目をクリックしたときの ItemClicked
    Private Sub ItemClicked(ByVal szHandler As String, ByVal item As ToolStripItem)
        RaiseHandler(m_form, szHandler, New ToolStripItemClickedEventArgs(item))
    End Sub

    Private Function Row(ByVal r As Integer) As String
        ' Joins columns 0 to 7 (盤 through 個数) with "|", so an empty cell shows as nothing between
        ' two bars, as in "P1||1||IV|2.00|黒|2".
        Return String.Join("|", Enumerable.Range(0, 8).Select(Function(c) CStr(m_grid(c, r).Value)))
    End Function

    <Fact>
    Sub CopyPasteCutDelete()
        ' 行ごとのコピーと貼り付けは行データも戻る（盤の列が隠れていても）
        m_grid.Columns(0).Visible = False
        m_grid.ClearSelection()
        m_grid.Rows(0).Selected = True
        ' Context menu item 1 serves as copy and toolbar item 5 as paste, so this test depends on
        ' the item order of both menus.
        ItemClicked("ContextMenuStrip1_Click", m_form.ContextMenuStrip1.Items(1))
        m_grid.ClearSelection()
        m_grid.Rows(2).Selected = True
        ItemClicked("Toolbar1_ItemClicked", m_form.Toolbar1.Items(5))
        ' Row 2 was P2/3 赤 5.5 and now matches row 0 in full, with the hidden 盤 P1 included, and
        ' its Tag carries both devices.
        Assert.Equal("P1||1||IV|2.00|黒|2", Row(2))
        Assert.Equal("CB1;TB10", m_grid.Rows(2).Tag.Kigu)
        ' 1 つの値を、選んだ行数・列数の範囲（左上から）へ
        SelectCells({6, 1})
        m_form.mnuCopy_Click(Nothing, EventArgs.Empty)
        SelectCells({6, 0}, {6, 2})
        ' The two selected cells in one column span two rows, so the copied 白 fills rows 0 and 1
        ' from the top-left cell. Row 2 is selected too but keeps 黒.
        m_form.mnuPaste_Click(Nothing, EventArgs.Empty)
        Assert.Equal({"白", "白", "黒"}, {m_grid(6, 0).Value, m_grid(6, 1).Value, m_grid(6, 2).Value})
        ' 範囲は左上から
        m_grid(5, 2).Value = "9.99"
        SelectCells({4, 1}, {5, 1}, {4, 2}, {5, 2})
        m_form.mnuCopy_Click(Nothing, EventArgs.Empty)
        SelectCells({4, 0})
        ' The copied 2×2 block is columns 4–5 of rows 1–2. Pasting it at one cell writes IV/2.00
        ' into row 0 and IV/9.99 into row 1.
        m_form.mnuPaste_Click(Nothing, EventArgs.Empty)
        Assert.Equal("P1||1||IV|2.00|白|2", Row(0))
        Assert.Equal("IV|9.99", m_grid(4, 1).Value & "|" & m_grid(5, 1).Value)
        ' 切り取りと削除は値を消す
        SelectCells({2, 0})
        m_form.mnuCut_Click(Nothing, EventArgs.Empty)
        Assert.Equal("", m_grid(2, 0).Value)
        ' Trim allows for line-break characters that may follow the cut value on the clipboard.
        Assert.Equal("1", Clipboard.GetText().Trim())
        SelectCells({6, 0})
        m_form.mnuDelete_Click(Nothing, EventArgs.Empty)
        Assert.Equal("", m_grid(6, 0).Value)
        ' Ctrl+V で貼り付け。CR+LF 区切りで末尾に改行があっても、その下の行は変わらない
        Clipboard.SetText("A" & vbTab & "B" & vbCrLf & "C" & vbTab & "D" & vbCrLf)
        SelectCells({4, 0})
        ' Keys.Control Or Keys.V is the KeyData of Ctrl+V, and the key handler is raised directly
        ' rather than by a real key press.
        RaiseHandler(m_form, "DataGridView2_KeyDown", New KeyEventArgs(Keys.Control Or Keys.V))
        ' A and B land in row 0 and C and D in row 1. Cell (4, 2) keeps the IV pasted earlier, so
        ' the empty text after the last CR+LF writes nothing.
        Assert.Equal({"A", "B", "C", "D", "IV"}, {m_grid(4, 0).Value, m_grid(5, 0).Value, m_grid(4, 1).Value, m_grid(5, 1).Value, m_grid(4, 2).Value})
    End Sub

    <Fact>
    Sub InsertDeleteAddRows()
        m_grid.CurrentCell = m_grid(2, 1)
        ' Inserts at the current row, so the new blank row becomes row 1 and the count goes from 3
        ' to 4.
        m_form.mnuLineInsert_Click(Nothing, EventArgs.Empty)
        Assert.Equal(4, m_grid.RowCount)
        ' Only the first six characters are checked, so only the 盤 to 線径 cells must be empty.
        Assert.Equal("||||||", Row(1).Substring(0, 6))
        ' 空の行は聞かずに削除、データのある行は確認（キャンセルで残る）
        m_grid.CurrentCell = m_grid(2, 1)
        m_form.mnuLineDelete_Click(Nothing, EventArgs.Empty)
        Assert.Empty(Messages)
        m_grid.CurrentCell = m_grid(2, 0)
        ' Cancel is queued for the confirmation, so row 0 survives and the count stays 3.
        Answer(Reply(DialogResult.Cancel))
        m_form.mnuLineDelete_Click(Nothing, EventArgs.Empty)
        Assert.Equal({"カーソルのある行を削除しても良いですか？"}, Messages)
        Assert.Equal(3, m_grid.RowCount)
        ' 離れた行を選ぶと、選んだ行だけを削除
        Dim szMiddle As String = Row(1)
        SelectCells({2, 0}, {2, 2})
        Answer(Reply(DialogResult.OK))
        m_form.mnuLineDelete_Click(Nothing, EventArgs.Empty)
        Assert.Equal({szMiddle}, {Row(0)})
        Assert.Equal(1, m_grid.RowCount)
        ' 最後の 1 行を行ごと選んで削除
        m_grid.CurrentCell = m_grid(2, 0)
        m_grid.Rows(0).Selected = True
        Answer(Reply(DialogResult.OK))
        m_form.mnuLineDelete_Click(Nothing, EventArgs.Empty)
        Assert.Equal(0, m_grid.RowCount)
        Assert.False(m_form.mnuOut.Enabled)
        m_form.mnuLineAdd_Click(Nothing, EventArgs.Empty)
        ' The row header of the added row shows its 1-based row number.
        Assert.Equal("1", m_grid.Rows(0).HeaderCell.Value)
    End Sub

    <Fact>
    Sub SortDialogsReorderGrids()
        ' Column 8 is ページ; row 0 (P1) gets page 9 while rows 1 and 2 keep page 1.
        m_grid(8, 0).Value = "9"
        m_grid.CurrentCell = m_grid(2, 0)
        ' Pressing _Command1_1 leaves the grid as it was, so row 0 is still P1.
        Answer(OnForm(Of frmSort)(Sub(d) d._Command1_1.PerformClick()))
        m_form.mnuSort_Click(Nothing, EventArgs.Empty)
        Assert.Equal("P1", m_grid(0, 0).Value)
        Answer(OnForm(Of frmSort)(Sub(d)
                                      d.Option1(1).Checked = True
                                      d._Command1_0.PerformClick()
                                  End Sub))
        m_form.mnuSort_Click(Nothing, EventArgs.Empty)
        Assert.Equal("1", GetSetting("Ixvidex", "ACAD-HotMarker", "SortOption", ""))
        ' With option 1 the rows come out P2, P2, P1, so the P1 row with page 9 ends up below the
        ' two rows with page 1.
        Assert.Equal("P2|P2|P1", m_grid(0, 0).Value & "|" & m_grid(0, 1).Value & "|" & m_grid(0, 2).Value)
        ' 器具：配置アドレス順（空は後）と器具番号順
        m_form.SSTab1.SelectedIndex = 1
        Assert.Equal("P1|CB1|1|A01" & vbLf & "P1|TB10|1|" & vbLf & "P2|CB2|1|A02" & vbLf & "P2|TB2|1|", GridText(m_form.DataGridView3))
        m_form.DataGridView3(3, 1).Value = "A00"
        m_form.DataGridView3.CurrentCell = m_form.DataGridView3(1, 0)
        ' With tab 1 selected, the same sort menu opens frmSortKigu instead of frmSort.
        Answer(OnForm(Of frmSortKigu)(Sub(d) d._Command1_0.PerformClick()))
        m_form.mnuSort_Click(Nothing, EventArgs.Empty)
        ' TB10 now has A00, which comes before CB1's A01, so the default sort puts TB10 first.
        Assert.Equal("TB10|CB1", m_form.DataGridView3(1, 0).Value & "|" & m_form.DataGridView3(1, 1).Value)
        Answer(OnForm(Of frmSortKigu)(Sub(d)
                                          d.Option1(1).Checked = True
                                          d._Command1_0.PerformClick()
                                      End Sub))
        m_form.mnuSort_Click(Nothing, EventArgs.Empty)
        ' Option 1 puts CB1 back ahead of TB10 even though TB10 has the lower address.
        Assert.Equal("CB1|TB10", m_form.DataGridView3(1, 0).Value & "|" & m_form.DataGridView3(1, 1).Value)
    End Sub

    <Fact>
    Sub SettingsAreSavedAndRead()
        Answer(OnForm(Of frmBanMode)(Sub(d)
                                         d.Check1.Checked = False
                                         d._Command1_0.PerformClick()
                                     End Sub))
        m_form._mnuCustom1_0.PerformClick()
        Assert.False(g_isBanModeReg)
        Assert.Equal("0", GetSetting("Ixvidex", "ACAD-HotMarker", "BanMode", ""))
        Answer(OnForm(Of frmDan)(Sub(d)
                                     d.Option1(2).Checked = True
                                     d.Text1(2).Text = ""
                                     d._Command1_0.PerformClick()
                                     d.Text1(2).Text = "["
                                     d.Text1(3).Text = "]"
                                     d._Command1_0.PerformClick()
                                 End Sub), Reply(DialogResult.OK))
        m_form._mnuCustom1_1.PerformClick()
        Assert.Equal({"セパレータを入力してください"}, Messages)
        Assert.Equal(2, g_nDan)
        ' The separator is Text1(2) followed by Text1(3), so "[" and "]" give "[]" in slot 1.
        Assert.Equal("[]", g_szSep(1))
        ' A g_nDan of 2 shows as "(3段書き)", and the later value 1 shows as "(2段書き)".
        Assert.Equal("(3段書き)", m_form.Label2.Text)
        Answer(OnForm(Of frmGyou)(Sub(d)
                                      d.Option2(1).Checked = True
                                      d._Command1_0.PerformClick()
                                  End Sub))
        m_form._mnuCustom1_2.PerformClick()
        Assert.Equal(2000, g_nFileMaxLines)
        m_form._mnuCustom2_1.PerformClick()
        ' Checking _mnuCustom2_1 unchecks both _mnuCustom2_0 and the ampc item, so the three act
        ' as one choice.
        Assert.Equal({False, True, False}, {m_form._mnuCustom2_0.Checked, m_form._mnuCustom2_1.Checked, m_form._mnuAmpcFileStripMenuItem.Checked})
        m_form.ZenkakumojiToolStripMenuItem.PerformClick()
        Assert.Equal("0", GetSetting("Ixvidex", "ACAD-HotMarker", "zenkakumoji", ""))
        ' 段数ラベルのダブルクリックで 3段→なし→2段
        RaiseHandler(m_form, "Label2_DoubleClick", EventArgs.Empty)
        Assert.Equal("(段数なし)", m_form.Label2.Text)
        RaiseHandler(m_form, "Label2_DoubleClick", EventArgs.Empty)
        Assert.Equal("(2段書き)", m_form.Label2.Text)
        GetReg()
        ' GetReg reads the saved settings back, which shows each change was stored and not only
        ' set in the globals. The values are g_nDan 1 from the double-click cycle, 2000 lines and
        ' file format 1.
        Assert.Equal({1, 2000, 1}, {g_nDan, g_nFileMaxLines, g_nFileFormat})
    End Sub

    <Fact>
    Sub MultiplyDeviceCounts()
        m_form.SSTab1.SelectedIndex = 1
        Dim g As DataGridView = m_form.DataGridView3
        For Each sz In {"0", "12", "x"}
            m_form.Num1.Text = sz
            Answer(Reply(DialogResult.OK))
            ' Leaving Num1 runs the check, and each of the three bad entries shows one message,
            ' answered by its queued OK.
            RaiseHandler(m_form, "Num1_Leave", EventArgs.Empty)
        Next
        Assert.Equal({"０、または、負数は入力できません", "数値は一桁にしてください", "数値として認識できない文字が含まれています"}, Messages)
        g(2, 1).Value = 3000
        g.ClearSelection()
        g(2, 0).Selected = True : g(2, 1).Selected = True
        m_form.CmdKiguMulX.PerformClick()
        ' Only the two selected rows change. Row 0 goes from 1 to 12 and row 1's 3000 is capped at
        ' 999, while rows 2 and 3 keep 1.
        Assert.Equal({12, 999, 1, 1}, Enumerable.Range(0, 4).Select(Function(r) CInt(g(2, r).Value)).ToArray())
    End Sub

    <Fact>
    Sub GridHeaderKeysAndBan()
        ' A left click on column 5's header (row index -1) selects the 線径 cell of each of the
        ' three rows and nothing else.
        RaiseHandler(m_form, "DataGridView2_ColumnHeaderMouseClick", New DataGridViewCellMouseEventArgs(5, -1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))
        Assert.Equal(3, m_grid.SelectedCells.Count)
        Assert.True(m_grid.SelectedCells.Cast(Of DataGridViewCell).All(Function(c) c.ColumnIndex = 5))
        ' 盤を変えると行データの盤も変わる
        m_grid(0, 1).Value = "P9"
        Assert.Equal("P9", m_grid.Rows(1).Tag.Ban)
        ' 個数は数字だけ、線番は全角を断る
        Dim Typed = Function(col As Integer, c As Char) As Boolean
                        m_grid.CurrentCell = m_grid(col, 0)
                        Dim e As New KeyPressEventArgs(c)
                        RaiseHandler(m_form, "TextBox_keyPress", e)
                        ' A key counts as accepted when the handler leaves Handled False.
                        Return Not e.Handled
                    End Function
        ' 個数 (column 7) takes the digit 5 but refuses a letter and the full-width digit. 線番
        ' (column 2) takes a letter but refuses a full-width kana.
        Assert.Equal({True, False, False, True, False}, {Typed(7, "5"c), Typed(7, "a"c), Typed(7, "５"c), Typed(2, "a"c), Typed(2, "あ"c)})
    End Sub

    <Fact>
    Sub ConfirmOverwriteButtonsSetResult()
        Dim results As New List(Of Short)
        For Each name In {"CmdYes", "CmdAllWrite", "CmdNo", "CmdCancel"}
            Dim c As New FrmConfirmOverwrite With {.szConfirmPath = "X.Tub"}
            Dim szButton As String = name
            Answer(OnForm(Of FrmConfirmOverwrite)(Sub(d)
                                                      Messages.Add(d.Message.Text)
                                                      ' CallByName fetches the button by its property
                                                      ' name, so each pass presses a different button on a
                                                      ' fresh dialog.
                                                      CallByName(d, szButton, CallType.Get).PerformClick()
                                                  End Sub))
            c.ShowDialog()
            results.Add(c.nRes)
        Next
        ' The buttons set nRes to Yes 0, AllWrite 1, No -1 and Cancel -2.
        Assert.Equal(New Short() {0, 1, -1, -2}, results.ToArray())
        Assert.Equal("ファイルX.Tubは既に存在します" & vbCrLf & "上書きしますか？", Messages(0))
    End Sub
End Class

Public Class VersionTests
    <Fact>
    Sub BeforeVersion23LongBanNamesGetShortFolders()
        DeleteSettings()
        Dim szDir As String = NewTempDir()
        Dim f As Form1 = OpenMainWindow()
        Try
            Dim szOut As String = OutputTube(f, szDir, "PANEL-A01,1,IV,2,黒,CB1,1,1,,S1,", "PANEL-A02,2,IV,2,黒,CB1,1,1,,S1,")
            ' Without the version key, the two 盤 names share their first eight characters
            ' "PANEL-A0", so the folders become PANEL-A0.001 and PANEL-A0.002.
            Assert.Equal("PANEL-A0.001/CTK.lst200.Tub=1>2/" & vbLf & "PANEL-A0.002/CTK.lst200.Tub=2>2/", FilesText(szOut))
        Finally
            CloseMainWindow(f)
            IO.Directory.Delete(szDir, True)
        End Try
    End Sub

    <Fact>
    Sub Version23NamesTubeMarkerAndKeepsLongFolderNames()
        DeleteSettings()
        Dim szDir As String = NewTempDir()
        Dim key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\Ixvidex\ACAD-DENKI")
        ' With Version 23.1 under ACAD-DENKI, the form gets the tube-marker title and keeps the
        ' full 盤 names as folder names.
        key.SetValue("Version", "23.1")
        key.Close()
        Dim f As Form1 = Nothing
        Try
            f = OpenMainWindow()
            Assert.Equal("チューブマーカーリンクプログラム", f.Text)
            Assert.Equal(5, f._mnuCustom1_3.DropDownItems.Count)
            Dim szOut As String = OutputTube(f, szDir, "PANEL-A01,1,IV,2,黒,CB1,1,1,,S1,", "PANEL-A02,2,IV,2,黒,CB1,1,1,,S1,")
            Assert.Equal({"PANEL-A01", "PANEL-A02"}, IO.Directory.GetDirectories(szOut).Select(Function(x) IO.Path.GetFileName(x)).OrderBy(Function(x) x).ToArray())
        Finally
            If f IsNot Nothing Then CloseMainWindow(f)
            Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Ixvidex\ACAD-DENKI")
            IO.Directory.Delete(szDir, True)
        End Try
        ' Once the key is gone, isOver22 gives False and g_szAppName holds the HotMarker name
        ' again.
        Assert.False(isOver22())
        Assert.Equal("ホットマーカーリンクプログラム", g_szAppName)
    End Sub
End Class
