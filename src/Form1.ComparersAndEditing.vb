' Sorts grid rows and controls cell editing for two grids on the main form. RowComparer orders
' rows by a list of column header texts. When no visible column has a given header and the grid's
' Tag marks it as grid 2, it falls back to fields kept in each row's Tag structure. RowComparerNum
' orders rows by column indexes instead. Header clicks select a whole column, and editing-control
' events cap text at 60 characters and attach key filters. A value change in the first column of
' grid 2 is copied back into that row's Tag, and the structures at the end define the row Tag
' records and other record layouts.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.Collections
Imports System.Collections.Generic
Imports System.Runtime.InteropServices

Partial Friend Class Form1
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Compares DataGridViewRow objects key by key using the header texts in the list; the first
    ''' key that differs decides, and the sign is then applied for the sort direction.
    ''' </summary>
    Public Class RowComparer
        Implements IComparer
        '固定値を格納する変数
        Private sortOrderModifier As Integer = 1
        ''' <summary>
        ''' Header texts of the sort keys, in priority order; only the list reference is stored, so
        ''' later changes to the caller's list affect sorting.
        ''' </summary>
        Private lstColModifier As List(Of String)
        ''' <summary>
        ''' Grid whose columns are searched by header text and whose Tag value selects the
        ''' hidden-field fallback.
        ''' </summary>
        Private gridView As DataGridView
        Public Sub New(ByVal sortOrder As SortOrder, ByVal lstCol As List(Of String), ByVal gridViewSort As DataGridView)

            ' A SortOrder other than Descending or Ascending, such as None, leaves the modifier at
            ' its initial 1, so rows sort ascending.
            If sortOrder = SortOrder.Descending Then
                '降順(DESC)のとき
                sortOrderModifier = -1
            ElseIf sortOrder = SortOrder.Ascending Then
                '昇順(ASC)のとき
                sortOrderModifier = 1
            End If
            lstColModifier = lstCol
            gridView = gridViewSort

        End Sub
        Public Function Compare(ByVal x As Object, ByVal y As Object) As _
            Integer Implements IComparer.Compare

            '調べるための値を取得する
            Dim valx As DataGridViewRow = CType(x, DataGridViewRow)
            Dim valy As DataGridViewRow = CType(y, DataGridViewRow)

            '値を比較する
            Dim result As Integer = 0
            ' Each key is resolved to a column index on every comparison by a linear search of
            ' header texts; the first column whose header matches is used.
            For i As Integer = 0 To lstColModifier.Count - 1
                Dim intColIndex As Integer = -1
                For c As Integer = 0 To gridView.ColumnCount - 1
                    If gridView.Columns(c).HeaderText = lstColModifier(i) Then
                        intColIndex = c
                        Exit For
                    End If
                Next
                If intColIndex > -1 Then
                    ' Cell values are cast to String and compared as text, so numbers sort
                    ' lexically, e.g. "10" before "9", and a Nothing value sorts before any text.
                    result = String.Compare(CType(valx.Cells(intColIndex).Value, String), CType(valy.Cells(intColIndex).Value, String))
                    If result <> 0 Then Exit For
                Else
                    ' With no matching visible column, grid 2 rows are compared by the matching
                    ' field of their TagRowSS2Info tag; on other grids this key is skipped and
                    ' result keeps its value of 0.
                    If Val(gridView.Tag) = 2 Then
                        Dim tagRowX As TagRowSS2Info = CType(valx.Tag, TagRowSS2Info)
                        Dim tagRowY As TagRowSS2Info = CType(valy.Tag, TagRowSS2Info)
                        Dim sCompX As String = String.Empty
                        Dim sCompY As String = String.Empty
                        ' A header text matching none of the four constants leaves both strings
                        ' empty, so the key compares as equal, or as both empty when it is the
                        ' first key.
                        If lstColModifier(i) = STR_BAN Then
                            sCompX = tagRowX.Ban
                            sCompY = tagRowY.Ban
                        ElseIf lstColModifier(i) = STR_PATH Then
                            sCompX = tagRowX.Path
                            sCompY = tagRowY.Path
                        ElseIf lstColModifier(i) = STR_KIGUBANGO Then
                            sCompX = tagRowX.Kigu
                            sCompY = tagRowY.Kigu
                        ElseIf lstColModifier(i) = STR_TANSIBANGO Then
                            sCompX = tagRowX.Tanshi
                            sCompY = tagRowY.Tanshi
                        End If
                        ' For the first key only, empty values go after non-empty ones and two
                        ' empties compare equal at once, ignoring later keys; these returns skip
                        ' the sort modifier, so empties stay last in descending order too.
                        ' Example: X empty and Y "A" returns 1, placing X after Y.
                        If i = 0 Then
                            If sCompX = String.Empty AndAlso sCompY = String.Empty Then
                                Return 0
                            ElseIf sCompX = String.Empty Then
                                Return 1
                            ElseIf sCompY = String.Empty Then
                                Return -1
                            End If
                        End If
                        result = String.Compare(sCompX, sCompY)
                        If result <> 0 Then Exit For
                    End If

                End If

            Next

            ' Multiplying by -1 reverses the order for descending sorts; a 0 stays 0.
            Return result * sortOrderModifier
        End Function

    End Class
    ''' <summary>
    ''' Uses the same key-by-key comparison as RowComparer, but the keys are column indexes used
    ''' directly, with no header lookup or Tag fallback.
    ''' </summary>
    Public Class RowComparerNum
        Implements IComparer
        '固定値を格納する変数
        Private sortOrderModifier As Integer = 1
        Private lstColModifier As List(Of Integer)
        Public Sub New(ByVal sortOrder As SortOrder, ByVal lstCol As List(Of Integer))

            If sortOrder = SortOrder.Descending Then
                '降順(DESC)のとき
                sortOrderModifier = -1
            ElseIf sortOrder = SortOrder.Ascending Then
                '昇順(ASC)のとき
                sortOrderModifier = 1
            End If
            lstColModifier = lstCol
        End Sub
        Public Function Compare(ByVal x As Object, ByVal y As Object) As _
            Integer Implements IComparer.Compare

            '調べるための値を取得する
            Dim valx As DataGridViewRow = CType(x, DataGridViewRow)
            Dim valy As DataGridViewRow = CType(y, DataGridViewRow)

            '値を比較する
            Dim result As Integer
            ' With an empty index list the loop is skipped and result stays 0, so all rows compare
            ' equal.
            For i As Integer = 0 To lstColModifier.Count - 1
                ' Values are compared as strings, so numeric text sorts lexically here as well.
                result = String.Compare(CType(valx.Cells(lstColModifier(i)).Value, String), CType(valy.Cells(lstColModifier(i)).Value, String))
                If result <> 0 Then Exit For
            Next

            Return result * sortOrderModifier
        End Function

    End Class


    ''' <summary>
    ''' A header click selects every cell in that column, unless the grid's own column-header
    ''' selection mode already handles it.
    ''' </summary>
    Private Sub DataGridView2_ColumnHeaderMouseClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView2.ColumnHeaderMouseClick
        If DataGridView2.SelectionMode = DataGridViewSelectionMode.ColumnHeaderSelect Then Exit Sub
        ' Rows.Count counts every row, so the loop covers them all.
        Dim nCount As Integer = DataGridView2.Rows.Count
        If nCount <= 0 Then Exit Sub
        ' Setting the current cell first puts focus in the clicked column; ClearSelection then
        ' drops that cell's selection and any earlier one before the loop selects each row's cell.
        DataGridView2.CurrentCell = DataGridView2.Rows(0).Cells(e.ColumnIndex)
        DataGridView2.ClearSelection()
        For i As Integer = 0 To nCount - 1
            DataGridView2.Rows(i).Cells(e.ColumnIndex).Selected = True
        Next i
    End Sub

    ''' <summary>
    ''' Selects the column for grid 3 in the same way as the grid 2 handler.
    ''' </summary>
    Private Sub DataGridView3_ColumnHeaderMouseClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView3.ColumnHeaderMouseClick
        If DataGridView3.SelectionMode = DataGridViewSelectionMode.ColumnHeaderSelect Then Exit Sub
        Dim nCount As Integer = DataGridView3.Rows.Count
        If nCount <= 0 Then Exit Sub
        DataGridView3.CurrentCell = DataGridView3.Rows(0).Cells(e.ColumnIndex)
        DataGridView3.ClearSelection()
        For i As Integer = 0 To nCount - 1
            DataGridView3.Rows(i).Cells(e.ColumnIndex).Selected = True
        Next i
    End Sub

    ''' <summary>
    ''' Edits to column 0 of grid 2 are mirrored into the row tag's Ban field, so RowComparer's
    ''' fallback sees the new value.
    ''' </summary>
    Private Sub DataGridView2_CellValueChanged(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView2.CellValueChanged
        If e.ColumnIndex = 0 AndAlso e.RowIndex >= 0 Then
            Dim tagRow As TagRowSS2Info = CType(DataGridView2.Rows(e.RowIndex).Tag, TagRowSS2Info)

            '音響盤SSの行データを更新する
            tagRow.Ban = CStr(DataGridView2(e.ColumnIndex, e.RowIndex).Value)
            ' TagRowSS2Info is a structure, so tagRow is a copy; without assigning it back to Tag
            ' the change would be lost.
            DataGridView2.Rows(e.RowIndex).Tag = tagRow
        End If
    End Sub

    Private Sub DataGridView3_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles DataGridView3.EditingControlShowing
        If DataGridView3.CurrentCell.EditType IsNot Nothing Then
            Dim tf As TextBox = CType(e.Control, TextBox)
            tf.MaxLength = 60
        End If
        ' The grid can reuse one editing TextBox, so the handler is removed before it is added to
        ' keep exactly one subscription.
        RemoveHandler (CType(e.Control, TextBox)).KeyPress, AddressOf TextBox_keyPress1
        AddHandler (CType(e.Control, TextBox)).KeyPress, AddressOf TextBox_keyPress1
    End Sub

    ''' <summary>
    ''' In the STR_NUM column, characters for which HasZen is true are rejected first, then only
    ''' digits and backspace (ChrW(8)) pass. Other columns are not filtered.
    ''' </summary>
    Private Sub TextBox_keyPress1(sender As Object, e As KeyPressEventArgs)
        If DataGridView3.CurrentCell.OwningColumn.HeaderText = STR_NUM Then
            If (HasZen(e.KeyChar)) Then
                e.Handled = True
            ElseIf (Char.IsDigit(e.KeyChar)) Or e.KeyChar = ChrW(8) Then
                e.Handled = False
            Else
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub DataGridView2_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles DataGridView2.EditingControlShowing
        If DataGridView2.CurrentCell.EditType IsNot Nothing Then
            Dim tf As TextBox = CType(e.Control, TextBox)
            tf.MaxLength = 60
        End If
        RemoveHandler (CType(e.Control, TextBox)).KeyPress, AddressOf TextBox_keyPress
        AddHandler (CType(e.Control, TextBox)).KeyPress, AddressOf TextBox_keyPress
    End Sub

    ''' <summary>
    ''' The STR_NUM column gets the same digit-only rule as in grid 3. The STR_SENBAN column rejects
    ''' characters that HasZen reports unless isOver22 returns True and the menu item is checked.
    ''' </summary>
    Private Sub TextBox_keyPress(sender As Object, e As KeyPressEventArgs)
        If DataGridView2.CurrentCell.OwningColumn.HeaderText = STR_NUM Then
            If (HasZen(e.KeyChar)) Then
                e.Handled = True
            ElseIf (Char.IsDigit(e.KeyChar)) Or e.KeyChar = ChrW(8) Then
                e.Handled = False
            Else
                e.Handled = True
            End If
        ElseIf DataGridView2.CurrentCell.OwningColumn.HeaderText = STR_SENBAN Then
            ' The Do loop runs once and uses Exit Do as an early exit, so e.Handled ends True only
            ' for a rejected character.
            Do
                ' Or does not short-circuit, so isOver22 is called on each key press in this
                ' column even when the menu item is unchecked.
                If isOver22() = False Or ZenkakumojiToolStripMenuItem.Checked = False Then
                    If (HasZen(e.KeyChar)) Then
                        e.Handled = True
                        Exit Do
                    End If
                End If
                e.Handled = False
                Exit Do
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Toggles the check mark and saves CheckState as hex text under "zenkakumoji", "0" for
    ''' unchecked and "1" for checked; TextBox_keyPress reads the Checked state on each key.
    ''' </summary>
    Private Sub ZenkakumojiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZenkakumojiToolStripMenuItem.Click
        ZenkakumojiToolStripMenuItem.Checked = Not ZenkakumojiToolStripMenuItem.Checked
        SaveSetting("Ixvidex", g_szRegRoot, "zenkakumoji", Hex$(CInt(ZenkakumojiToolStripMenuItem.CheckState)))
    End Sub

    Private Structure TansiInfo
        Dim Ban As String
        Dim Senban As String
        Dim Sensyu As String    '間ヒューズなどの線種を示す
        Dim senkei As String    ' ハーネス記号
        Dim Color As String
        Dim Kigu As String
        Dim Tansi As String
        Dim Page As Short
        Dim NetKey As String
        Dim Sonota As String
    End Structure
    Private Structure SenkeiInfo
        Dim senkei As String
        Dim SKCnt As Short
        Dim LCnt As Short
    End Structure
    Private Structure SynonymBanFolder
        ''' <summary>
        ''' Declared as a fixed 8-character array for marshaling and VB fixed-length file I/O.
        ''' </summary>
        <VBFixedStringAttribute(8), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)> Public szBan() As Char
        Dim nSufix As Short
    End Structure
    ''' <summary>
    ''' Hidden per-row data kept in grid 2 row Tags; RowComparer reads its fields by key name and
    ''' CellValueChanged updates Ban.
    ''' </summary>
    Private Structure TagRowSS2Info
        Dim Ban As String
        Dim Path As String
        Dim Kigu As String
        Dim Tanshi As String
    End Structure
    Private Structure TagRowSS3Info
        Dim Path As String
    End Structure
    Delegate Function cond(s As String) As Boolean

End Class
