' Dialog that picks the FileMaxLines setting from three option buttons. On load it checks the
' button matching the stored value. OK saves the checked button's value, calls GetReg and closes,
' while Cancel closes without saving.
Imports VB = Microsoft.VisualBasic
Friend Class frmGyou
	Inherits System.Windows.Forms.Form
	
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _Command1_1.Click, _Command1_0.Click
		Dim Index As Short = Command1.ToList().IndexOf(CType(eventSender, System.Windows.Forms.Button))
		
		Select Case Index
			Case 0
                Dim i As Integer
                ' The order matches Option2, so Option2(0) saves 0, Option2(1) saves 2000 and
                ' Option2(2) saves 1000.
                Dim list = {"0", "2000", "1000"}

                For i = 0 To 2
                    If (Option2(i).Checked) = True Then
                        SaveSetting("Ixvidex", g_szRegRoot, "FileMaxLines", list(i))
                        Exit For
                    End If
                Next
                GetReg()
                Me.Close()
			Case 1
                Me.Close()
        End Select
	End Sub
	
	
	Private Sub frmGyou_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim nGyo As Integer
		
		Me.Show()
		Call Option2(0).Select()
		
		nGyo = Val(GetSetting("Ixvidex", g_szRegRoot, "FileMaxLines", "0"))
		' A stored value other than 0, 2000 or 1000 matches no case, so no button is checked here.
		Select Case nGyo
			Case 0
				Option2(0).Checked = True
				Call Option2(0).Select()
			Case 2000
				Option2(1).Checked = True
				Call Option2(1).Select()
			Case 1000
				Option2(2).Checked = True
				Call Option2(2).Select()
        End Select
    End Sub
	
End Class
