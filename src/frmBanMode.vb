' Dialog with one checkbox for the BanMode registry setting. On load it reads the stored value,
' defaulting to "1", which shows as checked. OK writes "0" or "1", calls GetReg and closes, while
' Cancel only closes.
Imports System
Imports VB = Microsoft.VisualBasic
Friend Class frmBanMode
	Inherits System.Windows.Forms.Form
	
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _Command1_1.Click, _Command1_0.Click
		' Index is the clicked button's position in Command1: 0 saves, 1 cancels.
		Dim Index As Short = Command1.ToList().IndexOf(CType(eventSender, System.Windows.Forms.Button))
		
		Select Case Index
			Case 0
				SaveSetting("Ixvidex", g_szRegRoot, "BanMode", VB.IIf(Check1.CheckState = System.Windows.Forms.CheckState.Unchecked, "0", "1"))
                GetReg()
                Me.Close()
			Case 1
                Me.Close()
        End Select
	End Sub
	
	
	Private Sub frmBanMode_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim nBan As Integer
		
		Me.Show()
		Call Check1.Select()
		
		' Val turns a non-numeric stored string into 0, so only a value of exactly 1 checks the
		' box.
		nBan = Val(GetSetting("Ixvidex", g_szRegRoot, "BanMode", "1"))
		If nBan = 1 Then Check1.CheckState = System.Windows.Forms.CheckState.Checked
	End Sub
	
	Private Sub Check1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check1.CheckedChanged
		
	End Sub
End Class
