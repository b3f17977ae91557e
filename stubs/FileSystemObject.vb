Option Strict Off
Option Explicit On
''' <summary>
''' スタブ: COM の Scripting.FileSystemObject の代わり（Mono に COM はない）。
''' CreateObject("Scripting.FileSystemObject") で作られ、FrmNameOutFolder.InitDrivePath が使う
''' Drives と、各ドライブの DriveType / DriveLetter / IsReady だけを、このマシンのドライブから返す。
''' </summary>
<System.Runtime.InteropServices.ProgId("Scripting.FileSystemObject")>
Public Class FileSystemObject
    Public ReadOnly Property Drives() As Collection
        Get
            Dim col As New Collection
            For Each info As System.IO.DriveInfo In System.IO.DriveInfo.GetDrives()
                ' Drives are added without keys, so this collection can only be indexed by
                ' position, whereas the Drives collection of Scripting.FileSystemObject also
                ' accepts a drive letter.
                col.Add(New Drive(info))
            Next
            Return col
        End Get
    End Property

    Public Class Drive
        Private ReadOnly m_info As System.IO.DriveInfo

        Public Sub New(ByVal info As System.IO.DriveInfo)
            m_info = info
        End Sub

        ' 0:不明 1:リムーバブル 2:固定 3:ネットワーク 4:CD-ROM 5:RAM ディスク
        Public ReadOnly Property DriveType() As Integer
            Get
                Select Case m_info.DriveType
                    Case System.IO.DriveType.Removable : Return 1
                    Case System.IO.DriveType.Fixed : Return 2
                    Case System.IO.DriveType.Network : Return 3
                    Case System.IO.DriveType.CDRom : Return 4
                    Case System.IO.DriveType.Ram : Return 5
                    Case Else : Return 0
                End Select
            End Get
        End Property

        ' ドライブ文字のないドライブ（Linux のマウント先など）は ""
        Public ReadOnly Property DriveLetter() As String
            Get
                If Mid(m_info.Name, 2, 1) = ":" Then Return Left(m_info.Name, 1)
                Return ""
            End Get
        End Property

        Public ReadOnly Property IsReady() As Boolean
            Get
                Return m_info.IsReady
            End Get
        End Property
    End Class
End Class
