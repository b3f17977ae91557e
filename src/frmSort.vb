' Lets the user pick one of two sort options, kept between runs in the "SortOption" registry value
' under g_szRegRoot. Load checks the stored option's button. OK saves the choice and sets the
' result flag, Cancel clears it, and both close the form, after which callers read getDialogResult
' and DialogSortOption.
Option Strict Off
Option Explicit On
Friend Class frmSort
    Inherits System.Windows.Forms.Form
    Private l_bDialogResult As Boolean
    Private l_nSortOption As Integer


    Public ReadOnly Property getDialogResult() As Boolean
        Get
            getDialogResult = l_bDialogResult
        End Get
    End Property

    ''' <summary>
    ''' Re-reads the registry on each access when g_szRegRoot is non-empty, else returns the cached
    ''' field; clamping maps a stored "5" to 1 and "-2" to 0.
    ''' </summary>
    Public ReadOnly Property DialogSortOption() As Short
        Get
            If Len(g_szRegRoot) Then
                l_nSortOption = CInt(Val(GetSetting("Ixvidex", g_szRegRoot, "SortOption", "0")))
            End If
            If l_nSortOption < 0 Then l_nSortOption = 0
            If l_nSortOption > 1 Then l_nSortOption = 1
            DialogSortOption = CShort(l_nSortOption)

        End Get
    End Property
    Private Sub frmSort_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        l_bDialogResult = False

        Me.Show()

        Option1(DialogSortOption).Checked = True
        Option1(DialogSortOption).Select()

    End Sub
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _Command1_1.Click, _Command1_0.Click
        ' The clicked button's position in Command1 picks the action: 0 accepts, 1 cancels.
        Dim Index As Short = Command1.ToList().IndexOf(eventSender)
        Select Case Index
            Case 0
                l_nSortOption = IIf(Option1(0).Checked = True, 0, 1)
                If Len(g_szRegRoot) Then
                    SaveSetting("Ixvidex", g_szRegRoot, "SortOption", l_nSortOption)
                End If
                l_bDialogResult = True
            Case 1
                l_bDialogResult = False
        End Select

        Me.Close()
    End Sub

End Class
