Option Strict Off
Option Explicit On
Imports System.Reflection
''' <summary>
''' テスト用の補助。Main のライセンス確認の後と同じ手順でメイン画面を開き、
''' 開いたダイアログ（MsgBox、ファイルダイアログ、設定画面）に順に答える。
''' </summary>
Module TestHelper
    ' MsgBox に表示された文字列
    Public Messages As New List(Of String)
    ''' <summary>
    ''' Queue of pending answers, in which each handler returns True only when it has handled the
    ''' form it is given, and only the head is ever tried.
    ''' </summary>
    Private l_qAnswer As New Queue(Of Func(Of Form, Boolean))
    ''' <summary>
    ''' Holds forms that are still visible after being answered, so the next queued answer is not
    ''' offered to the same form.
    ''' </summary>
    Private l_lstDone As New List(Of Form)
    ''' <summary>
    ''' Created on the first Answer call and never stopped; as a background thread it does not keep
    ''' the test process alive.
    ''' </summary>
    Private l_thWatch As Threading.Thread
    ''' <summary>
    ''' Time the last Tick was posted; Tick resets it to Nothing (Date.MinValue), which makes the
    ''' next Watch pass post again at once.
    ''' </summary>
    Private l_dtTickPosted As Date
    ''' <summary>
    ''' Time an unanswered modal form was first seen; Nothing means no timer is running.
    ''' </summary>
    Private l_dtUnexpected As Date

    ' Main のライセンス確認より後の手順（Form1 を作る前まで）
    Sub BehindLicence()
        CR = ControlChars.CrLf : TB = ControlChars.Tab : SEP = ";"
        g_szRegRoot = "ACAD-HotMarker"
        GetReg()
        GetIgnoreSenbanValue()
        ' Only sets the variable when it is missing, pointing it at build/CommonFiles before
        ' OpenDLL runs; the test fails if the DLL does not open.
        If Environment.GetEnvironmentVariable("CommonProgramFiles") Is Nothing Then
            Environment.SetEnvironmentVariable("CommonProgramFiles", IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../build/CommonFiles")))
        End If
        Assert.True(OpenDLL())
    End Sub

    ' Mono の実行時引数（Command() が読む）を、利用者が起動したときと同じにする
    <Runtime.InteropServices.DllImport("__Internal")>
    Private Function mono_runtime_set_main_args(ByVal argc As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPArray, ArraySubType:=Runtime.InteropServices.UnmanagedType.LPStr)> ByVal argv() As String) As Integer
    End Function

    ' メイン画面を開く。szList はコマンドラインで渡すリストファイル
    Function OpenMainWindow(Optional ByVal szList As String = Nothing) As Form1
        BehindLicence()
        ' 新しく起動したときと同じく、前回の出力先はない
        bPrevExecute = False
        ' The first argument is the program name, just as argv[0] would be, and the list path
        ' follows only when one is given.
        Dim args As New List(Of String) From {"NORLARIA.exe"}
        If szList IsNot Nothing Then args.Add(szList)
        mono_runtime_set_main_args(args.Count, args.ToArray())
        ' Cleared before Form1 is constructed, so messages shown while it loads are recorded and
        ' no stale answer is consumed.
        Messages.Clear()
        l_qAnswer.Clear()
        Dim f As New Form1
        f.Show()
        ' Lets the Load and Shown handlers run before the form is returned.
        Application.DoEvents()
        Return f
    End Function

    ' 終了確認に OK で答えてメイン画面を閉じる
    Sub CloseMainWindow(ByVal f As Form1)
        ' Returns early for a form that is already closed, so tests that closed it themselves can
        ' still call this.
        If f.IsDisposed Then Return
        Answer(Reply(DialogResult.OK))
        f.Close()
        Application.DoEvents()
        ' Drops the OK answer if no confirmation box used it.
        l_qAnswer.Clear()
    End Sub

    ' リストファイルを作る。先頭 5 行が見出し（3 行目が表題行）、各行は "," 区切りの値
    Function MakeList(ByVal szPath As String, ByVal ParamArray rows() As String) As String
        ' Builds five header lines: "HEADER", an empty line, the tab-joined row of 11 titles, and
        ' two more empty lines.
        Dim lines As New List(Of String) From {"HEADER", "", String.Join(vbTab, {"盤", "線番", "線種", "線径", "色", "器具", "端子", "ページ", "キー", "シート", "配置アドレス"}), "", ""}
        For Each r In rows
            ' Each row is split on commas and every value is quoted and tab-joined, so "a,,b"
            ' becomes "a", "" and "b"; quotes or commas inside a value are not escaped.
            lines.Add(String.Join(vbTab, r.Split(","c).Select(Function(x) """" & x & """")))
        Next
        IO.File.WriteAllLines(szPath, lines)
        Return szPath
    End Function

    ' 開く(O) メニューでリストファイルを読み込む
    Sub LoadList(ByVal f As Form1, ByVal szDir As String, ByVal ParamArray rows() As String)
        ' The answer must be queued before the click, because the modal file dialog blocks the
        ' click handler until Tick answers it.
        Answer(ChooseFile(MakeList(IO.Path.Combine(szDir, "list.txt"), rows)))
        f.mnuOpenFile_Click(Nothing, EventArgs.Empty)
        AssertAllAnswered()
    End Sub

    ' 画面のイベント（Private の Handles）を、利用者の操作と同じ引数で起こす
    Sub RaiseHandler(ByVal f As Form1, ByVal szHandler As String, ByVal e As EventArgs)
        ' A wrong handler name makes GetMethod return Nothing, so Invoke then throws; the sender
        ' is always Nothing.
        GetType(Form1).GetMethod(szHandler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {Nothing, e})
    End Sub

    ' 盤のリストを読み込み、OUT/CTK へチューブ出力して OUT を返す
    Function OutputTube(ByVal f As Form1, ByVal szDir As String, ByVal ParamArray rows() As String) As String
        Dim szOut As String = IO.Path.Combine(szDir, "OUT")
        LoadList(f, szDir, rows)
        IO.Directory.CreateDirectory(szOut)
        ' Two answers are queued, in order: the save dialog path, then OK for the message box that
        ' follows.
        Answer(ChooseFile(IO.Path.Combine(szOut, "CTK")), Reply(DialogResult.OK))
        f.mnuOut_Click(Nothing, EventArgs.Empty)
        Return szOut
    End Function

    ' グリッドの全行を "値|値|…" の行で返す
    Function GridText(ByVal g As DataGridView) As String
        Dim rows As New List(Of String)
        For r As Integer = 0 To g.RowCount - 1
            ' Copies r so that the lambda captures a separate variable for each row.
            Dim nRow As Integer = r
            rows.Add(String.Join("|", Enumerable.Range(0, g.ColumnCount).Select(Function(c) CStr(g(c, nRow).Value))))
        Next
        Return String.Join(vbLf, rows)
    End Function

    ' フォルダ以下の全ファイルを "相対パス=内容" で返す（改行は /、TAB は >）
    Function FilesText(ByVal szDir As String) As String
        ' Ordinal sort keeps the order the same under any culture, and the relative path cuts
        ' szDir plus one separator; only CRLF pairs become "/".
        Return String.Join(vbLf, IO.Directory.GetFiles(szDir, "*", IO.SearchOption.AllDirectories).OrderBy(Function(x) x, StringComparer.Ordinal).Select(Function(x) x.Substring(szDir.Length + 1) & "=" & IO.File.ReadAllText(x).Replace(vbCrLf, "/").Replace(vbTab, ">")))
    End Function

    ' 一時フォルダ
    Function NewTempDir() As String
        ' The "N" format gives 32 hex digits without hyphens, so each call makes a new folder.
        Dim szDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "norlaria-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(szDir)
        Return szDir
    End Function

    ' 設定を既定に戻す（テストクラスごとに最初に呼ぶ）
    Sub DeleteSettings()
        ' Any exception is swallowed, so calling this when nothing has been saved does nothing.
        Try
            DeleteSetting("Ixvidex", "ACAD-HotMarker")
        Catch ex As Exception
        End Try
    End Sub

    ' 次に開くダイアログへの答えを順に積む
    Sub Answer(ByVal ParamArray handlers() As Func(Of Form, Boolean))
        For Each h In handlers
            l_qAnswer.Enqueue(h)
        Next
        If l_thWatch Is Nothing Then
            ' 別スレッドで見張り、ダイアログのあるスレッドで Tick を実行する
            l_thWatch = New Threading.Thread(AddressOf Watch) With {.IsBackground = True}
            l_thWatch.Start()
        End If
    End Sub

    ' 未回答の答えが残っていないこと
    Sub AssertAllAnswered()
        ' Fails when a queued answer was never used, for example when an expected dialog did not
        ' appear.
        Assert.Empty(l_qAnswer)
    End Sub

    ' MsgBox に result のボタンで答え、文字列を Messages に残す
    Function Reply(ByVal result As DialogResult) As Func(Of Form, Boolean)
        Return Function(f As Form)
                   ' Matches by runtime type name and returns False for any other form, which
                   ' leaves the answer queued.
                   If f.GetType().Name <> "MessageBoxForm" Then Return False
                   Messages.Add(GetField(f, "msgbox_text"))
                   For Each b As Button In GetField(f, "buttons")
                       ' A button matches when its DialogResult equals result or its text without
                       ' "&" equals the enum name, for example "Cancel".
                       If b IsNot Nothing AndAlso (b.DialogResult = result Or b.Text.Replace("&", "") = result.ToString()) Then b.PerformClick() : Return True
                   Next
                   ' Thrown on the UI thread inside Tick when the box has no matching button.
                   Throw New InvalidOperationException("no button " & result.ToString & " for " & Messages.Last)
               End Function
    End Function

    ' ファイルダイアログにパスを入れて 開く/保存 を押す
    Function ChooseFile(ByVal szPath As String) As Func(Of Form, Boolean)
        Return Function(f As Form)
                   If f.GetType().Name <> "DialogForm" Then Return False
                   ' The form's owner field holds the dialog object whose private combo box and
                   ' open/save button are driven here.
                   Dim dlg As Object = GetField(f, "owner")
                   GetField(dlg, "fileNameComboBox").Text = szPath
                   GetField(dlg, "openSaveButton").PerformClick()
                   Return True
               End Function
    End Function

    ' 設定画面など、型 T の画面に act で答える
    Function OnForm(Of T As Form)(ByVal act As Action(Of T)) As Func(Of Form, Boolean)
        Return Function(f As Form)
                   ' TypeOf also accepts subclasses of T.
                   If Not TypeOf f Is T Then Return False
                   act(CType(f, T))
                   Return True
               End Function
    End Function

    ''' <summary>
    ''' Walks up the base types until one declares the field; if none does, t becomes Nothing and
    ''' the next GetField call throws.
    ''' </summary>
    Private Function GetField(ByVal o As Object, ByVal name As String) As Object
        Dim t As Type = o.GetType()
        Do
            Dim fi As FieldInfo = t.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
            If fi IsNot Nothing Then Return fi.GetValue(o)
            t = t.BaseType
        Loop
    End Function

    Private Sub Watch()
        Do
            Threading.Thread.Sleep(50)
            Try
                ' Reads OpenForms from the background thread, with errors swallowed, and takes the
                ' last live form so that Tick runs through that form's message loop, including the
                ' loop of a modal dialog.
                Dim frm As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.IsHandleCreated And Not x.IsDisposed)
                ' 投げた Tick が閉じた画面とともに消えても、0.5 秒後には投げ直す
                If frm IsNot Nothing AndAlso (Now - l_dtTickPosted).TotalMilliseconds > 500 AndAlso frm.IsHandleCreated Then
                    l_dtTickPosted = Now
                    frm.BeginInvoke(New MethodInvoker(AddressOf Tick))
                End If
            Catch ex As Exception
            End Try
        Loop
    End Sub

    Private Sub Tick()
        l_dtTickPosted = Nothing
        ' 同じ画面が再び開かれることもある（ファイルダイアログ）ので、閉じた画面は忘れる
        l_lstDone.RemoveAll(Function(x) Not x.Visible)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Visible Or l_lstDone.Contains(f) Then Continue For
            ' Only the head answer is tried; if it rejects this form, the loop moves on to the
            ' next form.
            If l_qAnswer.Count > 0 AndAlso l_qAnswer.Peek()(f) Then
                l_qAnswer.Dequeue()
                l_lstDone.Add(f)
                l_dtUnexpected = Nothing
                ' At most one answer is used per Tick.
                Exit For
            End If
            ' 答えのないダイアログ（モーダル）は 5 秒で閉じ、テストを止めない
            If f.Modal Then
                ' One timer is shared by all forms and starts at the first unanswered modal form
                ' seen.
                If l_dtUnexpected = Nothing Then l_dtUnexpected = Now
                If (Now - l_dtUnexpected).TotalSeconds > 5 Then
                    ' The note lets assertions on Messages detect a dialog that had no answer.
                    Messages.Add("(unexpected " & f.GetType().Name & ")")
                    l_dtUnexpected = Nothing
                    If f.GetType().Name = "DialogForm" Then
                        ' File dialogs are closed with their own cancel button, while other forms
                        ' are closed with DialogResult set to Cancel.
                        GetField(GetField(f, "owner"), "cancelButton").PerformClick()
                    Else
                        f.DialogResult = DialogResult.Cancel
                        f.Close()
                    End If
                End If
            End If
        Next
    End Sub
End Module
