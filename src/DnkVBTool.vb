' Collects general helpers: fitting text into fixed-width fields measured in code page 932 bytes,
' substring replacement and deletion, plain splitting, a quote-aware CSV parser with its inverse
' join, conversion between integers and digit or letter strings, file checks and file operations,
' INI profile access, a registry lookup, and changes to window order and control state. Strings
' passed to the ANSI Windows calls get a trailing NUL, and text returned in fixed buffers is cut
' at the first NUL by RTrim0. The file routines use searchFile as their existence test, both
' before acting and to decide success afterwards, and IsLockFile relies on fopen returning 0 when
' an open fails. The module holds no variables, only constants, API declarations and stateless
' functions.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Module DnkVBTool
#Region "VB6から移植したフォームの位置制御命令"
    ''' <summary>
    ''' Insertion markers and flag bits for SetWindowPos; formTopMostShow uses only HWND_TOPMOST and
    ''' HWND_NOTOPMOST, combined with SWP_NOMOVE Or SWP_NOSIZE so that position and size stay as
    ''' they are.
    ''' </summary>
    Private Const HWND_TOP As Short = 0
    Private Const HWND_BOTTOM As Short = 1
    Private Const HWND_TOPMOST As Short = -1
    Private Const HWND_NOTOPMOST As Short = -2
    Private Const SW_NORMAL As Short = 1
    Private Const SWP_NOMOVE As Short = &H2s
    Private Const SWP_NOSIZE As Short = &H1s
    Private Const SWP_SHOWWINDOWS As Short = &H40s
    ''' <summary>
    ''' Command codes for GetWindow; SetReadOnlyCombo passes GW_CHILD to reach the first child
    ''' window of a combo box.
    ''' </summary>
    Public Const GW_CHILD As Short = 5
    Public Const GW_HWNDFIRST As Short = 0
    Public Const GW_HWNDLAST As Short = 1
    Public Const GW_HWNDNEXT As Short = 2
    Public Const GW_HWNDPREV As Short = 3
    Public Const GW_MAX As Short = 5
    Public Const GW_OWNER As Short = 4

    Private Declare Function SetWindowPos Lib "user32" (ByVal hWnd As Integer, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer
    Private Declare Function BringWindowToTop Lib "user32" (ByVal hWnd As Integer) As Integer

    ''' <summary>
    ''' Result of IsLockFile: -1 when searchFile finds nothing, 1 when the file cannot be opened for
    ''' append, 0 when it can.
    ''' </summary>
    Public Enum enumIsLockFileResult As Integer
        IS_LOCK_FILE_NOT_FOUND = -1  'ファイルが存在しない
        IS_LOCK_FILE_LOCKED = 1      'ファイルはロックされている
        IS_LOCK_FILE_UNLOCKED = 0    'ファイルはロックされていない
    End Enum

    ''' <summary>
    ''' Shows a message box through the ANSI MessageBox call, appending a NUL to each string; an
    ''' empty caption is replaced by the assembly name. The returned button code is cast to
    ''' MsgBoxResult, whose values match the Windows button IDs, and hWnd 0 gives the box no owner
    ''' window.
    ''' </summary>
    Public Function MsgDialog(ByVal lpText As String, Optional ByVal wType As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal lpCaption As String = "", Optional ByVal hWnd As Integer = 0) As MsgBoxResult
        If lpCaption = "" Then
            Return MessageBox(hWnd, lpText & Chr(0), My.Application.Info.AssemblyName & Chr(0), wType)
        Else
            Return MessageBox(hWnd, lpText & Chr(0), lpCaption & Chr(0), wType)
        End If
    End Function

#End Region

#Region "VB6から移植した文字列操作関数"

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '機能：文字列を指定文字列に変更
    'パラメータ：
    '             item：対象文字列
    '             fromLim：変更開始文字列
    '             toLim：変更終了文字列
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function changeStringInString(ByVal item As String, ByVal fromLim As String, ByVal toLim As String) As String
        ' The input is the result until the loop's buffer replaces it, so an empty item or an
        ' empty fromLim returns item unchanged; the empty-pattern guard also matters because a
        ' zero-length match would never advance intLoop.
        changeStringInString = item

        Dim lenItem As Integer = Len(item)
        If lenItem = 0 Then Exit Function

        Dim lenFromLim As Integer = Len(fromLim)
        If lenFromLim = 0 Then Exit Function

        Dim bufStr As String = ""

        Dim intLoop As Integer = 1
        ' Left-to-right, non-overlapping scan: on a match toLim is appended and the whole match
        ' skipped, otherwise one character is copied. Example: ("aXXXb", "XX", "-") gives "a-Xb",
        ' and an empty toLim turns replacement into deletion. Near the end Mid returns fewer
        ' characters than lenFromLim, so a partial tail never matches.
        While intLoop <= lenItem
            If Mid(item, intLoop, lenFromLim) = fromLim Then
                bufStr &= toLim
                intLoop += lenFromLim
            Else
                bufStr &= Mid(item, intLoop, 1)
                intLoop += 1
            End If
        End While

        Return bufStr

    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '機能：文字列を指定文字列で削除
    'パラメータ：
    '             item：対象文字列
    '             strLim：削除文字列
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function cutStringInString(ByVal item As String, ByVal strLim As String) As String
        ' Same scan as changeStringInString but dropping each match instead of replacing it:
        ' ("a--b-", "-") gives "ab". An empty item or empty strLim returns item as is.
        cutStringInString = item
        Dim lenItem As Integer = Len(item)
        If lenItem = 0 Then Exit Function

        Dim lenStrLim As Integer = Len(strLim)
        If lenStrLim = 0 Then Exit Function

        Dim bufStr As String = ""

        Dim intLoop As Integer = 1
        While intLoop <= lenItem
            If Mid(item, intLoop, lenStrLim) = strLim Then
                intLoop += lenStrLim
            Else
                bufStr &= Mid(item, intLoop, 1)
                intLoop += 1
            End If
        End While

        Return bufStr
    End Function

    '文字列のバイト数を返す
    Private Function LenB(ByVal str As String) As Integer
        Return System.Text.Encoding.GetEncoding(932).GetByteCount(str)
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '機能:文字列を左詰でセット
    'パラメータ:
    '           item:対象文字列
    '           nSize:文字列配置域の長さ (バイト)
    '           bFillSpace:スペースが足りない場合に空白を詰めるフラグ
    '戻り値:処理結果
    '            物理的な文字列半分を返します
    '変更履歴：
    '          2008.05.21(A-247)半角文字を含むとバイト数のカウントがずれるのを修正
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function LetString(ByVal item As String, ByVal nSize As Integer, Optional ByVal bFillSpace As Boolean = False) As String
        ' For nSize 0 or less the result is "" even when bFillSpace is set.
        Dim result As String = ""

        If nSize <= 0 Then Return result

        Dim totalBSize As Integer = 0
        Dim iCount As Integer = Len(item)
        If iCount > 0 Then
            Dim sp As Integer
            Dim ep As Integer
            Dim nSpace As Integer
            sp = 1
            ep = 0
            ' Characters are taken from the left until the next one would exceed nSize, so a
            ' two-byte character that does not fit is dropped whole and the loop stops there:
            ' "AあB" with nSize 2 keeps "A" with totalBSize 1, and padding then adds one space.
            For i As Integer = 1 To iCount
                ' The width counts code page 932 bytes as LenB does. With nSize 5, "ABC" yields
                ' "ABC" and totalBSize 3.
                nSpace = LenB(Mid(item, i, 1))
                If totalBSize + nSpace > nSize Then Exit For
                ep = i
                totalBSize += nSpace
            Next i

            ' ep stays 0 when even the first character is wider than nSize, so result stays "".
            If sp <= ep Then
                result = Mid$(item, sp, ep - sp + 1)
            End If
        End If

        If bFillSpace = True Then
            If nSize > totalBSize Then
                ' Padding appends nSize minus the counted bytes as spaces. "ABC" with nSize 5 gets
                ' two spaces, and "AB" with nSize 8 gets six.
                result &= Space(nSize - totalBSize)
            End If
        End If

        Return result
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '機能:文字列を右詰でセット
    'パラメータ:
    '           item:文字列
    '           nSize:文字列配置域の長さ (バイト)
    '           bFillSpace:スペースが足りない場合に空白を詰めるフラグ
    '戻り値:処理結果
    '            物理的な文字列半分を返します
    '変更履歴：
    '			2008.11.26 右寄せ、置換処理をLetStringを呼ばないよう修正
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function RetString(ByVal item As String, ByVal nSize As Integer, Optional ByVal bFillSpace As Boolean = False) As String
        ' Mirror of LetString that keeps the rightmost characters and pads on the left; nSize 0 or
        ' less returns "".
        Dim result As String = ""

        If nSize <= 0 Then Return result

        Dim totalBSize As Integer = 0
        Dim iCount As Integer = Len(item)
        If iCount > 0 Then
            Dim sp As Integer
            Dim ep As Integer
            Dim nSpace As Integer
            ' sp starts one past the end so that sp <= ep fails, leaving "", when not even the
            ' last character fits.
            sp = iCount + 1
            ep = iCount
            ' Scans from the end, so the kept part is a suffix: "ABC" with nSize 2 yields "BC".
            For i As Integer = iCount To 1 Step -1
                nSpace = LenB(Mid(item, i, 1))
                ' A character that would overflow stops the scan: "AあB" with nSize 2 keeps only
                ' "B" (1 byte), and with bFillSpace the result is " B".
                If totalBSize + nSpace > nSize Then Exit For
                sp = i
                totalBSize += nSpace
            Next i

            If sp <= ep Then
                result = Mid$(item, sp, ep - sp + 1)
            End If
        End If

        If bFillSpace = True Then
            If nSize > totalBSize Then
                result = Space(nSize - totalBSize) & result
            End If
        End If

        Return result
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '機能：文字列を指定文字列で分解し指定文字の配列に格納
    'パラメータ：
    '             item：対象文字列
    '             lim：区切文字列
    '             retAry：区切られた文字の配列
    '             max: 配列の数
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function breakline(ByVal item As String, ByVal lim As String, ByRef retAry() As String, ByVal max As Short) As Short
        ' Splits item at each occurrence of lim into retAry from index 0 and returns the number of
        ' pieces. With max 0 or less all pieces are kept: ("a,b,c", ",") fills "a", "b", "c" and
        ' returns 3; an item without lim yields one piece equal to item.
        Dim lenLim As Short = Len(lim)
        Dim intFind As Short
        Dim retCount As Short = 0

        Do

            intFind = InStr(item, lim)
            ' retAry grows by one slot per piece with Preserve, so the caller need not size it
            ' beforehand.
            ReDim Preserve retAry(retCount)
            If intFind = 0 Then
                retAry(retCount) = item
            Else
                retAry(retCount) = Mid(item, 1, intFind - 1)
                item = Mid(item, intFind + lenLim)
            End If
            retCount += 1
            ' With a positive max the loop stops after max pieces and the text after the last
            ' split is dropped: ("a,b,c", ",", max 2) stores "a" and "b" and returns 2.
            If max > 0 And max <= retCount Then Exit Do

            If intFind = 0 Then Exit Do
        Loop

        ' The array is then resized to upper bound max, which is max+1 slots, so in the example
        ' above retAry(2) holds Nothing; callers should go by the return value rather than UBound.
        If max > 0 Then
            ReDim Preserve retAry(max)
        End If

        Return retCount

    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '機能：文字列の右側を指定文字で削除する
    'パラメータ：
    '             strItem：対象文字列
    '             charTmp：削除文字列
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function RTrimChar(ByVal strItem As String, ByVal charTmp As String) As String
        ' Strips trailing copies of the first character of charTmp only; an empty charTmp returns
        ' strItem unchanged. Example: ("ab--", "-x") gives "ab", and a string made only of that
        ' character gives "".
        Dim lentmp As Integer
        lentmp = Len(charTmp)
        If lentmp <= 0 Then Return strItem

        charTmp = Left$(charTmp, 1)

        Dim lenStr As Short
        lenStr = Len(strItem)
        If lenStr = 0 Then Return ""

        Dim j As Short
        For j = lenStr To 1 Step -1
            If Mid$(strItem, j, 1) <> charTmp Then
                Return Left$(strItem, j)
            End If
        Next
        Return ""
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '機能：文字列の最後にある0x00以降を削除する
    'パラメータ：
    '             strItem：文字列
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function RTrim0(ByVal strItem As String) As String

        ' Cuts at the first NUL, so "ab" & Chr(0) & "cd" becomes "ab"; a string without NUL comes
        ' back unchanged. Used throughout to read text out of fixed API buffers.
        RTrim0 = strItem

        Dim i As Integer
        i = InStr(strItem, Chr(0))
        If i <= 0 Then Exit Function

        If i = 1 Then
            RTrim0 = ""
        Else
            RTrim0 = Mid$(strItem, 1, i - 1)
        End If

    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '機能：文字列を数値に変換する
    'パラメータ：
    '             strItem：変換対象文字列
    '             kubun：関数名に定数の場合は’None’、関数名に変数の場合は"Cst","Var"、整数の場合は，"Int"を記入して下さい。
    '                    Const Str2UInt_Kubun_None = 0
    '                    Const Str2UInt_Kubun_Oct = 1
    '                    Const Str2UInt_Kubun_Hex = 2
    '                    Const Str2UInt_Kubun_Cst = 3
    '                    Const Str2UInt_Kubun_Var = 4
    '                    Const Str2UInt_Kubun_Int = 5
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function Str2UInt(ByVal strItem As String, ByVal kubun As Short) As Integer
        Const Str2UInt_Kubun_None = 0
        Const Str2UInt_Kubun_Oct = 1
        Const Str2UInt_Kubun_Hex = 2
        Const Str2UInt_Kubun_Cst = 3
        Const Str2UInt_Kubun_Var = 4
        Const Str2UInt_Kubun_Int = 5

        ' -1 marks a character outside the chosen alphabet; an empty or blank string skips the
        ' loop and returns 0.
        Str2UInt = -1

        ' Input is trimmed and upper-cased, so "ff" with kubun 2 reads as "FF" = 255.
        strItem = UCase(Trim(strItem))

        Dim chrSrhStr As String
        Dim i As Short
        Dim pPow As Short
        Dim offsetStartNumber As Short
        Dim pBase As Short

        Select Case kubun
            Case Str2UInt_Kubun_Oct
                offsetStartNumber = 1
                pBase = 8
                chrSrhStr = "01234567"
            Case Str2UInt_Kubun_Hex
                offsetStartNumber = 1
                pBase = 16
                chrSrhStr = "0123456789ABCDEF"
            Case Str2UInt_Kubun_Cst
                offsetStartNumber = 0
                pBase = 24
                chrSrhStr = "ABCDEFGHJKLMNPQRSTUVWXYZ"
            Case Str2UInt_Kubun_Var
                offsetStartNumber = 0
                pBase = 26
                chrSrhStr = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
            Case Else
                offsetStartNumber = 1
                pBase = 10
                chrSrhStr = "0123456789"
        End Select

        Dim lastPow As Short
        Dim retVal As Integer = 0
        lastPow = Len(strItem)
        ' The rightmost character counts as its zero-based position in the alphabet; earlier ones
        ' subtract offsetStartNumber, which is 1 for digit alphabets (plain positional value) and
        ' 0 for letters (position plus one). Example with kubun 4: "A" is 0, "Z" 25, "AA" is
        ' 1*26+0 = 26, "BA" is 2*26+0 = 52.
        For pPow = 1 To lastPow
            i = InStr(chrSrhStr, Mid$(strItem, pPow, 1))
            If i <= 0 Then Exit Function
            If pPow = lastPow Then
                retVal = retVal * pBase + i - 1
            Else
                retVal = retVal * pBase + i - offsetStartNumber
            End If
        Next pPow
        Str2UInt = retVal

    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '機能：数値を文字列に変換する
    'パラメータ：
    '             lngItem：変換対象数値
    '             kubun：関数名に定数の場合は’None’、関数名に変数の場合は"Cst","Var"、整数の場合は，"Int"を記入して下さい。
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '**=========================*
    '**機能:数値を文字列へ変換する
    '*'引数:
    '   Arg1 : 変換したい数値(10進数)
    '   Arg2 : 種別名 "OCT","HEX","CST","VAR",その他はInt
    '*'戻値:
    '   数値文字列
    '*機能説明:
    '   指定されいる数値をOCT,HEX,CST,VAR等の文字列表記に変換する。
    '   引数のArg1はINT型変数内に納まる範囲で設定して下さい.
    '戻り値の範囲について: Arg2がOCT,HEXの場合は符号無しの範囲で表記され
    '                        CST,VARの場合は1をAとして表記されます。
    '*=========================**
    '** UInt2Str(Arg1,Arg2)
    '**=========================*

    Public Function UInt2Str(ByVal lngItem As Integer, ByVal kubun As Short) As String
        ' Writes lngItem in the same alphabets as Str2UInt, chosen by the same kubun codes;
        ' negative input returns "".
        Const UInt2Str_Kubun_None = 0
        Const UInt2Str_Kubun_Oct = 1
        Const UInt2Str_Kubun_Hex = 2
        Const UInt2Str_Kubun_Cst = 3
        Const UInt2Str_Kubun_Var = 4
        Const UInt2Str_Kubun_Int = 5

        UInt2Str = ""

        Dim i As Short
        Dim j As Short
        Dim offsetStartNumber As Short
        Dim pBase As Short
        Dim retStr As String
        Dim pPow As Integer

        If lngItem < 0 Then Return ""

        Dim chrSrhStr As String
        Select Case kubun
            Case UInt2Str_Kubun_Oct
                offsetStartNumber = 1
                pBase = 8
                chrSrhStr = "01234567"
            Case UInt2Str_Kubun_Hex
                offsetStartNumber = 1
                pBase = 16
                chrSrhStr = "0123456789ABCDEF"
            Case UInt2Str_Kubun_Cst
                offsetStartNumber = 0
                pBase = 24
                chrSrhStr = "ABCDEFGHJKLMNPQRSTUVWXYZ"
            Case UInt2Str_Kubun_Var
                offsetStartNumber = 0
                pBase = 26
                chrSrhStr = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
            Case Else
                offsetStartNumber = 1
                pBase = 10
                chrSrhStr = "0123456789"
        End Select

        retStr = ""
        pPow = 1
        Do
            ' Digits come out least significant first through Mod and division; the loop runs at
            ' least once, so 0 gives the alphabet's first character ("0", or "A" for letters).
            i = lngItem Mod pBase
            lngItem = Int((lngItem - i) / pBase)
            If retStr = "" Then
                retStr = Mid$(chrSrhStr, i + 1, 1)
            Else
                ' The leading digit, reached when the quotient becomes 0, is shifted by
                ' offsetStartNumber: with letters a value v maps to the v-th character, so 26 with
                ' kubun 4 gives digits 1 and 0, written "AA", which Str2UInt reads back as 26. For
                ' digit alphabets the shift is 1 and nothing changes: 255 with kubun 2 gives "FF".
                If lngItem = 0 Then
                    retStr = Mid$(chrSrhStr, i + offsetStartNumber, 1) & retStr
                Else
                    retStr = Mid$(chrSrhStr, i + 1, 1) & retStr
                End If
            End If
            pPow *= pBase
        Loop Until lngItem = 0

        UInt2Str = retStr

    End Function

#End Region
#Region "CSV解析処理命令"

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '機能：CSV形式の文字列をlim,qutから分解し配列に格納
    'パラメータ：
    '             item：対象文字列
    '             lim：区切文字列
    '             qut:クォート文字列
    '             arryRet：区切られた文字の配列
    '
    '             breakline関数と異なり先頭に一つも文字が無かった場合
    '             　0が戻ります。
    '
    '             先頭にlimが存在した場合そこを起点に空の値が格納されます。
    '             qutが重なった場合は一つのqutとして扱います。
    '             引用符の開始位置から終了位置が含む場合はqutとみなされます。
    '             　かつlimはqutより先に登場する必要があります。前に登場する場合は
    '               limとみなされます。
    '             (例2/3) ,XXX,"" ,"AAAA",""",""",""""
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function breaklineCSV(ByVal item As String, ByVal lim As String, ByVal qut As String, ByRef aryRet() As String) As Short
        ' Returns 0 and leaves aryRet untouched when item or lim is empty; otherwise aryRet is
        ' rebuilt from index 0 and the field count is returned.
        breaklineCSV = 0

        ' 引数不備エラー
        If lim = "" Or item = "" Then Exit Function

        Dim lenItem As Short = Len(item)
        Dim lenLim As Short = Len(lim)
        Dim i As Short
        Dim nowStr As String
        Dim nowQut As String = qut
        ' With a comma delimiter the quote becomes a double quote unless qut is a single quote,
        ' even when qut is empty; for other delimiters qut is used as given.
        If lim = "," Then nowQut = IIf(qut = "'", "'", """")

        Dim qutSw As Boolean = False
        Dim retCount As Short = 0

        ReDim Preserve aryRet(retCount)
        aryRet(retCount) = ""
        i = 1
        ' Outside quotes a delimiter starts a new empty field and a quote switches quoted mode on;
        ' inside quotes a doubled quote adds one literal quote and a single quote switches the
        ' mode off. Example: a,"b,c","""" yields a, b,c and a lone double quote, returning 3; a
        ' leading lim gives an empty first field.
        Do While i <= Len(item)
            nowStr = Mid(item, i, lenLim)
            If Not qutSw And nowStr = lim Then
                retCount += 1
                ReDim Preserve aryRet(retCount)
                aryRet(retCount) = ""
                ' Together with the i += 1 at the end of the loop this steps over the whole
                ' delimiter.
                i += lenLim - 1
            ElseIf nowQut = nowStr Then
                If qutSw Then
                    ' A quote followed by another quote inside a quoted part is an escaped quote
                    ' and the second one is skipped; otherwise the quoted part ends and later
                    ' characters still go into the same field.
                    If nowQut = Mid(item, i + 1, 1) Then
                        aryRet(retCount) &= nowStr
                        i += 1
                    Else
                        qutSw = Not qutSw
                    End If
                Else
                    qutSw = Not qutSw
                End If
            Else
                aryRet(retCount) &= Left(nowStr, 1)
            End If
            i += 1
        Loop

        ' retCount is the index of the last field, so the count is one higher; text ending in lim
        ' yields a final empty field.
        breaklineCSV = retCount + 1
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '機能：CSV形式の配列をlim,qutから分解し指定文字の配列に格納
    'パラメータ：
    '             aryStr：対象文字列配列
    '             lim：区切文字列
    '             qut:クォート文字列
    '             max: 処理対象の最大配列番号 0で全部
    '
    '             breaklieCSVの逆関数です。
    '             双方の引数は一致している必要があります。
    '             元がQUTが省略されていたとしても付け加えされます。
    '             (例(元)) ,XXX," ","AAAA","""","""","""""
    '             (例(後)) ,XXX,"" ,"AAAA",""",""",""""
    '
    '             maxに指定された番号以降の配列は破棄されます
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function jointlineCSV(ByRef aryStr() As String, ByVal lim As String, ByVal qut As String, ByRef max As Short) As String
        ' Joins aryStr with lim; with a comma delimiter every field is wrapped by procAddQuoteCSV
        ' using qut as given. Example: fields a and b"c with "," and a double quote give
        ' "a","b""c".
        jointlineCSV = ""
        Dim idxLower As Short
        Dim idxUpper As Short
        Dim idx As Short
        Dim lineCsv As String = ""

        ' Any error, such as an array that was never dimensioned, jumps to DONE and returns what
        ' was joined so far, "" in that case.
        On Error GoTo DONE

        idxLower = LBound(aryStr)
        idxUpper = UBound(aryStr)
        ' A positive max limits output to the first max elements counted from the lower bound:
        ' bounds 0 to 4 with max 2 join elements 0 and 1. max is passed ByRef but not changed.
        If max > 0 And idxUpper > idxLower + max - 1 Then idxUpper = idxLower + max - 1

        Dim nowStr As String
        For idx = idxLower To idxUpper
            lineCsv += IIf(idx > idxLower, lim, "")
            nowStr = aryStr(idx)
            If lim = "," Then
                nowStr = procAddQuoteCSV(nowStr, qut)
            End If
            lineCsv += nowStr
        Next
DONE:
        Err.Clear()
        Return lineCsv
    End Function


    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' 機能：引用符を達付けた文字列を返す
    ' 備考：パラメータの引用符を達付けた文字列を返します。
    '       文字列内に引用符が存在する場合は２つ重ねの文字列として返します
    ' 引数：str - 文字列
    ' 　　　qut - 引数符
    ' 戻値：引用符を達付けた文字列
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Function procAddQuoteCSV(ByVal item As String, ByVal qut As String) As String
        ' An empty qut returns item unquoted. Otherwise each qut inside item is doubled and the
        ' result enclosed in qut: a"b becomes "a""b", and text without quotes such as abc becomes
        ' "abc".
        Dim ret As String = ""
        If qut <> "" Then
            If InStr(item, qut) > 0 Then
                For idx As Short = 1 To Len(item)
                    If Mid(item, idx, 1) = qut Then
                        ret &= qut
                    End If
                    ret &= Mid(item, idx, 1)
                Next
                Return qut & ret & qut
            Else
                Return qut & item & qut
            End If
        End If
        Return item
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' 機能：配列から文字列を取得
    ' 引数：
    '       aryItem(i) - 取得文字列が格納されている配列
    '       Index - 取得対象インデックス
    ' 戻値：配列の値
    '       取得失敗時、空文字列を返します
    '
    ' エラーの扱い：内部でエラーが発生した場合、Err.Clearを実行
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function getCSVField(ByRef aryItem() As String, ByVal Index As Integer) As String
        ' An index outside the array, or an array never dimensioned, raises an error that DONE
        ' clears, so the caller gets "" instead of an exception.
        getCSVField = ""
        On Error GoTo DONE
        Dim tmpItem As String
        tmpItem = aryItem(Index)
        getCSVField = tmpItem
DONE:
        Err.Clear()
    End Function

#End Region

#Region "VB6から移植したファイル操作関数"

    ''' <summary>
    ''' Buffer length used by TempPath and getCommonFilesPath.
    ''' </summary>
    Private Const MAX_PATH As Short = 260
    Private Const FILE_ATTRIBUTE_READONLY As Integer = &H1
    Private Const FILE_ATTRIBUTE_HIDDEN As Integer = &H2
    Private Const FILE_ATTRIBUTE_SYSTEM As Integer = &H4
    Private Const FILE_ATTRIBUTE_DIRECTORY As Integer = &H10
    Private Const FILE_ATTRIBUTE_ARCHIVE As Integer = &H20
    Private Const FILE_ATTRIBUTE_TEMPORARY As Integer = &H100
    Private Const FILE_ATTRIBUTE_COMPRESSED As Integer = &H800
    Private Const ERROR_NO_MORE_FILES As Short = 18
    Private Const INVALID_HANDLE_VALUE As Short = -1

    Private Structure FILETIME
        Public dwLowDateTime As Integer
        Public dwHighDateTime As Integer
    End Structure

    ''' <summary>
    ''' Mirrors the Win32 find-data record for the ANSI find calls; the two name fields are
    ''' marshaled as fixed character arrays of 260 and 14 so the structure has the size the API
    ''' writes into. searchFile passes it to FindFirstFile only to receive the result.
    ''' </summary>
    Private Structure WIN32_FIND_DATA
        Public dwFileAttributes As Integer
        Public ftCreationTime As FILETIME
        Public ftLastAccessTime As FILETIME
        Public ftLastWriteTime As FILETIME
        Public nFileSizeHigh As Integer
        Public nFileSizeLow As Integer
        Public dwReserved0 As Integer
        Public dwReserved1 As Integer
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=260), VBFixedString(260)> Public cFileName() As Char
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=14), VBFixedString(14)> Public cAlternate() As Char
    End Structure

    Private Declare Function FindNextFile Lib "kernel32" Alias "FindNextFileA" (ByVal hFindFile As Integer, ByRef lpFindFileData As WIN32_FIND_DATA) As Integer
    Private Declare Function CopyFile Lib "kernel32" Alias "CopyFileA" (ByVal lpExistingFileName As String, ByVal lpNewFileName As String, ByVal bFailIfExists As Integer) As Integer
    Private Declare Function MoveFile Lib "kernel32" Alias "MoveFileA" (ByVal lpExistingFileName As String, ByVal lpNewFileName As String) As Integer

    Public Function TempPath() As String
        ' The buffer is filled with NULs and RTrim0 cuts at the first one, so only the text
        ' GetTempPath wrote is kept; a trailing backslash is then dropped, so callers add a
        ' separator before appending a file name.
        Dim tpath As String = New String(Chr(0), MAX_PATH)
        Dim tmppath As Integer

        tmppath = GetTempPath(MAX_PATH, tpath)
        TempPath = RTrim0(tpath)
        If Right$(TempPath, 1) = "\" Then
            TempPath = Left(TempPath, Len(TempPath) - 1)
        End If

    End Function

    ''' <summary>
    ''' Moves by deleting an existing target first, then calling MoveFile up to nRetry times with no
    ''' pause between tries. The source must exist, and success is judged afterwards by whether
    ''' tfname exists, not by MoveFile's return value; nRetry 0 or less makes no attempt and ends in
    ''' False.
    ''' </summary>
    Public Function FileMove(ByVal ffname As String, ByVal tfname As String, Optional ByRef nRetry As Short = 1) As Boolean
        FileMove = False
        If searchFile(ffname) = False Then Exit Function
        ' FileDelete reports True when tfname does not exist at all, so a missing target does not
        ' block the move.
        If FileDelete(tfname, nRetry) = False Then Exit Function

        Dim i As Short
        Dim nNext As Integer
        For i = 1 To nRetry
            nNext = MoveFile(ffname & Chr(0), tfname & Chr(0))
            If nNext Then Exit For
        Next i

        FileMove = searchFile(tfname)
    End Function

    ''' <summary>
    ''' Like FileMove but an existing target is overwritten instead of deleted first; success is
    ''' again judged by tfname existing afterwards, so a file already at tfname also yields True.
    ''' </summary>
    Public Function FileCopy_New(ByVal ffname As String, ByVal tfname As String, Optional ByRef nRetry As Short = 1) As Boolean
        FileCopy_New = False
        If searchFile(ffname) = False Then Exit Function

        Dim i As Short
        Dim nNext As Integer
        For i = 1 To nRetry
            ' The last argument lets CopyFile overwrite an existing tfname.
            nNext = CopyFile(ffname & Chr(0), tfname & Chr(0), 0)
            If nNext Then Exit For
        Next i

        FileCopy_New = searchFile(tfname)
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '機能：ファイルを削除する
    'パラメータ：
    '            fName：削除するファイル名
    '戻り値:処理結果
    Public Function FileDelete(ByVal fName As String, Optional ByRef nRetry As Short = 1) As Boolean
        ' Returns True when the file is absent after the attempts, which includes a file that
        ' never existed; DeleteFile is tried up to nRetry times.
        FileDelete = False
        If searchFile(fName) Then
            Dim i As Short
            Dim nNext As Integer
            For i = 1 To nRetry
                nNext = DeleteFile(fName & Chr(0))
                If nNext Then Exit For
            Next i
        End If
        FileDelete = Not searchFile(fName)
    End Function

    ''' <summary>
    ''' Splits at the last "\" or "/" into retDir (without the separator) and the remainder, then
    ''' splits that at its last "." into retFile and retExt (without the dot). Example:
    ''' "dir\a.b.txt" gives "dir", "a.b" and "txt"; no separator leaves retDir "", no dot leaves
    ''' retExt "".
    ''' </summary>
    Public Sub breakFilename(ByVal strItem As String, ByRef retDir As String, ByRef retFile As String, ByRef retExt As String)
        retDir = ""
        retFile = ""
        retExt = ""

        Dim len0 As Integer
        Dim i As Integer
        Dim work As String

        '  ディレクトリを取得する
        len0 = Len(strItem)
        For i = len0 To 1 Step -1
            work = Mid$(strItem, i, 1)
            If work = "\" Or work = "/" Then
                retDir = Left$(strItem, i - 1)
                strItem = Mid$(strItem, i + 1)
                Exit For
            End If
        Next i

        retFile = strItem
        '  拡張子を取得する
        len0 = Len(strItem)
        For i = len0 To 1 Step -1
            work = Mid$(strItem, i, 1)
            If work = "." Then
                retFile = Left$(strItem, i - 1)
                retExt = Mid$(strItem, i + 1)
                Exit For
            End If
        Next i
    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '機能：文字列がファイル名として使用可能かを調べる
    'パラメータ：strItem
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function checkFileName(ByVal strItem As String) As Boolean
        ' Rejects blank names and any containing \ / : , ; * ? " < > |, returning True only when
        ' none of these checks fire.
        checkFileName = False
        If Trim(strItem) = "" Then Exit Function
        If InStr(strItem, "\") > 0 Then Exit Function
        If InStr(strItem, "/") > 0 Then Exit Function
        If InStr(strItem, ":") > 0 Then Exit Function
        If InStr(strItem, ",") > 0 Then Exit Function
        If InStr(strItem, ";") > 0 Then Exit Function
        If InStr(strItem, "*") > 0 Then Exit Function
        If InStr(strItem, "?") > 0 Then Exit Function
        If InStr(strItem, """") > 0 Then Exit Function
        If InStr(strItem, "<") > 0 Then Exit Function
        If InStr(strItem, ">") > 0 Then Exit Function
        If InStr(strItem, "|") > 0 Then Exit Function
        checkFileName = True
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '機能：ファイル名を返す（拡張子の前まで）
    Public Function getFileNameBase(ByVal strItem As String) As String
        ' Same two backward scans as breakFilename, returning only the part between the last
        ' separator and the last dot: "dir\a.b.txt" gives "a.b", and a name without a dot is
        ' returned whole.
        Dim i As Integer
        Dim work As String

        getFileNameBase = ""

        '  ディレクトリを取得する
        Dim len0 As Integer
        len0 = Len(strItem)
        For i = len0 To 1 Step -1
            work = Mid$(strItem, i, 1)
            If work = "\" Or work = "/" Then
                strItem = Mid$(strItem, i + 1)
                Exit For
            End If
        Next i

        '  拡張子を取得する
        len0 = Len(strItem)
        For i = len0 To 1 Step -1
            work = Mid$(strItem, i, 1)
            If work = "." Then
                strItem = Mid$(strItem, 1, i - 1)
                Exit For
            End If
        Next i

        getFileNameBase = strItem
    End Function


    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '機能：ロックファイルか確認を行う
    Public Function IsLockFile(ByVal strFilePath As String) As enumIsLockFileResult
        ' Probes by opening for append with messages suppressed (errflg 0); fopen returns 0 when
        ' the open fails, which is read as locked. On success the file number is closed straight
        ' away.
        Dim fhn As Short

        IsLockFile = enumIsLockFileResult.IS_LOCK_FILE_NOT_FOUND
        If Not searchFile(strFilePath) Then Exit Function

        IsLockFile = enumIsLockFileResult.IS_LOCK_FILE_LOCKED

        fhn = fopen(strFilePath, "a", 0)
        If fhn = 0 Then Exit Function

        FileSystem.FileClose(fhn)
        IsLockFile = enumIsLockFileResult.IS_LOCK_FILE_UNLOCKED
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '機能：ファイル有無の確認を行う
    Public Function searchFile(ByVal strFilePath As String) As Boolean
        Dim wfd As WIN32_FIND_DATA
        Dim ret As Integer
        Dim rc As Integer

        searchFile = False

        ' Blank paths, and paths with * or ? after the first character, count as absent, so
        ' wildcard patterns are not matched.
        If Trim(strFilePath) = "" Then
            Exit Function
        End If
        If InStr(strFilePath, "*") > 1 Then
            Exit Function
        End If
        If InStr(strFilePath, "?") > 1 Then
            Exit Function
        End If

        ' FindFirstFile also matches directories, so an existing folder with this name gives True.
        ' The find handle is closed right after; only whether it was valid is kept.
        ret = FindFirstFile(strFilePath & Chr(0), wfd)
        rc = FindClose(ret)
        searchFile = (ret <> INVALID_HANDLE_VALUE)
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '機能：ディレクトリ有無の確認を行う
    Public Function searchFolder(ByVal strPath As String) As Boolean
        ' Dir with vbDirectory returns the matching name for folders and also for plain files, and
        ' "" when nothing matches; a raised error, for example from an unavailable drive, is
        ' turned into "" as well.
        searchFolder = False

        If Trim(strPath) = "" Then Exit Function
        If InStr(strPath, "*") > 1 Then Exit Function
        If InStr(strPath, "?") > 1 Then Exit Function

        On Error Resume Next
        strPath = Dir(strPath, vbDirectory)
        If Err.Number <> 0 Then strPath = ""
        Err.Clear()
        On Error GoTo 0
        searchFolder = (strPath <> "")
    End Function

#End Region

#Region "Laboratory"

    '無効なCドライブもしくは、Pドライブが含まれていた場合に
    'エラーがおきて動かない
    '0以外を返すようにして、errflg=0の場合はエラー表示を行わない fopenより戻り値を与える
    Public Function fopen(ByVal path As String, ByVal mode As String, ByVal errflg As Short) As Short
        ' Maps C-style mode strings to VB file modes, case-insensitively: w/wt output, r/rt input,
        ' a/at append. Returns the FreeFile number, which is never 0, so 0 signals an unknown mode
        ' or a failed open; the message box appears only when errflg is nonzero. Callers close the
        ' number with FileClose.
        Dim FDtemp As Short
        On Error GoTo SHOW_MSG

        FDtemp = FreeFile()
        Select Case LCase(mode)
            Case "w", "wt"
                FileOpen(FDtemp, path, OpenMode.Output)
            Case "r", "rt"
                FileOpen(FDtemp, path, OpenMode.Input)
            Case "a", "at"
                FileOpen(FDtemp, path, OpenMode.Append)
            Case Else
                Return 0
        End Select
        Return FDtemp

SHOW_MSG:
        If errflg <> 0 Then
            MsgBox("File Open Error: " & ErrorToString())
        End If
        Err.Clear()
        Return 0
    End Function

    Public Sub unlink(ByVal strFile As String)
        ' Errors from deletion, such as a missing file, are ignored.
        On Error Resume Next
        FileSystem.Kill(strFile)
        Err.Clear()
    End Sub

#End Region

#Region "iniファイル関連関数"

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '機能：iniファイルから値を取得する
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '**=========================*
    '機能：iniファイルから文字列を取得
    '** 引数 : strSec:セクション
    '   strKey:キー値
    '** 戻り値 : item:該当する文字列
    ''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Public Function getProfileValue(ByVal strSec As String, ByVal strKey As String, ByVal inifname As String) As String
        Dim result As Integer
        ' A 1024-character fixed buffer receives the value; a missing key or section yields the
        ' empty default, and RTrim0 cuts the text at the first NUL the API writes.
        Dim strBuf As New VB6.FixedLengthString(1024)

        getProfileValue = ""

        result = GetPrivateProfileString(strSec, strKey, "", strBuf.Value, 1024, inifname)

        getProfileValue = RTrim0(strBuf.Value)

    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '機能：セクション内のキー値を配列にして返す
    'パラメータ：
    '           strSec : セクションの指定
    '           inifname : iniファイルパス
    '           retAry : 値の配列 ByRefで呼び出し元で宣言されていない場合は
    '                    呼び出し元には反映されない
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '機能：指定セクションに含まれるキーをすべて配列に返す
    '** 引数 : strSec:セクション
    '** 戻り値 : 含まれるキーの数 キーが無い場合は0を返す
    '   retAry:配列変数
    Public Function getProfileKey(ByVal strSec As String, ByVal inifname As String, ByRef retAry() As String) As Short
        Dim adr As Short
        Dim pos As Short
        Dim ary As String
        Dim ret As Integer
        Dim WRK_STR_PROFILE As New VB6.FixedLengthString(5120)

        getProfileKey = 0


        ' 配列を作成する
        ret = GetPrivateProfileString(strSec, vbNullString, "", WRK_STR_PROFILE.Value, 5120, inifname)

        adr = 0
        WRK_STR_PROFILE.Value &= Chr(0)
        ' Each piece up to a NUL is trimmed and appended to retAry; the empty piece produced by
        ' the closing double NUL stops the loop. retAry is only resized when a key is found, so
        ' with none it keeps its previous contents and 0 is returned.
        Do
            pos = InStr(WRK_STR_PROFILE.Value, Chr(0))
            If pos > 0 Then
                ary = Trim(Left$(WRK_STR_PROFILE.Value, pos - 1))
                WRK_STR_PROFILE.Value = Mid$(WRK_STR_PROFILE.Value, pos + 1)
                If ary = "" Then Exit Do

                ReDim Preserve retAry(adr)
                retAry(adr) = ary
                adr += 1
            Else
                If Trim(WRK_STR_PROFILE.Value) = "" Then Exit Do

                ReDim Preserve retAry(adr)
                retAry(adr) = Trim(WRK_STR_PROFILE.Value)
                adr += 1
            End If
        Loop
        getProfileKey = adr
    End Function

#End Region

#Region "iniファイル書き込み関数"

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '機能：指定セクションを削除
    '** 引数 : strSec:セクション
    Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    Public Function deleteProfileSection(ByVal strSec As String, ByVal inifname As String) As Integer
        ' A null key name makes WritePrivateProfileString remove the whole section; the result is
        ' nonzero on success.
        deleteProfileSection = CShort(WritePrivateProfileString(Trim(strSec) & Chr(0), vbNullString, vbNullString, Trim(inifname) & Chr(0)))
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '機能：指定キーを削除
    '** 引数 : strSec:セクション
    '             strKey:キー値
    Public Function deleteProfileKey(ByVal strSec As String, ByVal strKey As String, ByVal inifname As String) As Integer
        ' A null value removes only this key from the section.
        deleteProfileKey = CShort(WritePrivateProfileString(Trim(strSec) & Chr(0), Trim(strKey) & Chr(0), vbNullString, Trim(inifname) & Chr(0)))
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '機能：iniファイルへの書き込み
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '機能：指定キーに値を書き込む
    '** 引数 : strSec:セクション
    '             strKey:キー値
    '             item:キー値に書き込む文字列
    Public Function writeProfileValue(ByVal strSec As String, ByVal strKey As String, ByVal item As String, ByVal inifname As String) As Integer
        Dim secItem As String
        secItem = Trim(strSec) & Chr(0)
        Dim keyItem As String
        keyItem = Trim(strKey) & Chr(0)
        ' A value made only of spaces is wrapped in double quotes, because reading a profile value
        ' trims surrounding blanks and strips one pair of enclosing quotes: two spaces are stored
        ' quoted and read back as two spaces. An empty item is written as an empty value.
        If Trim(item) = "" Then
            If Len(item) > 0 Then item = """" & item & """"
        End If
        Dim setValue As String
        setValue = item & Chr(0)
        Dim inifnameS As String
        inifnameS = Trim(inifname) & Chr(0)

        Return WritePrivateProfileString(secItem, keyItem, setValue, inifnameS)
    End Function

#End Region

#Region "WindowsAPI"
    Private Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nBufferLength As Integer, ByVal lpBuffer As String) As Integer

    Public Declare Function SetParent Lib "user32" (ByVal hWndChild As Integer, ByVal hWndNewParent As Integer) As Integer
    Public Declare Function GetParent Lib "user32" (ByVal hWnd As Integer) As Integer
    Public Declare Function GetWindow Lib "user32" (ByVal hWnd As Integer, ByVal wCmd As Integer) As Integer

    Public Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As Integer) As Integer
    Public Const EM_SETREADONLY As Integer = &HCF

    Public Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" (ByVal hWnd As Integer, ByVal nIndex As Integer) As Integer
    Public Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hWnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
    Public Const CBS_DROPDOWN As Integer = &H2
    Public Const CBS_DROPDOWNLIST As Integer = &H3
    Public Const HKEY_CLASSES_ROOT As Integer = &H80000000
    Public Const HKEY_CURRENT_CONFIG As Integer = &H80000005
    Public Const HKEY_CURRENT_USER As Integer = &H80000001
    Public Const HKEY_DYN_DATA As Integer = &H80000006
    Public Const HKEY_LOCAL_MACHINE As Integer = &H80000002
    Public Const HKEY_PERFORMANCE_DATA As Integer = &H80000004
    Public Const HKEY_USERS As Integer = &H80000003

    Public Const ERROR_SUCCESS As Short = 0
    Public Const KEY_QUERY_VALUE As Integer = &H1
    Public Declare Function RegCloseKey Lib "advapi32.dll" (ByVal hKey As Integer) As Integer
    Public Const REG_SZ As Short = 1

    Public Declare Function GetProcAddress Lib "kernel32" (ByVal hModule As Integer, ByVal lpProcName As String) As Integer
    Public Const DONT_RESOLVE_DLL_REFERENCES As Integer = 1
    Public Const LOAD_LIBRARY_AS_DATAFILE As Integer = 2
    Public Const LOAD_WITH_ALTERED_SEARCH_PATH As Integer = 8
    Public Declare Function LoadLibraryEx Lib "kernel32" Alias "LoadLibraryExA" (ByVal lpLibFileName As String, ByVal hFile As Integer, ByVal dwFlags As Integer) As Integer

    '&H20000000L = システムモーダル
    Private Declare Function MessageBox Lib "user32" Alias "MessageBoxA" (ByVal hWnd As Integer, ByVal lpText As String, ByVal lpCaption As String, ByVal wType As Integer) As Integer

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '機能：ディレクトリパスを取得する
    '   レジストリ:CommonFilesDir
    '   失敗時は、空文字を返します

    Public Function getCommonFilesPath() As String
        ' Reads CommonFilesDir under HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion
        ' with query access; any nonzero status from opening the key or reading the value returns
        ' "".
        Dim resultTMP As Integer
        Dim hKeyTMP As Integer
        Dim regPath As String
        getCommonFilesPath = ""

        regPath = "SOFTWARE\Microsoft\Windows\CurrentVersion" & Chr(0)
        resultTMP = RegOpenKeyEx(HKEY_LOCAL_MACHINE, regPath, 0, KEY_QUERY_VALUE, hKeyTMP)
        If resultTMP Then
            Exit Function
        End If

        Dim bufValTMP2 As New VB6.FixedLengthString(MAX_PATH)

        ' The space-filled buffer and size of 260 tell RegQueryValueEx how much it may write;
        ' RTrim0 then drops everything from the string's terminating NUL on.
        bufValTMP2.Value = Space(MAX_PATH)
        Dim typeTMP As Integer = REG_SZ
        Dim sizeTMP As Integer = MAX_PATH

        resultTMP = RegQueryValueEx(hKeyTMP, "CommonFilesDir" & Chr(0), 0, typeTMP, bufValTMP2.Value, sizeTMP)
        If resultTMP Then
            Exit Function
        End If

        getCommonFilesPath = RTrim0(bufValTMP2.Value)

    End Function

#End Region

#Region "Form"

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '機能：指定されたFormを最前面表示
    '　　  flgTop=trueの時最前面表示
    '             =falseの時解除の上、最前面表示
    '     WindowsAPI:SetWindowPos を使用

    Public Sub formTopMostShow(ByVal frmItem As Windows.Forms.Form, ByVal flgTop As Boolean)
        ' flgTop True puts the form in the topmost layer and False takes it out; position and size
        ' are kept by the flags, and BringWindowToTop then raises it within its layer in both
        ' cases.
        Dim ret As Integer
        If flgTop Then
            ret = SetWindowPos(frmItem.Handle.ToInt32, HWND_TOPMOST, 0, 0, 0, 0, SWP_NOMOVE Or SWP_NOSIZE)
        Else
            ret = SetWindowPos(frmItem.Handle.ToInt32, HWND_NOTOPMOST, 0, 0, 0, 0, SWP_NOMOVE Or SWP_NOSIZE)
        End If
        BringWindowToTop(frmItem.Handle.ToInt32)
    End Sub

    ''' <summary>
    ''' Raises the form above other windows of its layer without changing its topmost status.
    ''' </summary>
    Public Sub formTopShow(ByVal frmItem As Windows.Forms.Form)
        BringWindowToTop(frmItem.Handle.ToInt32)
    End Sub

#End Region


#Region "コントロール操作関数"
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' 機能：テキストボックスのEM_SETREADONLYを設定を行う
    ' 備考：VB6のset Locked = trueをコントロール
    '
    '　※予期せぬ動作が発生した場合は、fmc操作を入れて下さい。
    '       例、Me.CEdit_Com.Focus()
    Public Function SetReadOnlyText(ByRef CEdit As TextBox, ByRef flg As Boolean) As Integer
        ' Sends EM_SETREADONLY with 1 or 0 so the box keeps focus and selection but rejects
        ' typing, and paints it in the Control colour when read-only or the Window colour
        ' otherwise. Returns SendMessage's result, nonzero on success.
        Dim wparam As Integer
        Dim ret As Integer
        Dim hnd As Integer
        hnd = CEdit.Handle.ToInt32
        wparam = EM_SETREADONLY
        ret = SendMessage(hnd, wparam, CType(IIf(flg, 1, 0), Integer), 0)

        ' IIf picks between the OLE values of the two system colours, and FromOle turns the chosen
        ' one back into a Color.
        CEdit.BackColor = System.Drawing.ColorTranslator.FromOle(CType(IIf(flg, System.Drawing.ColorTranslator.ToOle(SystemColors.Control), System.Drawing.ColorTranslator.ToOle(SystemColors.Window)), Integer))
        Return ret
    End Function


    ''' <summary>
    ''' Same read-only switch and colour change as SetReadOnlyText, applied to the text part of a
    ''' combo box.
    ''' </summary>
    Public Function SetReadOnlyCombo(ByRef CCombo As ComboBox, ByRef flg As Boolean) As Integer
        Dim wparam As Integer
        Dim ret As Integer
        Dim hnd As Integer
        ' The text is held by the combo box's edit child window.
        hnd = GetWindow(CCombo.Handle.ToInt32, GW_CHILD)
        wparam = EM_SETREADONLY
        ret = SendMessage(hnd, wparam, CType(IIf(flg, 1, 0), Integer), 0)

        CCombo.BackColor = System.Drawing.ColorTranslator.FromOle(CType(IIf(flg, System.Drawing.ColorTranslator.ToOle(SystemColors.Control), System.Drawing.ColorTranslator.ToOle(SystemColors.Window)), Integer))
        Return ret
    End Function

#End Region

#Region "関数"
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' 機能：変数の内容を文字列で返す
    ' 引数：value - 変数
    ' 戻値：文字列 Empty、Nullの場合は空文字列
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function Variant2String(ByVal value As Object) As String
        ' VariantType Empty and Null (a DBNull value) both give ""; other values are converted to
        ' String implicitly, which Option Strict Off permits.
        Variant2String = ""
        Dim vt As VariantType = VarType(value)
        If vt = VariantType.Empty Or vt = VariantType.Null Then Exit Function

        Return value
    End Function

    Public Function Variant2Long(ByVal value As Object) As Integer
        ' Val reads the leading numeric part and ignores the rest: "12abc" gives 12, a non-numeric
        ' string 0, and Empty or DBNull 0 through Variant2String.
        Return Val(Variant2String(value))
    End Function

#End Region
End Module
