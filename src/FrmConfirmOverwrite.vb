' Asks whether to overwrite an existing file. The caller sets szConfirmPath before the form loads
' so the message names the file, and reads nRes after the form closes to learn which button was
' pressed.
Option Strict Off
Option Explicit On

Friend Class FrmConfirmOverwrite
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Button results are 0 yes, -1 no, 1 overwrite all, and -2 cancel; closing the form another
    ''' way leaves nRes unchanged.
    ''' </summary>
    Public nRes As Short
    Public szConfirmPath As String
    Private Sub CmdAllWrite_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdAllWrite.Click
        nRes = 1
        Me.Close()
    End Sub
    Private Sub CmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdCancel.Click
        nRes = -2
        Me.Close()
    End Sub
    Private Sub CmdNo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdNo.Click
        nRes = -1
        Me.Close()
    End Sub
    Private Sub CmdYes_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdYes.Click
        nRes = 0
        Me.Close()
    End Sub
    Private Sub FrmConfirmOverwrite_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Message.Text = "ファイル" & szConfirmPath & "は既に存在します" & vbCr & vbLf & "上書きしますか？"
    End Sub
End Class
