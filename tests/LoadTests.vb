Option Strict Off
Option Explicit On
Public Class LoadTests
    Implements IDisposable
    Private ReadOnly m_szDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "norlaria-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        IO.Directory.CreateDirectory(m_szDir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.Directory.Delete(m_szDir, True)
    End Sub

    Private Function MakeList(ByVal ParamArray rows() As String) As String
        Dim szPath As String = IO.Path.Combine(m_szDir, "list" & Guid.NewGuid().ToString("N").Substring(0, 6) & ".txt")
        Dim lines As New List(Of String) From {"HEADER", "", String.Join(vbTab, {"盤", "線番", "線種", "線径", "色", "器具", "端子", "ページ", "キー", "シート", "配置アドレス"}), "", ""}
        For Each r In rows
            lines.Add(String.Join(vbTab, r.Split(","c).Select(Function(x) """" & x & """")))
        Next
        IO.File.WriteAllLines(szPath, lines)
        Return szPath
    End Function

    <Fact>
    Sub OpenFileBuildsBothGrids()
        Dim f As Form1 = OpenMainWindow()
        Try
        Dim szList As String = MakeList("P1,1,IV,1.25,黒,CB1,1,1,,S1,A01", "P1,1,IV,1.25,黒,TB10,2,1,,S1,", "P1,1,IV,1.25,黒,TB2,3,1,,S1,", "P1,2,IV,2,黒,CB1,2,1,,S1,A01")
        Answer(ChooseFile(szList))
        f.mnuOpenFile_Click(Nothing, EventArgs.Empty)
        AssertAllAnswered()
        Assert.Empty(Messages)
        Dim dump As New List(Of String)
        For r = 0 To f.DataGridView2.RowCount - 1
            dump.Add(String.Join("|", Enumerable.Range(0, f.DataGridView2.ColumnCount).Select(Function(c) CStr(f.DataGridView2(c, r).Value))))
        Next
        For r = 0 To f.DataGridView3.RowCount - 1
            dump.Add(String.Join("|", Enumerable.Range(0, f.DataGridView3.ColumnCount).Select(Function(c) CStr(f.DataGridView3(c, r).Value))))
        Next
        IO.File.WriteAllText("/tmp/dump.txt", String.Join(vbLf, dump))
        Assert.Equal("", String.Join(vbLf, dump))
        Finally
            CloseMainWindow(f)
        End Try
    End Sub
End Class
