''' <summary>
''' Asks the user where to write an output file through a save dialog, in either list (.lst) mode or
''' CSV mode, and hands back the chosen folder and file name in the public fields.
''' Get_OutputFileName and Get_OutputCsvFileName set the caption and mode, then call FileOpenDialog.
''' FileOpenDialog first runs FrmNameOutFolder_Load to seed the dialog's drive, folder and name from
''' the shared previous-run values (szPrevDrive, szPrevPath, szPrevFile, szPrevCsvFile,
''' bPrevExecute), and writes the new choice back into them on OK. That way the next call opens
''' where the last one ended.
''' </summary>
Public Class FrmNameOutFolder
    Public szOutFolder As String                                                    '出力フォルダ
    Public szOutFile As String                                                      '出力ファイル
    ''' <summary>
    ''' Set to True only when the dialog returns OK. Load resets it first, so a cancelled dialog
    ''' leaves it False.
    ''' </summary>
    Public bExecute As Boolean                                                      '実行フラグ
    Private l_bIsCsvOut As Boolean                                                  'CSV出力かどうか

    '-----------------------------------------------------------------------------------------------------------
    'システムファイル、プログラムエラーが発生した場合、プログラムは異常終了する。
    '(このとき、場合によってはフロッピーが排出されないので注意！)
    '-----------------------------------------------------------------------------------------------------------
    Private l_szCapt As String
    ''' <summary>
    ''' Holds a drive letter without its colon; FileOpenDialog adds ":" when it builds the initial
    ''' directory.
    ''' </summary>
    Private l_szDrvListDrive As String                                              'ドライブ名(dialog initial value)
    Private l_szFileName As String
    ''' <summary>
    ''' Holds the folder after the drive part, with a leading backslash, such as "\data\out".
    ''' </summary>
    Private l_szDirListPath As String                                               'フォルダ(dialog initial value)
    Private Const SS_DEFAULT_FILE_NAME As String = "CTK"

    ''' <summary>
    ''' Picks the first drive whose DriveType is 1 (removable in FileSystemObject) as the dialog's
    ''' starting drive, and always resets the name to the default. The folder path is not changed
    ''' here.
    ''' </summary>
    Private Sub InitDrivePath()
        Dim fso, drv As Object
        drv = New Object
        Dim chkDrvA As String
        '=== フォルダ操作用オブジェクト生成 ===
        fso = CreateObject("Scripting.FileSystemObject")
        '=== ドライブの情報を取得 ===
        Dim col As Object
        col = fso.Drives
        chkDrvA = ""
        For Each drv In col
            If drv.DriveType = 1 Then
                chkDrvA = drv.DriveLetter
                Exit For
            End If
        Next
        If chkDrvA <> "" Then
            ' Exit For leaves drv on the matching drive, so this checks that drive and not the
            ' last one in the collection.
            If drv.isready Then
                '=== ドライブの情報が準備できている場合 ===
                l_szDrvListDrive = chkDrvA
            Else
                Call MsgBox("ドライブ" + chkDrvA + "は準備ができていないか、壊れています" + vbCrLf + "確認してください")
            End If
        End If
        l_szFileName = SS_DEFAULT_FILE_NAME
    End Sub

    '-------------------------------------------------------------------------------
    'キャンセル処理
    '-------------------------------------------------------------------------------
    Private Sub Cancel()
        ' Leaves the outputs and flag in the same state a dismissed dialog does.
        szOutFolder = ""
        szOutFile = ""
        bExecute = False
    End Sub

    ''' <summary>
    ''' The l_bIsCsvOut parameter hides the field of the same name, so the mode always comes from
    ''' the caller.
    ''' </summary>
    Private Sub FrmNameOutFolder_Load(ByRef szCapt As String, l_bIsCsvOut As Boolean)
        bExecute = False
        If l_bIsCsvOut Then
            If bPrevExecute = True Then
                ' An error anywhere in this block jumps to L3, which still clears the outputs.
                On Error GoTo L3
                l_szDrvListDrive = szPrevDrive
                l_szDirListPath = szPrevPath
                ' With no remembered CSV name, the last folder segment is used instead. For
                ' example, "\data\out\" loses its trailing "\" and becomes "out"; "\" leaves
                ' nothing, so "HML" is used.
                If Len(szPrevCsvFile) = 0 Then
                    Dim tmp As String
                    Dim len2 As Short
                    Dim buf As Short
                    tmp = szPrevPath
                    len2 = Len(tmp)
                    ' Without this, the segment after the final backslash would be empty.
                    If len2 > 0 And Right(tmp, 1) = "\" Then
                        tmp = Left(tmp, len2 - 1)
                    End If
                    Do
                        buf = InStr(tmp, "\")
                        If (buf = 0) Then
                            Exit Do
                        Else
                            tmp = Mid(tmp, buf + 1)
                        End If
                    Loop
                    tmp = Trim(tmp)
                    If Len(tmp) = 0 Then
                        szPrevCsvFile = "HML"
                    Else
                        szPrevCsvFile = tmp
                    End If
                End If
                l_szFileName = szPrevCsvFile
            End If
L3:
            On Error GoTo 0
            szOutFolder = ""
            szOutFile = ""
        Else
            ' With no previous run, list mode starts on a removable drive. CSV mode, by contrast,
            ' keeps whatever drive and path the fields already hold.
            If bPrevExecute = True Then
                On Error GoTo L4
                l_szDrvListDrive = szPrevDrive
                l_szDirListPath = szPrevPath
                l_szFileName = szPrevFile
            Else
                Call InitDrivePath()
            End If
            szOutFolder = ""
            szOutFile = ""
            ' Stops the normal path from running into the L4 handler below.
            Exit Sub
' Reached only through an error; it reapplies the previous-run values after warning the user.
L4:         Call MsgBox("フロッピーメディアが準備されていません。" + vbCrLf + "任意のフォルダにファイル出力します。")

            On Error GoTo 0
            l_szDrvListDrive = szPrevDrive
            l_szDirListPath = szPrevPath
            l_szFileName = szPrevFile
            szOutFolder = ""
            szOutFile = ""

        End If

    End Sub

    ''' <summary>
    ''' Returns True only when the user pressed OK.
    ''' </summary>
    Public Function FileOpenDialog(ByRef szCapt As String, l_bIsCsvOut As Boolean) As Boolean
        Call FrmNameOutFolder_Load(szCapt, l_bIsCsvOut)
        Dim dlg As New SaveFileDialog With {
            .Title = l_szCapt,
            .FileName = l_szFileName,
            .RestoreDirectory = True,
            .InitialDirectory = l_szDrvListDrive & ":" + l_szDirListPath
        }
        If l_bIsCsvOut Then
            dlg.Filter = "CSVファイル(*.csv)|*.csv;*.csv"
        Else
            ' Only CSV mode keeps the dialog's overwrite confirmation.
            dlg.OverwritePrompt = False
            dlg.Filter = "ファイル(*.lst)|*.lst;*.lst"
        End If
        Dim dlgRet As DialogResult
        Dim buObj() As String
        Dim nCount As Integer
        Dim nIndex As Integer
        dlgRet = dlg.ShowDialog()
        If dlgRet = DialogResult.OK Then
            ' Example: "C:\data\out\CTK.lst" splits into 4 parts. That gives a drive of "C", a
            ' folder of "C:\data\out", a file of "CTK.lst" and a stored path of "\data\out".
            buObj = dlg.FileName.Split("\"c, "/"c)
            nCount = buObj.Length()
            If nCount >= 0 Then
                szPrevDrive = buObj(0).Replace(":", "")
                szOutFolder = buObj(0)
                ' For "C:\x.lst" the count is 2, so the loop doesn't run and the folder is just
                ' "C:".
                For nIndex = 1 To nCount - 2
                    szOutFolder = szOutFolder + "\" + buObj(nIndex)
                Next
                szOutFile = buObj(nCount - 1)
            End If
            bExecute = True
            ' Like the start-up path, the folder is kept without its drive and file name.
            szPrevPath = Mid(szOutFolder, Len(buObj(0)) + 1)
            ' The name is kept separately per mode, so list and CSV runs each remember their own.
            If l_bIsCsvOut = False Then szPrevFile = szOutFile Else szPrevCsvFile = szOutFile
            ' The trailing separator lets callers append szOutFile directly.
            szOutFolder = szOutFolder + "\"
            bPrevExecute = True
            Return True
        Else
            Return False
        End If
    End Function

    Public Function Get_OutputFileName(Optional ByRef szCapt As String = "ホットマーカーリンクプログラム") As Boolean
        ' Whatever caption is passed is replaced by g_szAppName. Because szCapt is ByRef, the
        ' caller's variable receives it too.
        szCapt = g_szAppName
        Me.l_szCapt = szCapt
        Me.l_bIsCsvOut = False
        Call FileOpenDialog(Me.l_szCapt, Me.l_bIsCsvOut)
        ' Reports bExecute, which matches FileOpenDialog's result for both OK and cancel.
        Get_OutputFileName = bExecute
    End Function

    Public Function Get_OutputCsvFileName(Optional ByRef szCapt As String = "CSV出力") As Boolean
        Me.l_szCapt = szCapt
        Me.l_bIsCsvOut = True
        Call FileOpenDialog(Me.l_szCapt, Me.l_bIsCsvOut)
        Get_OutputCsvFileName = bExecute
    End Function
End Class
