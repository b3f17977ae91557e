' Same two-choice sort dialog as frmSort, but its choice is stored in the separate
' "SortOptionKigu" registry value under g_szRegRoot. Load checks the saved option's button. OK
' writes the choice back and sets the result flag, Cancel clears it, and both close the form,
' leaving getDialogResult and DialogSortOption for the caller.
Option Strict Off
Option Explicit On
Friend Class frmSortKigu
    Inherits System.Windows.Forms.Form

    Private l_bDialogResult As Boolean
    Private l_nSortOption As Integer


    Public ReadOnly Property getDialogResult() As Boolean
        Get
            getDialogResult = l_bDialogResult
        End Get
    End Property

    ''' <summary>
    ''' Reads the registry again on every access if g_szRegRoot is set; non-numeric text becomes 0
    ''' through Val, and values above 1 become 1.
    ''' </summary>
    Public ReadOnly Property DialogSortOption() As Short
        Get
            If Len(g_szRegRoot) Then
                l_nSortOption = CInt(Val(GetSetting("Ixvidex", g_szRegRoot, "SortOptionKigu", "0")))
            End If
            If l_nSortOption < 0 Then l_nSortOption = 0
            If l_nSortOption > 1 Then l_nSortOption = 1
            DialogSortOption = CShort(l_nSortOption)

        End Get
    End Property
    Private Sub frmSortKigu_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        l_bDialogResult = False

        Option1(DialogSortOption).Checked = True
        Me.Show()
        Option1(DialogSortOption).Select()

    End Sub
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _Command1_0.Click, _Command1_1.Click
        Dim Index As Short = Command1.ToList().IndexOf(eventSender)
        Select Case Index
            Case 0
                ' Any state other than the first option being checked is saved as 1.
                l_nSortOption = IIf(Option1(0).Checked = True, 0, 1)

                If Len(g_szRegRoot) Then
                    SaveSetting("Ixvidex", g_szRegRoot, "SortOptionKigu", l_nSortOption)
                End If
                l_bDialogResult = True
            Case 1
                l_bDialogResult = False
        End Select
        Me.Close()

    End Sub

End Class
