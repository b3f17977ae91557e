Option Strict Off
Option Explicit On
''' <summary>
''' スタブ: Windows の kernel32.dll の代わり（Mono では kernel32 を呼べないため）。
''' プログラムが呼ぶ LoadLibrary / FreeLibrary / FindFirstFile / FindClose / DeleteFile だけを
''' .NET で実際に行う。ハンドルは本モジュール内の番号で、Windows のハンドルではない。
''' </summary>
Module Kernel32
    Private Const INVALID_HANDLE_VALUE As Integer = -1
    Private l_nNextHandle As Integer = &H1000
    Private l_dicLibrary As New Dictionary(Of Integer, System.Reflection.Assembly)
    Private l_dicFind As New Dictionary(Of Integer, String)

    ' ファイルが存在し、アセンブリとして読み込めた場合のみハンドルを返す。失敗時は 0
    Public Function LoadLibrary(ByVal lpLibFileName As String) As Integer
        Dim szPath As String = DnkVBTool.RTrim0(lpLibFileName)
        If Not System.IO.File.Exists(szPath) Then Return 0
        Try
            Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(szPath)
            l_nNextHandle += 1
            l_dicLibrary(l_nNextHandle) = asm
            Return l_nNextHandle
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Public Function FreeLibrary(ByVal hLibModule As Integer) As Integer
        Return IIf(l_dicLibrary.Remove(hLibModule), 1, 0)
    End Function

    ' ファイルまたはフォルダがあれば検索ハンドル、なければ INVALID_HANDLE_VALUE を返す。
    ' lpFindFileData は埋めない（呼び出し元は使っていない）
    Public Function FindFirstFile(Of T)(ByVal lpFileName As String, ByRef lpFindFileData As T) As Integer
        Dim szPath As String = DnkVBTool.RTrim0(lpFileName)
        ' Wildcards are not matched here, unlike in Windows FindFirstFile, so a pattern gives
        ' INVALID_HANDLE_VALUE.
        If Not (System.IO.File.Exists(szPath) Or System.IO.Directory.Exists(szPath)) Then Return INVALID_HANDLE_VALUE
        l_nNextHandle += 1
        l_dicFind(l_nNextHandle) = szPath
        Return l_nNextHandle
    End Function

    Public Function FindClose(ByVal hFindFile As Integer) As Integer
        Return IIf(l_dicFind.Remove(hFindFile), 1, 0)
    End Function

    ' 削除できれば 1、できなければ 0
    Public Function DeleteFile(ByVal lpFileName As String) As Integer
        Try
            ' File.Delete ignores a missing file, so this returns 1 where Windows DeleteFile
            ' returns 0.
            System.IO.File.Delete(DnkVBTool.RTrim0(lpFileName))
            Return 1
        Catch ex As Exception
            Return 0
        End Try
    End Function
End Module
