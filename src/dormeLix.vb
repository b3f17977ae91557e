''' <summary>
''' Finds a licensing DLL in the Common Files folder, whose location is read from the registry, and
''' forwards license check and uncheck calls to it for a named application. Each public wrapper
''' first resolves the DLL path with GetDormeLixDllPath, loads the library, calls the matching
''' export and then frees the library. A return of -1 means the DLL could not be found or loaded;
''' any other value is the DLL's own result.
''' </summary>
Module dormeLix

    ''' <summary>
    ''' Predefined registry root handles; of these, only HKEY_LOCAL_MACHINE is used below.
    ''' </summary>
    Const HKEY_CLASSES_ROOT = &H80000000
    Const HKEY_CURRENT_CONFIG = &H80000005
    Const HKEY_CURRENT_USER = &H80000001
    Const HKEY_DYN_DATA = &H80000006
    Const HKEY_LOCAL_MACHINE = &H80000002
    Const HKEY_PERFORMANCE_DATA = &H80000004
    Const HKEY_USERS = &H80000003
    Const ERROR_SUCCESS As Short = 0
    Const KEY_QUERY_VALUE = 1
    Const REG_SZ As Short = 1
    Const MAX_PATH As Short = 260

    Declare Function RegCloseKey Lib "advapi32.dll" (ByVal hKey As Integer) As Integer
    Declare Function GetProcAddress Lib "kernel32" (ByVal hModule As Integer, ByVal lpProcName As String) As Integer

    ''' <summary>
    ''' Exports of the licensing DLL; dwInterval is passed by reference, so whatever the DLL writes
    ''' there reaches the caller of CheckLicense.
    ''' </summary>
    Private Declare Function dormelixCheckLicense Lib "dormeLix.dll" (ByVal strApplicationName As String, ByRef dwInterval As Integer) As Integer
    Private Declare Function dormelixUnCheckLicense Lib "dormeLix.dll" (ByVal strApplicationName As String) As Integer

    ''' <summary>
    ''' Returns True and sets strDllName only when the built path names an existing file; on False,
    ''' strDllName is left untouched.
    ''' </summary>
    Public Function GetDormeLixDllPath(ByRef strDllName As String) As Boolean

        Dim strDllPath As String
        Dim strBuffer As String
        Dim lRegResult As Integer
        Dim lHand As Integer
        Dim lType As Integer
        Dim lDataBufSize As Integer
        Dim strSubKey As String

        strDllPath = String.Empty
        strSubKey = "SOFTWARE\Microsoft\Windows\CurrentVersion" & vbNullChar

        lRegResult = RegOpenKeyEx(HKEY_LOCAL_MACHINE, strSubKey, 0, KEY_QUERY_VALUE, lHand)
        ' The buffer is pre-filled with nulls, so InStr can find where the returned text ends.
        strBuffer = New String(Chr(0), MAX_PATH)
        If lRegResult = ERROR_SUCCESS Then
            lType = REG_SZ
            lDataBufSize = MAX_PATH
            lRegResult = RegQueryValueEx(lHand, "CommonFilesDir" & vbNullChar, 0, lType, strBuffer, lDataBufSize)
            If lRegResult = ERROR_SUCCESS Then
                ' The API writes a null-terminated string into the 260-char buffer; the text
                ' before the first null is kept. For example, "C:\Program Files\Common Files"
                ' gives "C:\Program Files\Common Files\Ixvidex\dormeLix.dll".
                strDllPath = Left(strBuffer, InStr(strBuffer, vbNullChar) - 1) + "\Ixvidex\dormeLix.dll"
            End If
        End If
        ' Dir checks the file exists before the path is handed back.
        If Dir(strDllPath) = "" Then
            Return False
        Else
            strDllName = strDllPath
            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns -1 if the DLL is missing or fails to load, otherwise the result of
    ''' dormelixCheckLicense.
    ''' </summary>
    Public Function CheckLicense(ByVal strApplicationName As String, ByRef dwInterval As Integer) As Integer
        Dim strDllName As String
        Dim hModule As Integer
        Dim lReturn As Integer
        strDllName = String.Empty
        If Not GetDormeLixDllPath(strDllName) Then Return (-1)
        hModule = LoadLibrary(strDllName)

        If (hModule = 0) Then Return (-1)

        lReturn = dormelixCheckLicense(strApplicationName, dwInterval)
        ' The library is released after every call, so each check loads and unloads it again.
        FreeLibrary(hModule)
        Return lReturn
    End Function

    ''' <summary>
    ''' Follows the same find, load, call and free sequence and the same -1 convention as
    ''' CheckLicense.
    ''' </summary>
    Public Function UnCheckLicense(ByVal strApplicationName) As Integer
        Dim strDllName As String
        Dim hModule As Integer
        Dim lReturn As Integer
        strDllName = String.Empty
        If Not GetDormeLixDllPath(strDllName) Then Return (-1)
        hModule = LoadLibrary(strDllName)

        If (hModule = 0) Then Return (-1)

        lReturn = dormelixUnCheckLicense(strApplicationName)
        FreeLibrary(hModule)
        Return lReturn
    End Function

End Module
