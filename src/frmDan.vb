' A dialog for choosing one of three modes with option buttons and, for modes 1 and 2, a pair of
' one-character separators, stored as the "Dan", "Sep1" and "Sep2" registry settings. Load reads
' the settings, falls back to defaults and calls SetControl to enable only the labels and boxes of
' the chosen mode. Picking an option reruns SetControl. The update button checks the active pair,
' saves all three settings, calls GetReg and closes.
Option Strict Off
Option Explicit On
Friend Class frmDan
	Inherits System.Windows.Forms.Form

	'------------------------------------------------------------------------------
	' Command1_Click: 更新・キャンセルボタンのクリック処理
	'------------------------------------------------------------------------------
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _Command1_1.Click, _Command1_0.Click
		Dim Index As Short = Array.IndexOf(Me.Command1, eventSender)
		Dim strDan As String = String.Empty
		Dim i, Rest As Integer
		Select Case Index
			Case 0
				' 更新ボタンが押された場合
				For i = 0 To 2
					If Option1(i).Checked = True Then
						' Hex of 0 to 2 gives "0" to "2", so Val below gets the index back; if
						' nothing is checked, strDan stays empty, Val gives 0 and no check runs.
						strDan = Hex(i)
						Exit For
					End If
				Next 

				i = Val(strDan)
				If i > 0 Then
					' Option 1 checks boxes 0 and 1, and option 2 checks boxes 2 and 3.
					i = i - 1
					For Rest = 0 To 1
						If Trim(Text1(i * 2 + Rest).Text) = "" Then 
							Text1(i * 2 + Rest).Focus() 
							MsgBox("セパレータを入力してください")
							Exit Sub 
						End If
					Next 
				End If

				SaveSetting("Ixvidex", g_szRegRoot, "Dan", strDan)
				' Both pairs are saved whatever the mode, so a blank box in an inactive pair gives
				' a string shorter than 2, which Load replaces with the default.
				SaveSetting("Ixvidex", g_szRegRoot, "Sep1", Trim(Text1(0).Text) & Trim(Text1(1).Text))
				SaveSetting("Ixvidex", g_szRegRoot, "Sep2", Trim(Text1(2).Text) & Trim(Text1(3).Text))

				Call GetReg()

				Call Me.Close()

			Case 1
				' キャンセル
				Call Me.Close()

			Case Else
				' none
				Exit Select 
		End Select 
	End Sub


	'------------------------------------------------------------------------------
	' フォームのロード処理
	'------------------------------------------------------------------------------
	Private Sub frmDan_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim strBuf, strDef As String
		Dim i As Integer
		Dim DanNo As Integer

		' レジストリの取得
		DanNo = Val(GetSetting("Ixvidex", g_szRegRoot, "Dan", "0"))
		' Resetting values outside 0 to 2 keeps the Option1 index below valid.
		If DanNo < 0 Or DanNo > 2 Then DanNo = 0

		' デフォルトのカンマ区切り
		For i = 0 To 1
			' i = 0 gives "|/" and i = 1 gives "||".
			strDef = Mid("|/||", i * 2 + 1, 2)
			strBuf = Trim(GetSetting("Ixvidex", g_szRegRoot, "Sep" & Hex(i + 1), strDef))
			If Len(strBuf) <> 2 Then 
				strBuf = strDef
			End If 
			Text1(i * 2 + 0).Text = Microsoft.VisualBasic.Left(strBuf, 1)
			Text1(i * 2 + 1).Text = Microsoft.VisualBasic.Right(strBuf, 1)
		Next 
	
		Option1(DanNo).Checked = True
		Call SetControl(DanNo)
	End Sub


	Private Sub Option1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _Option1_2.Click, _Option1_1.Click, _Option1_0.Click
		' Only the button that became checked reruns SetControl.
		If eventSender.Checked Then
			Dim Index As Short = Array.IndexOf(Me.Option1, eventSender)
			Call SetControl(Index)
		End If
	End Sub

	Private Sub SetControl(ByRef index As Short)
		Dim i As Integer

		' Mode 0 disables everything, mode 1 enables labels 0–2 and boxes 0–1, and mode 2 enables
		' labels 3–5 and boxes 2–3.
		Select Case index
			Case 0
				For i = 0 To 5
					Label1(i).Enabled = False
				Next 

				For i = 0 To 3
					Text1(i).Enabled = False
				Next i

			Case 1
				For i = 0 To 2
					Label1(i).Enabled = True
				Next  
				For i = 3 To 5
					Label1(i).Enabled = False
				Next  

				For i = 0 To 1
					Text1(i).Enabled = True
				Next 
				For i = 2 To 3
					Text1(i).Enabled = False
				Next 

			Case 2
				For i = 0 To 2
					Label1(i).Enabled = False
				Next 
				For i = 3 To 5
					Label1(i).Enabled = True
				Next 

				For i = 0 To 1
					Text1(i).Enabled = False
				Next 
				For i = 2 To 3
					Text1(i).Enabled = True
				Next 

			Case Else
				' none
		End Select 

	End Sub

End Class
