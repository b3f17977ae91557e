Option Strict Off
Option Explicit On
''' <summary>
''' スタブ: DenkiNum.dll（メーカーのライブラリ）の代わり。プログラムが呼ぶ
''' SmartCompareFileName だけを持つ。ビルドすると build/CommonFiles/Ixvidex/DenkiNum.dll になり、
''' OpenDLL が CommonFilesDir\Ixvidex\DenkiNum.dll として見つけて読み込む。
''' </summary>
Public Module DenkiNum
    ''' <summary>
    ''' エクスプローラーのファイル名の並びで比べる。英字は大文字小文字を区別せず、
    ''' 数字の並びは数値で比べる（"TB2" は "TB10" より前）。
    ''' 返り値：strNumber1 が前なら負、同じなら 0、後なら正
    ''' </summary>
    Public Function SmartCompareFileName(ByRef strNumber1 As String, ByRef strNumber2 As String) As Integer
        Dim sz1 As String = strNumber1 & ""
        Dim sz2 As String = strNumber2 & ""
        Dim i1, i2, n1, n2, nRet As Integer
        Do While i1 < sz1.Length And i2 < sz2.Length
            If IsDigit(sz1(i1)) And IsDigit(sz2(i2)) Then
                ' 数字の並びを取り出し、先頭の 0 を除いて桁数、次に文字で比べる
                n1 = i1 : n2 = i2
                Do While i1 < sz1.Length AndAlso IsDigit(sz1(i1)) : i1 += 1 : Loop
                Do While i2 < sz2.Length AndAlso IsDigit(sz2(i2)) : i2 += 1 : Loop
                Dim szNum1 As String = sz1.Substring(n1, i1 - n1).TrimStart("0"c)
                Dim szNum2 As String = sz2.Substring(n2, i2 - n2).TrimStart("0"c)
                nRet = szNum1.Length - szNum2.Length
                If nRet = 0 Then nRet = String.CompareOrdinal(szNum1, szNum2)
            Else
                nRet = Char.ToUpperInvariant(sz1(i1)).CompareTo(Char.ToUpperInvariant(sz2(i2)))
                i1 += 1 : i2 += 1
            End If
            If nRet <> 0 Then Return Math.Sign(nRet)
        Loop
        ' 片方が先に終わった場合は短い方が前
        Return Math.Sign((sz1.Length - i1) - (sz2.Length - i2))
    End Function

    Private Function IsDigit(ByVal c As Char) As Boolean
        Return c >= "0"c And c <= "9"c
    End Function
End Module
