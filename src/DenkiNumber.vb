' Loads DenkiNum.dll by its full path from the common files folder and declares its exports by
' ordinal. OpenDLL and CloseDLL share one loaded handle through a reference count, so each
' successful OpenDLL needs one matching CloseDLL.
Option Strict Off
Option Explicit On
Module DenkiNumber
	
	
	
	
	Declare Function CreateOctalAutonumber Lib "DenkiNum.dll" Alias "#1000" () As Integer
	Declare Function CreateDecimalAutonumber Lib "DenkiNum.dll" Alias "#1001" () As Integer
	Declare Function CreateHexadecimalAutonumber Lib "DenkiNum.dll" Alias "#1002" () As Integer
	Declare Function CreateAlphabeticalAutonumber Lib "DenkiNum.dll" Alias "#1003" () As Integer
	Declare Function CreateNaturalAlphabeticAutonumber Lib "DenkiNum.dll" Alias "#1004" () As Integer
	
	Declare Sub CloseAutonumber Lib "DenkiNum.dll" Alias "#1009" (ByVal hNumber As Integer)
	Declare Function SetAutonumberString Lib "DenkiNum.dll" Alias "#1010" (ByVal hNumber As Integer, ByRef strNumber As String) As Integer
	Declare Function GetAutonumberString Lib "DenkiNum.dll" Alias "#1011" (ByVal hNumber As Integer) As String
	Declare Function GetAutonumberInt Lib "DenkiNum.dll" Alias "#1012" (ByVal hNumber As Integer) As Integer
	
	Declare Function IncrementAutonumber Lib "DenkiNum.dll" Alias "#1014" (ByVal hNumber As Integer) As Integer
	Declare Function DecrementAutonumber Lib "DenkiNum.dll" Alias "#1015" (ByVal hNumber As Integer) As Integer
	Declare Function AddAutonumber Lib "DenkiNum.dll" Alias "#1016" (ByVal hNumber As Integer, ByVal addValue As Integer) As Integer
	Declare Function SubtractAutonumber Lib "DenkiNum.dll" Alias "#1017" (ByVal hNumber As Integer, ByVal subValue As Integer) As Integer
	
	
	''' <summary>
	''' Counts successful OpenDLL calls since the library was loaded; CloseDLL frees the library
	''' when this count returns to zero.
	''' </summary>
	Private pLoadCount As Short
	Private pDllHandle As Integer
	Public ReadOnly Property DllHandle() As Integer
		Get
			DllHandle = pDllHandle
		End Get
	End Property
	''' <summary>
	''' Returns "" if the common files path is blank, that folder is not found, or the DLL is not
	''' found under its Ixvidex subfolder. Otherwise it returns the full path, for example C:\Common
	''' becomes C:\Common\Ixvidex\DenkiNum.dll.
	''' </summary>
	Private Function getDllPath() As String
		
		Dim path As String
		Dim fullDllPath As String
		
		Dim retPath As String = ""
		
		path = Trim(DnkVBTool.getCommonFilesPath)
		If path = "" Then
			getDllPath = retPath
			Exit Function
		End If
		
		' The trailing backslash is added before the folder check, so the later concatenation
		' always has a separator.
		If Right(path, 1) <> "\" Then
			path = path & "\"
		End If
		If DnkVBTool.searchFolder(path) = False Then
			getDllPath = retPath
			Exit Function
		End If
		
		If Right(path, 1) <> "\" Then
			path = path & "\"
		End If
		fullDllPath = Trim(path) & "Ixvidex\DenkiNum.dll"
		If DnkVBTool.searchFile(fullDllPath) = False Then
			getDllPath = retPath
			Exit Function
		End If
		
		getDllPath = fullDllPath
    End Function
    Function OpenDLL() As Boolean
        Dim retOk As Boolean
        Dim strDllPath As String
        Dim strDllPathNull As String

        retOk = False

        ' DLLのパス取得
        strDllPath = getDllPath()

        If strDllPath = "" Then
            OpenDLL = retOk
            Exit Function
        End If


        ' Only the first open calls LoadLibrary; later opens just increase the count and reuse the
        ' same handle.
        If pDllHandle = 0 Then

            strDllPathNull = strDllPath & vbNullChar
            pDllHandle = Kernel32.LoadLibrary(strDllPathNull)

            ' A failed load leaves the handle at zero and the count unchanged, and the function
            ' returns False.
            If pDllHandle = 0 Then
                OpenDLL = retOk
                Exit Function
            Else
                pLoadCount = 1
            End If
        Else
            ' DLLはロード済みなのでロードカウンタを
            pLoadCount = pLoadCount + 1
        End If


        retOk = True

        OpenDLL = retOk

    End Function
    Sub CloseDLL()

        ' Does nothing when the library is not loaded, so an extra CloseDLL cannot lower the count
        ' further.
        If pDllHandle = 0 Then
            Exit Sub
        End If

        ' ロードカウンタ減少
        pLoadCount = pLoadCount - 1

        ' DLLをアンロード
        If pLoadCount = 0 Then
            Kernel32.FreeLibrary(pDllHandle)
            ' Resetting the handle makes the next OpenDLL load the library again.
            pDllHandle = 0
        End If

    End Sub

End Module
