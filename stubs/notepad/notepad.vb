Option Strict Off
Option Explicit On
''' <summary>
''' スタブ: Windows のメモ帳 (notepad) の代わり。Shell("notepad ""ファイル""") で起動され、
''' 渡されたファイルの内容を標準出力に表示する。
''' </summary>
Module Notepad
    Function Main(ByVal args() As String) As Integer
        If args.Length = 0 Then Return 1
        Console.Write(System.IO.File.ReadAllText(String.Join(" ", args)))
        Return 0
    End Function
End Module
