Option Strict Off
Option Explicit On
''' <summary>
''' スタブ: Windows の advapi32.dll の RegOpenKeyEx / RegQueryValueEx の代わり。
''' 値は Mono のレジストリ (Microsoft.Win32) から読む。ただし Windows なら必ずある
''' HKLM\SOFTWARE\Microsoft\Windows\CurrentVersion の CommonFilesDir は、
''' 環境変数 CommonProgramFiles（このマシンのフォルダ）から返す。
''' </summary>
Module Advapi32
    Private Const ERROR_SUCCESS As Integer = 0
    Private Const ERROR_FILE_NOT_FOUND As Integer = 2
    Private Const ERROR_INVALID_HANDLE As Integer = 6
    Private Const ERROR_MORE_DATA As Integer = 234
    Private Const KEY_CURRENTVERSION As String = "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion"
    Private l_nNextHandle As Integer = &H2000
    Private l_dicKey As New Dictionary(Of Integer, String)

    ''' <summary>
    ''' ulOptions and samDesired are ignored, whereas Windows checks the requested access rights.
    ''' </summary>
    Public Function RegOpenKeyEx(ByVal hKey As Integer, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer
        Dim szKey As String
        Select Case hKey
            Case &H80000000 : szKey = "HKEY_CLASSES_ROOT"
            Case &H80000001 : szKey = "HKEY_CURRENT_USER"
            Case &H80000002 : szKey = "HKEY_LOCAL_MACHINE"
            Case &H80000003 : szKey = "HKEY_USERS"
            Case &H80000005 : szKey = "HKEY_CURRENT_CONFIG"
            Case Else
                If Not l_dicKey.TryGetValue(hKey, szKey) Then Return ERROR_INVALID_HANDLE
        End Select
        szKey = szKey & "\" & DnkVBTool.RTrim0(lpSubKey).Trim("\"c)
        If String.Compare(szKey, KEY_CURRENTVERSION, True) <> 0 Then
            Dim key As Microsoft.Win32.RegistryKey = OpenKey(szKey)
            If key Is Nothing Then Return ERROR_FILE_NOT_FOUND
            key.Close()
        End If
        l_nNextHandle += 1
        l_dicKey(l_nNextHandle) = szKey
        phkResult = l_nNextHandle
        Return ERROR_SUCCESS
    End Function

    ' 値を NULL 終端で呼び出し元のバッファ lpData に書き込み、lpcbData に長さを返す
    Public Function RegQueryValueEx(ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByRef lpData As String, ByRef lpcbData As Integer) As Integer
        Dim szKey As String = Nothing
        Dim szName As String = DnkVBTool.RTrim0(lpValueName)
        Dim value As Object = Nothing
        If Not l_dicKey.TryGetValue(hKey, szKey) Then Return ERROR_INVALID_HANDLE
        If String.Compare(szKey, KEY_CURRENTVERSION, True) = 0 And String.Compare(szName, "CommonFilesDir", True) = 0 Then
            value = Environment.GetEnvironmentVariable("CommonProgramFiles")
        Else
            Dim key As Microsoft.Win32.RegistryKey = OpenKey(szKey)
            If key IsNot Nothing Then value = key.GetValue(szName) : key.Close()
        End If
        ' An empty string value counts as missing here, whereas Windows returns success for it.
        If value Is Nothing OrElse CStr(value) = "" Then Return ERROR_FILE_NOT_FOUND
        Dim szData As String = CStr(value) & ControlChars.NullChar
        ' Lengths count characters here, not bytes as lpcbData does in Windows.
        If Len(szData) > lpcbData Then lpcbData = Len(szData) : Return ERROR_MORE_DATA
        lpData = szData & Mid(lpData, Len(szData) + 1)
        lpcbData = Len(szData)
        ' Always reports REG_SZ; other value types are converted with CStr, whereas Windows
        ' returns their own type and data.
        lpType = 1 ' REG_SZ
        Return ERROR_SUCCESS
    End Function

    Private Function OpenKey(ByVal szKey As String) As Microsoft.Win32.RegistryKey
        Dim nPos As Integer = InStr(szKey, "\")
        Dim root As Microsoft.Win32.RegistryKey
        Select Case Left(szKey, nPos - 1)
            Case "HKEY_CLASSES_ROOT" : root = Microsoft.Win32.Registry.ClassesRoot
            Case "HKEY_CURRENT_USER" : root = Microsoft.Win32.Registry.CurrentUser
            Case "HKEY_LOCAL_MACHINE" : root = Microsoft.Win32.Registry.LocalMachine
            Case "HKEY_USERS" : root = Microsoft.Win32.Registry.Users
            Case Else : root = Microsoft.Win32.Registry.CurrentConfig
        End Select
        Return root.OpenSubKey(Mid(szKey, nPos + 1), False)
    End Function
End Module
