' Holds the program's startup path and shared helpers. Main refuses to start a second copy, sets
' the separator globals and the registry root, then calls GetReg and GetIgnoreSenbanValue. It then
' takes the license and opens the DLL through OpenDLL before running Form1, and TerminateProgram
' releases both. Settings and the ignore-prefix list live in module fields that the lookup helpers
' read later. A version read from the local-machine registry chooses the displayed names and sets
' LongName, and the other helpers split delimited strings, Shell-sort name lists, probe paths and
' pad numeric text.
Option Strict Off
Option Explicit On

Module Module1
    Private Declare Function FindNextFile Lib "kernel32" Alias "FindNextFileA" (ByVal hFindFile As Integer, ByRef lpFindFileData As WIN32_FIND_DATA) As Integer
    ''' <summary>
    ''' Both functions are imported by ordinal from the DLL that GetIgnoreSenbanValue loads. Each
    ''' fills the string buffer passed in, and the code treats a positive return as success.
    ''' </summary>
    Private Declare Function GetIgnoreSenbanNoExist Lib "DENKINM.dll" Alias "#1083" (ByVal strApplicationName As String, ByVal nBuffSize As Integer) As Integer
    Private Declare Function GetIgnoreSenbanEmpty Lib "DENKINM.dll" Alias "#1084" (ByVal strApplicationName As String, ByVal nBuffSize As Integer) As Integer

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

    '最新
    Public Const WAIT_ROWS As Short = 3000
    Public Const WAIT_ROWS2 As Short = 400
    ''' <summary>
    ''' Main sets these to CrLf, Tab and ";" before anything else runs, and strPart splits on SEP.
    ''' </summary>
    Public TB As String, CR As String, SEP As String
    Public g_isBanModeReg As Boolean
    Public g_isBanMode As Boolean
    Public g_nDan As Integer
    ''' <summary>
    ''' GetReg fills both slots from the Sep1 and Sep2 registry values, and each slot holds exactly
    ''' two characters.
    ''' </summary>
    Public g_szSep(1) As String
    Public g_nFileMaxLines As Integer
    Public g_nFileFormat As Integer, g_nZenkakumojiOpt As Integer '#5250
    Public bPrevExecute As Boolean
    Public szPrevDrive As String
    Public szPrevPath As String
    Public szPrevFile As String
    Public szPrevCsvFile As String
    ''' <summary>
    ''' Main must set this before GetReg runs, because every GetSetting call in GetReg uses it as
    ''' the section name.
    ''' </summary>
    Public g_szRegRoot As String '#6080

    '他のデンキHＭにまたがる処理
    Private Structure FILETIME
        Dim dwLowDateTime As Integer
        Dim dwHighDateTime As Integer
    End Structure

    ''' <summary>
    ''' The layout follows the ANSI find-data record, so the two Char arrays are marshalled inline
    ''' at fixed sizes of 260 and 14.
    ''' </summary>
    Private Structure WIN32_FIND_DATA
        Dim dwFileAttributes As Integer
        Dim ftCreationTime As FILETIME
        Dim ftLastAccessTime As FILETIME
        Dim ftLastWriteTime As FILETIME
        Dim nFileSizeHigh As Integer
        Dim nFileSizeLow As Integer
        Dim dwReserved0 As Integer
        Dim dwReserved1 As Integer
        <VBFixedString(260), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=260)> Public cFileName() As Char
        <VBFixedString(14), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=14)> Public cAlternate() As Char
    End Structure

    'WIN32_FIND_DATA用関数終わり

    '暗黙の指定で、「_longName」にif文で値を入れる
    ' 一度だけレジストリからLongNameの値を取得するように変更 #6366
    Private _longName As Boolean
    ''' <summary>
    ''' Only slots 0 and 1 are used: slot 0 for the no-number prefix and slot 1 for the empty-value
    ''' prefix. An empty slot turns that check off.
    ''' </summary>
    Dim l_szIgnoreSenban(2) As String ' #7212 無視先番
    ''' <summary>
    ''' This flag is set only on the version-23 path, so the registry lookup for LongName happens
    ''' once per run.
    ''' </summary>
    Dim g_bInitFileNameSize As Boolean = False
    ''' <summary>
    ''' LMDLLとライセンスのバージョンが２２以上の場合 True
    ''' </summary>
    ''' <returns>True:２２以上 / False:２１以下</returns>
    ''' <remarks></remarks>
    Public Function isOver22() As Boolean
        ' isCompliantWithVer_22 returns a nonzero Integer when the version is 23 or higher, and
        ' any nonzero value counts as true here.
        If isCompliantWithVer_22() Then
            If g_bInitFileNameSize = False Then
                ' When the HmlShortFileName value is "1", LongName is False. Any other value, or
                ' no value at all, makes it True.
                LongName = IIf(getRegLocalMachine("Software\Ixvidex\Parameters\BypassVerChk", "HmlShortFileName") = "1", False, True)
                g_bInitFileNameSize = True
            End If
            Return True
        Else
            ' On an older version LongName is forced to False on every call, and the flag stays
            ' unset.
            LongName = False
            Return False
        End If
    End Function

    Public ReadOnly Property g_szAppName As String
        Get
            ' Each read goes back through isOver22 and so reads the registry again. The result is
            ' not cached.
            If isOver22() Then
                Return "チューブマーカーリンクプログラム"
            Else
                Return "ホットマーカーリンクプログラム"
            End If
        End Get
    End Property
    Public ReadOnly Property g_szWaitDlg As String
        Get
            If isOver22() Then
                Return "TubeMarkerLink"
            Else
                Return "HotMarkerLink"
            End If
        End Get
    End Property

    Public Property LongName As Boolean
        Get
            Return _longName
        End Get
        Set(value As Boolean)
            _longName = value
        End Set
    End Property

    ''' <summary>
    ''' Records the last input file for later runs. It sets bPrevExecute and splits the path into a
    ''' drive letter, a directory and a file name.
    ''' </summary>
    Sub bPrevExecuteProc(ByVal inputPath As String)
        Dim i As Short
        bPrevExecute = True
        szPrevDrive = Mid(inputPath, 1, 1)
        For i = Len(inputPath) To 1 Step -1
            If Mid(inputPath, i, 1) = "\" Or Mid(inputPath, i, 1) = "/" Then Exit For
        Next i
        ' Expects a drive-letter path with a backslash (or slash) after position 2. For "C:\work\a.csv" the
        ' last backslash is at 8, giving szPrevPath "\work" and szPrevFile "a.csv".
        szPrevPath = Mid(inputPath, 3, i - 3)
        szPrevFile = Mid(inputPath, i + 1)
    End Sub

    '***********************************************************************
    'PrevInstance
    '機能：多重起動チェック
    '返り：多重起動ならTrue それ以外ならFalse
    '***********************************************************************
    Function PrevInstance() As Boolean
        ' The current process appears in the list too, so a count above 1 means another copy is
        ' running.
        If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
            PrevInstance = True
        Else
            PrevInstance = False
        End If
    End Function

    Sub Main()
        Dim VS As Integer
        Dim lpCmdLine As String
        If PrevInstance() Then
            MsgBox("複数同時に起動できません")
            End
        End If
        ' These globals and g_szRegRoot have to be set first, because GetReg and strPart depend on
        ' them.
        CR = ControlChars.CrLf : TB = ControlChars.Tab : SEP = ";"
        g_szRegRoot = "ACAD-HotMarker" '#6080
        GetReg()
        GetIgnoreSenbanValue()
        'ver check
        If CheckLicense("ACAD-HMLINK", VS) Then
            MsgBox("ライセンスの取得に失敗しました。")
            lpCmdLine = Command()
            If lpCmdLine <> "" Then
                ' A command line wrapped in double quotes is unquoted before use. For example,
                ' "C:\a.csv" with its quotes becomes C:\a.csv.
                If Left(lpCmdLine, 1) = """" And Right(lpCmdLine, 1) = """" Then
                    lpCmdLine = Mid(lpCmdLine, 2, Len(lpCmdLine) - 2)
                End If
                Err.Clear()
                ' The file named on the command line is deleted, and any error from Kill is
                ' ignored before the program ends.
                On Error Resume Next
                Kill(lpCmdLine)
                Err.Clear()
                On Error GoTo 0
            End If
            End
        End If
        If OpenDLL() = False Then
            'Library(DenkiNumber.dll)の初期化に失敗
            MsgBox("DLL(DenkiNumber.dll)の初期化に失敗しました", MsgBoxStyle.Exclamation, My.Application.Info.Title)
            End
        End If
        ' This blocks until the form closes.
        Application.Run(New Form1)
    End Sub
    ''' <summary>
    ''' Undoes what Main acquired: it closes the DLL opened by OpenDLL and releases the
    ''' "ACAD-HMLINK" license.
    ''' </summary>
    Sub TerminateProgram()
        CloseDLL()
        UnCheckLicense("ACAD-HMLINK")
    End Sub
    Sub GetReg()
        Dim i As Integer, szSep As String, szWork As String

        ' BanMode defaults to "1", so an absent value gives True. Val turns any non-numeric value
        ' into 0, which gives False.
        g_isBanModeReg = IIf(Val(GetSetting("Ixvidex", g_szRegRoot, "BanMode", "1")) = 1, True, False)
        g_nDan = Val(GetSetting("Ixvidex", g_szRegRoot, "Dan", "0"))

        For i = 0 To 1
            ' The defaults come from the literal "|/||". Slot 0 gets "|/" (i=0 takes characters
            ' 1–2) and slot 1 gets "||" (i=1 takes characters 3–4).
            szWork = Mid("|/||", i * 2 + 1, 2)
            ' Hex(i + 1) produces the value names "Sep1" and "Sep2". Any stored value whose length
            ' is not 2 falls back to the default.
            szSep = GetSetting("Ixvidex", g_szRegRoot, "Sep" & Hex(i + 1), szWork)
            If Len(szSep) <> 2 Then szSep = szWork
            g_szSep(i) = szSep
        Next i

        g_nFileMaxLines = Val(GetSetting("Ixvidex", g_szRegRoot, "FileMaxLines", "0"))
        g_nFileFormat = Val(GetSetting("Ixvidex", g_szRegRoot, "FileFormat", "0"))
        g_nZenkakumojiOpt = Val(GetSetting("Ixvidex", g_szRegRoot, "zenkakumoji", "1")) '#5250

    End Sub
    ''' <summary>
    ''' Returns the zero-based nIdx-th field of szBuff split on SEP, or the rest of the string from
    ''' that field when bAll is set. For "a;b;c" with nIdx 1, SEP is appended to give "a;b;c;". The
    ''' first SEP is found at 2, then a match at 4 gives Mid(3, 1) = "b"; with bAll the result is
    ''' "b;c". An out-of-range index, or the empty field after a trailing separator, returns "".
    ''' Positions are held in Short, so buffers must stay under 32767 characters.
    ''' </summary>
    Public Function strPart(ByVal szBuff As String, ByRef nIdx As Integer, Optional ByRef bAll As Boolean = False) As String
        Dim szRet As String
        Dim iPtr As Short, i As Short, nSepPtr As Short, nIdx0 As Short
        szRet = ""
        iPtr = 0 : nIdx0 = 0
        Do
            ' Appending SEP means the last field also ends at a separator, so it needs no special
            ' case.
            nSepPtr = InStr(iPtr + 1, szBuff & SEP, SEP)
            'Delimitter "SEP" exists
            If nSepPtr > 0 Then
                'Part is found
                If nIdx0 = nIdx Then
                    If bAll Then
                        szRet = Mid(szBuff, iPtr + 1)
                    Else
                        szRet = Mid$(szBuff, iPtr + 1, nSepPtr - iPtr - 1)
                    End If
                    Exit Do
                End If
                iPtr = nSepPtr
                nIdx0 = nIdx0 + 1
                'end of buffer ?
                If iPtr >= Len(szBuff) Then Exit Do
            Else
                'Found to end of buffer
                Exit Do
            End If
        Loop
        strPart = szRet
    End Function
    ''' <summary>
    ''' Works the same way as strPart, but splits on the separator the caller passes instead of the
    ''' global SEP.
    ''' </summary>
    Public Function strPart2(ByVal szSep As String, ByVal szBuff As String, ByRef nIdx As Integer, Optional ByRef bAll As Boolean = False) As String
        Dim szRet As String
        Dim iPtr As Short, i As Short, nSepPtr As Short, nIdx0 As Short
        szRet = ""
        iPtr = 0 : nIdx0 = 0
        Do
            nSepPtr = InStr(iPtr + 1, szBuff & szSep, szSep)
            'Delimitter "SEP" exists
            If nSepPtr > 0 Then
                'Part is found
                If nIdx0 = nIdx Then
                    If bAll Then
                        szRet = Mid(szBuff, iPtr + 1)
                    Else
                        szRet = Mid$(szBuff, iPtr + 1, nSepPtr - iPtr - 1)
                    End If
                    Exit Do
                End If
                iPtr = nSepPtr
                nIdx0 = nIdx0 + 1
                'end of buffer ?
                If iPtr >= Len(szBuff) Then Exit Do
            Else
                'Found to end of buffer
                Exit Do
            End If
        Loop
        strPart2 = szRet
    End Function
    ''' <summary>
    ''' Counts fields as the number of separators plus one, with "" giving 0. For example, "a;b;c"
    ''' gives 3 and "a;" gives 2.
    ''' </summary>
    Function strPartLot(ByVal szBuff As String, Optional ByRef szSep As String = ";") As Short
        Dim nRet As Short, i As Short, nSepPtr As Short

        nRet = 0
        If szBuff = "" Then
        Else
            nRet = 1
            i = 0
            Do
                nSepPtr = InStr(i + 1, szBuff, szSep)
                If nSepPtr <= 0 Then Exit Do
                i = nSepPtr
                nRet = nRet + 1
            Loop
        End If
        Return nRet
    End Function
    ''' <summary>
    ''' Shell sort with halving gaps that orders data1 ascending by SmartCompareFileName. Every swap
    ''' in data1 is mirrored in data2, so paired entries stay at the same index. Only indices 0 to
    ''' Count-1 are touched. A Count of 0 or 1 gives a gap of 0 and leaves the arrays unchanged.
    ''' With Count = 5 the passes use gaps 2 and then 1.
    ''' </summary>
    Public Sub downShelSort2(ByRef data1() As String, ByRef data2() As String, ByRef Count As Integer)
        Dim iPtr As Integer, i As Integer, gap As Integer, szWork As String
        gap = Count \ 2
        While gap > 0
            For i = 0 To gap - 1
                iPtr = i + gap
                While iPtr < Count
                    ' This is an insertion step inside one gap chain. It walks back while the
                    ' later element compares lower and stops at the first pair already in order.
                    For j = iPtr - gap To i Step -gap

                        If SmartCompareFileName(data1(j + gap), data1(j)) < 0 Then

                            szWork = data1(j + gap)
                            data1(j + gap) = data1(j)
                            data1(j) = szWork

                            szWork = data2(j + gap)
                            data2(j + gap) = data2(j)
                            data2(j) = szWork
                        Else
                            Exit For
                        End If

                    Next j
                    iPtr = iPtr + gap
                End While
            Next i
            gap = gap \ 2
        End While
    End Sub
    ''' <summary>
    ''' Sorts data1 the same way as downShelSort2 but without a companion array.
    ''' </summary>
    Public Sub downShelSort1(ByRef data1() As String, ByRef Count As Integer, Optional ByRef bMoveLastEmpty As Boolean = False)
        Dim iPtr As Integer, i As Integer, gap As Integer, szWork As String

        If bMoveLastEmpty Then
            'Count - 1じゃないと最後尾にも最後尾をつけちゃう
            For i = 0 To Count - 1
                ' Entries that are empty or start with a comma get a three-character marker
                ' prefix. They are then sorted by that marker text instead of an empty or
                ' comma-led key, and the final loop strips the marker again.
                If data1(i) = "" Or Left(data1(i), 1) = "," Then
                    data1(i) = "最後尾" & data1(i)
                End If
            Next
        End If

        gap = Count \ 2
        While gap > 0
            For i = 0 To gap - 1
                iPtr = i + gap
                While iPtr < Count
                    For j = iPtr - gap To i Step -gap
                        If SmartCompareFileName(data1(j + gap), data1(j)) < 0 Then
                            szWork = data1(j + gap)
                            data1(j + gap) = data1(j)
                            data1(j) = szWork
                        Else
                            Exit For
                        End If
                    Next j
                    iPtr = iPtr + gap
                End While
            Next i
            gap = gap \ 2
        End While

        '穴から出る
        If bMoveLastEmpty Then
            For i = 0 To Count - 1
                ' Mid from position 4 removes exactly the three marker characters added before the
                ' sort.
                If Len(data1(i)) >= 3 And Left(data1(i), 3) = "最後尾" Then
                    data1(i) = Mid(data1(i), 4)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Reads CommonFilesDir under the local-machine CurrentVersion key into a buffer of MAX_PATH
    ''' null characters. It returns the text up to the first null, or "" if the key or the value
    ''' cannot be read.
    ''' </summary>
    Public Function getCommonFilesPath() As String
        Dim hKey As Integer, sProgramFiles As String, nLen As Integer, nRc As Integer

        getCommonFilesPath = ""

        ' Access mask 1 is the query-value right, which is enough to read the value. The explicit
        ' null terminators suit the ANSI API.
        nRc = RegOpenKeyEx(HKEY_LOCAL_MACHINE, "SOFTWARE\Microsoft\Windows\CurrentVersion" & ControlChars.NullChar, 0, 1, hKey)
        If nRc <> ERROR_SUCCESS Then GoTo GetCommonDirError

        sProgramFiles = New String(Chr(0), MAX_PATH)
        nLen = MAX_PATH

        nRc = RegQueryValueEx(hKey, "CommonFilesDir" & ControlChars.NullChar, 0, 1, sProgramFiles, nLen)
        If nRc <> ERROR_SUCCESS Then GoTo GetCommonDirError

        getCommonFilesPath = RTrim0(sProgramFiles)

GetCommonDirError:
    End Function
    ''' <summary>
    ''' Returns True when FindFirstFile finds a match, and a matching directory counts as well. The
    ''' search handle is closed right away. Blank input returns False, as does a * or ? after the
    ''' first character.
    ''' </summary>
    Public Function searchFile(ByVal strFilePath As String) As Boolean
        Dim strPath As String          '条件に合うフォルダ名
        Dim wfd As WIN32_FIND_DATA
        searchFile = False
        If Trim(strFilePath) = "" Then Exit Function
        If InStr(strFilePath, "*") > 1 Then Exit Function
        If InStr(strFilePath, "?") > 1 Then Exit Function
        strPath = strFilePath
        Dim FileHandle As Integer
        Dim ret As Integer
        FileHandle = FindFirstFile(strPath & ControlChars.NullChar, wfd)
        ret = FindClose(FileHandle)
        searchFile = (FileHandle <> INVALID_HANDLE_VALUE)
    End Function
    Public Function searchFolder(ByVal strPath As String) As Boolean
        searchFolder = False
        If Trim(strPath) = "" Then Exit Function
        If InStr(strPath, "*") > 1 Then Exit Function
        If InStr(strPath, "?") > 1 Then Exit Function
        On Error Resume Next
        ' Dir with the Directory attribute also returns plain files, so any existing entry at the
        ' path gives True. An error from a malformed path is caught and treated as not found.
        strPath = Dir(strPath, FileAttribute.Directory)
        If Err.Number <> 0 Then strPath = ""
        Err.Clear()
        On Error GoTo 0
        searchFolder = (strPath <> "")
    End Function

    ''' <summary>
    ''' Cuts the string at its first null character. For example, "ab" followed by nulls becomes
    ''' "ab", and a leading null gives "".
    ''' </summary>
    Public Function RTrim0(ByVal strItem As String) As String
        Dim i As Integer

        RTrim0 = strItem
        i = InStr(strItem, ControlChars.NullChar)
        If i > 0 Then
            If i = 1 Then
                RTrim0 = ""
            Else
                RTrim0 = Mid$(strItem, 1, i - 1)
            End If
        End If
    End Function

    '● 先頭・END時に「０」付加
    Public Function MakeSenkeiString(ByVal strSenkei As String) As String
        ' Pads or cuts purely numeric text to two decimals, for example "5" to "5.00", "1.5" to
        ' "1.50" and "1.234" to "1.23". Input that is empty or contains any character other than
        ' digits and "." comes back trimmed but otherwise unchanged.
        Dim work As String, strTest As String, ans As String, i As Short, strTemp As String

        MakeSenkeiString = strSenkei

        strTest = Trim(strSenkei) : MakeSenkeiString = strTest
        If Len(strTest) = 0 Then Exit Function

        'チェック先頭　0 0 - - - - -
        For i = 1 To Len(strTest)
            strTemp = Mid(strTest, i, 1)
            If InStr("0123456789.", strTemp) <= 0 Then GoTo LEND
        Next i

        'チェック後続　- - - X.XX
        i = InStr(strTest, ".")
        If i <= 0 Then
            MakeSenkeiString = strTest & ".00"
        Else
            strTest = strTest & "00"
            ' Two zeros are always appended, so Left(i + 2) keeps the dot and exactly two digits
            ' whether the input had zero, one or more decimals.
            MakeSenkeiString = Left(strTest, i + 2)
        End If

LEND:
    End Function
    '#7212 無視先番
    Public Sub GetIgnoreSenbanValue()
        ' Starts with the built-in prefixes, then replaces them with the strings the DLL returns.
        ' If finding the DLL path or loading the DLL fails, the defaults stay.
        Dim lpBuff As String, rc As Integer, hWndDll As Integer, szDllPath As String, bRc As Boolean

        l_szIgnoreSenban(0) = "Nosenban_"
        l_szIgnoreSenban(1) = "Novalue_"

        On Error GoTo LERR
        szDllPath = ""
        bRc = GetDormeLixDllPath(szDllPath)
        If bRc = False Then GoTo LERR

        ' Drops the last 10 characters of the returned path (its file name) so that the other DLL
        ' is loaded from the same folder.
        szDllPath = Left(szDllPath, Len(szDllPath) - 10) & "DENKINM.dll"


        hWndDll = LoadLibrary(szDllPath)
        If hWndDll = 0 Then GoTo LERR


        ' From here an error jumps to LDLLEND, so the library is freed even if one of the calls
        ' throws.
        On Error GoTo LDLLEND

        lpBuff = Space(512)
        rc = GetIgnoreSenbanNoExist(lpBuff, FILE_ATTRIBUTE_TEMPORARY)
        ' A result of zero or less blanks the slot, which turns that prefix check off in
        ' IsIgnoreSenban.
        If rc > 0 Then l_szIgnoreSenban(0) = Trim$(lpBuff) Else l_szIgnoreSenban(0) = ""

        lpBuff = "" : lpBuff = Space(512)
        rc = GetIgnoreSenbanEmpty(lpBuff, FILE_ATTRIBUTE_TEMPORARY)
        If rc > 0 Then l_szIgnoreSenban(1) = Trim$(lpBuff) Else l_szIgnoreSenban(1) = ""

LDLLEND:
        If hWndDll <> 0 Then rc = FreeLibrary(hWndDll)
LERR:
        On Error GoTo 0
        Dim nLen As Integer
        For i As Integer = 0 To 1
            nLen = Len(l_szIgnoreSenban(i))
            ' Trim$ removes only spaces, so a single trailing null left from the DLL buffer is
            ' stripped here.
            If nLen > 0 And Right(l_szIgnoreSenban(i), 1) = ControlChars.NullChar Then
                l_szIgnoreSenban(i) = Left(l_szIgnoreSenban(i), nLen - 1)
            End If
        Next
    End Sub
    '#7212 無視先番
    Public Function IsIgnoreSenban(ByVal strSenban As String) As Boolean
        ' Compares the start of strSenban case-insensitively against each non-empty prefix. For
        ' example, with the default "Nosenban_", "NOSENBAN_12" gives True. A string shorter than a
        ' prefix never matches that prefix.
        Dim bRet As Boolean, lLen As Short, strBuff As String, i As Short

        bRet = False
        For i = 0 To 1
            lLen = Len(l_szIgnoreSenban(i))
            If lLen > 0 And Len(strSenban) >= lLen Then
                strBuff = UCase(Left(strSenban, lLen))
                If UCase(l_szIgnoreSenban(i)) = strBuff Then
                    bRet = True : Exit For
                End If
            End If
        Next i
        Return bRet
    End Function
    '#7509 追加
    ''' <summary>
    ''' 設定されたレジストリキーのSubKeyを取得する
    ''' </summary>
    ''' <param name="tagetSys">取得するアーキテクチャ(Default,32bit,64bit)</param>
    ''' <param name="key">レジストリ "SOFTWARE\Ixvidex\ACAD-DENKI"</param>
    ''' <param name="subkey">取得したレジストリキー</param>
    ''' <returns>取得可否</returns>
    Public Function getSubKey(ByVal tagetSys As Microsoft.Win32.RegistryView, ByVal key As String, ByRef subkey As Microsoft.Win32.RegistryKey) As Boolean
        ' Opens the key read-only in the given registry view. Any exception, or a missing key,
        ' leaves the result False.
        getSubKey = False
        Try
            Dim baseKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, tagetSys)
            subkey = baseKey.OpenSubKey(key, False)

            If subkey IsNot Nothing Then getSubKey = True
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' LocalMachineの参照キーからレジストリの値を取得する
    ''' </summary>
    ''' <param name="key">参照キー</param>
    ''' <param name="keyName">値名</param>
    ''' <returns>取得した値</returns>
    ''' <remarks></remarks>
    Public Function getRegLocalMachine(ByVal key As String, ByVal keyName As String) As String
        getRegLocalMachine = ""
        Dim subkey As Microsoft.Win32.RegistryKey = Nothing
        ' Tries the default view, then the 32-bit view, then the 64-bit view, and keeps the first
        ' view in which the key opens.
        If getSubKey(Microsoft.Win32.RegistryView.Default, key, subkey) Then
        ElseIf getSubKey(Microsoft.Win32.RegistryView.Registry32, key, subkey) Then
        ElseIf getSubKey(Microsoft.Win32.RegistryView.Registry64, key, subkey) Then
        End If
        If subkey IsNot Nothing Then
            ' A missing value returns Nothing. String comparisons in VB treat Nothing as "", which
            ' is why isOver22 then sees no "1".
            getRegLocalMachine = subkey.GetValue(keyName)
            subkey.Close()
        End If
    End Function

    ''' <summary>
    ''' アプリケーションのバージョンが２３以上の場合、−１を返す
    ''' </summary>
    ''' <returns>−１:２３以上 / ０：２３未満</returns>
    ''' <remarks></remarks>
    Public Function isCompliantWithVer_22() As Integer
        Dim s As String
        ' Reads the part before any "=" and then before any ".", and parses it as an integer. For
        ' example, "24.1" gives 24, which returns True (-1); "22.5" gives 22, and a missing or
        ' non-numeric value returns 0.
        s = getRegLocalMachine("SOFTWARE\Ixvidex\ACAD-DENKI", "Version")
        If String.IsNullOrEmpty(s) Then Return 0
        Dim i As Integer = s.IndexOf("=")
        If i <> -1 Then s = s.Substring(0, i)
        i = s.IndexOf(".")
        If i <> -1 Then s = s.Substring(0, i)
        Dim ver As Integer
        If Integer.TryParse(s, ver) Then
            If ver >= 23 Then Return True
        End If
        Return False
    End Function

End Module
