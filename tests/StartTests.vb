Option Strict Off
Option Explicit On
''' <summary>
''' 起動（ライセンス拒否・多重起動）と終了（ジョブ 1, 14）
''' </summary>
Public Class StartTests
    ''' <summary>
    ''' Resolves four directories up from the test's base directory to the application's Debug net48
    ''' output, which is where both the launcher and the exe are expected to be.
    ''' </summary>
    Private ReadOnly m_szBin As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../src/bin/Debug/net48"))

    ' 利用者と同じく、プログラム名の Mono (NORLARIA) で NORLARIA.exe をリストファイル付きで起動する
    Private Function Start(ByVal szList As String) As Process
        ' The exe path and the list path are each wrapped in double quotes, so a list path with a
        ' space, such as "a list.txt", reaches the program as one argument.
        Dim psi As New ProcessStartInfo(IO.Path.Combine(m_szBin, "NORLARIA"), """" & IO.Path.Combine(m_szBin, "NORLARIA.exe") & """ """ & szList & """") With {.UseShellExecute = False}
        Return Process.Start(psi)
    End Function

    ' MsgBox（題名 NORLARIA）が n 個出るまで待つ
    Private Sub WaitMessageBoxes(ByVal n As Integer)
        ' Polls at most 200 times with 100 ms sleeps, so the wait gives up after about 20 seconds
        ' plus the running time of each xdotool call.
        For i As Integer = 1 To 200
            ' The anchored pattern matches only windows whose name is exactly the title, and
            ' xdotool prints one window id per line.
            Dim p As Process = Process.Start(New ProcessStartInfo("xdotool", "search --name ^NORLARIA$") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim szOut As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            ' Any count of at least n succeeds, and the extra 500 ms pause comes before the caller
            ' sends its next key.
            If szOut.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Length >= n Then Threading.Thread.Sleep(500) : Return
            Threading.Thread.Sleep(100)
        Next
        Throw New TimeoutException("message box")
    End Sub

    Private Sub PressEnter()
        ' The key goes to whichever window has focus, and waiting for xdotool to exit makes sure
        ' it is sent before the next assertion runs.
        Process.Start(New ProcessStartInfo("xdotool", "key Return") With {.UseShellExecute = False}).WaitForExit()
    End Sub

    <Fact>
    Sub LicenceIsRefusedAndSecondInstanceIsRefused()
        Dim szDir As String = NewTempDir()
        Dim szListA As String = MakeList(IO.Path.Combine(szDir, "a list.txt"), "P1,1,IV,2,黒,CB1,1,1,,S1,")
        Dim szListB As String = MakeList(IO.Path.Combine(szDir, "b.txt"), "P1,1,IV,2,黒,CB1,1,1,,S1,")
        Dim a As Process = Start(szListA)
        Dim b As Process = Nothing
        Try
            ' Only instance a is running at this point, so the first box is its own, and a must
            ' still be alive while that box is shown.
            WaitMessageBoxes(1)
            Assert.False(a.HasExited)
            ' 2 つ目は「複数同時に起動できません」で終わり、リストファイルは消さない
            b = Start(szListB)
            WaitMessageBoxes(2)
            ' This Enter is expected to close b's box, because b's box is the one that appeared
            ' last.
            PressEnter()
            Assert.True(b.WaitForExit(10000))
            Assert.True(IO.File.Exists(szListB))
            ' 1 つ目はライセンスを拒まれ、リストファイルを消して終わる
            Assert.False(a.HasExited)
            PressEnter()
            Assert.True(a.WaitForExit(10000))
            Assert.False(IO.File.Exists(szListA))
        Finally
            ' The cleanup runs even when an assertion fails, so no stray process or temporary
            ' folder is left behind.
            If Not a.HasExited Then a.Kill()
            If b IsNot Nothing AndAlso Not b.HasExited Then b.Kill()
            IO.Directory.Delete(szDir, True)
        End Try
        ' The license check is also called inside the test process, and it must return a nonzero
        ' result for this key.
        Assert.NotEqual(0, CheckLicense("ACAD-HMLINK", 0))
    End Sub

    <Fact>
    Sub ExitAsksThenSavesSettingsAndReleasesDll()
        ' Clears saved settings so that the values read back at the end can only have come from
        ' this exit.
        DeleteSettings()
        Dim f As Form1 = OpenMainWindow()
        f.Bounds = New System.Drawing.Rectangle(25, 35, 700, 500)
        g_nDan = 2
        Dim szTmp As String = IO.Path.Combine(CurDir(), "_kigu_.txt")
        IO.File.WriteAllText(szTmp, "")
        ' Sets the private temporary-file field through reflection, so that the exit path has an
        ' existing file to delete.
        GetType(Form1).GetField("l_szTmpKiguPath", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(f, szTmp)
        ' Cancel is answered first, so the checks that follow show that refusing the prompt keeps
        ' the window and the temporary file.
        Answer(Reply(DialogResult.Cancel))
        f.mnuEnd_Click(Nothing, EventArgs.Empty)
        Assert.Equal({"終了してよろしいですか？"}, Messages)
        Assert.True(f.Visible)
        Assert.True(IO.File.Exists(szTmp))
        Answer(Reply(DialogResult.OK))
        f.mnuEnd_Click(Nothing, EventArgs.Empty)
        ' Processes pending messages so that closing and disposal finish before IsDisposed is
        ' checked.
        Application.DoEvents()
        Assert.True(f.IsDisposed)
        Assert.False(IO.File.Exists(szTmp))
        Assert.Equal(0, DllHandle)
        ' The expected values come from the Bounds set above (25, 35, 700, 500), the normal
        ' WindowState 0, and g_nDan = 2.
        Assert.Equal({"25", "35", "700", "500", "0", "2"}, {"X", "Y", "W", "H", "WindowState", "Dan"}.Select(Function(k) GetSetting("Ixvidex", "ACAD-HotMarker", k, "")).ToArray())
    End Sub
End Class
