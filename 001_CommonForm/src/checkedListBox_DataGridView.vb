''' <summary>
''' Makes a DataGridView act as a checked list, with a 25-pixel check box in column 0 and a
''' read-only text column 1 that fills the rest. CheckedListBoxDgv must be assigned and
''' SetDataGridView called before AddRow, because SetDataGridView adds the two columns, hooks the
''' handlers and colours the shared grey style that AddRow uses. A row's check box toggles from a
''' key matching SettingEdit.EnterOK, a click on its text, or a click inside the check box column.
''' Each of these paths first skips rows whose check box cell is read-only.
''' </summary>
Public Class CheckedListBox_DataGridView
    Public CheckedListBoxDgv As DataGridView

    ''' <summary>
    ''' One style object is shared by every disabled row, so changing it later recolours all of them
    ''' at once.
    ''' </summary>
    Dim bg As New DataGridViewCellStyle

    Private Sub dgv_KeyPress(sender As Object, e As KeyPressEventArgs)
        If CheckedListBoxDgv.Item(0, CheckedListBoxDgv.CurrentCell.RowIndex).ReadOnly = True Then
            Return
        End If
        Select Case CStr(e.KeyChar)
            Case SettingEdit.EnterOK
                CheckedListBoxDgv.Item(0, CheckedListBoxDgv.CurrentCell.RowIndex).Value = Not CheckedListBoxDgv.Item(0, CheckedListBoxDgv.CurrentCell.RowIndex).Value
        End Select
    End Sub
    Private Sub dgv_CellClick(sender As Object, e As DataGridViewCellEventArgs)
        ' A click on the check box column is toggled by dgv_MouseClick alone. Under Mono a click in
        ' the current row raises no SelectionChanged, so the text cell is made current here too.
        If e.ColumnIndex = 0 Then dgv_SelectionChanged(sender, e) : Return
        If CheckedListBoxDgv.Item(0, CheckedListBoxDgv.CurrentCell.RowIndex).ReadOnly = True Then Return
        CheckedListBoxDgv.Item(0, CheckedListBoxDgv.CurrentCell.RowIndex).Value = Not CheckedListBoxDgv.Item(0, CheckedListBoxDgv.CurrentCell.RowIndex).Value
    End Sub
    Private Sub dgv_MouseClick(sender As Object, e As MouseEventArgs)
        ' An empty list has no current cell: a click there changes nothing.
        If CheckedListBoxDgv.CurrentCell Is Nothing Then Return
        If CheckedListBoxDgv.Item(0, CheckedListBoxDgv.CurrentCell.RowIndex).ReadOnly = True Then Return
        ' Only the check box column: a click on the text is toggled by dgv_CellClick.
        If e.X > CheckedListBoxDgv.Columns(0).Width Then Return
        ' The loop walks the visible rows from the top, giving each one a band from high to h.
        ' With 20-pixel rows, the first row's band is 0 to 20 and the second's is 21 to 40, so a
        ' click at Y=30 falls in the second band. The loop stops once a band starts below the
        ' grid's height. On a match it toggles the current row's box, not the row whose band
        ' matched.
        Dim cnt = CheckedListBoxDgv.FirstDisplayedScrollingRowIndex
        Dim high As Integer = 0, h = 0
        For l = cnt To CheckedListBoxDgv.Rows.Count - 1
            If h <> 0 Then high = h + 1

            h += CheckedListBoxDgv.Rows(l).Height
            If CheckedListBoxDgv.Height < high Then Exit For
            If high <= e.Y And e.Y <= h Then
                CheckedListBoxDgv.Item(0, CheckedListBoxDgv.CurrentCell.RowIndex).Value = Not CheckedListBoxDgv.Item(0, CheckedListBoxDgv.CurrentCell.RowIndex).Value
            End If
        Next
    End Sub
    Private Sub dgv_SelectionChanged(sender As Object, e As EventArgs)
        '行選択時に、最初のセルを編集不能とする。
        ' Only when another cell is current: under Mono, setting the same cell raises the event again.
        If CheckedListBoxDgv.CurrentCell.ColumnIndex <> 1 Then CheckedListBoxDgv.CurrentCell = CheckedListBoxDgv.Item(1, CheckedListBoxDgv.CurrentCell.RowIndex)
    End Sub
    Public Sub SetDataGridView()
        'DataGridView設定
        With CheckedListBoxDgv
            .BackgroundColor = Color.White
            .BorderStyle = BorderStyle.Fixed3D
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .ColumnHeadersVisible = False
            .RowHeadersVisible = False
            .MultiSelect = False
            .CellBorderStyle = DataGridViewCellBorderStyle.None
            .AllowUserToResizeColumns = False
            .AllowUserToResizeRows = False
            .ShowCellToolTips = False
            .Columns.Add(New DataGridViewCheckBoxColumn())
            .Columns.Add(New DataGridViewTextBoxColumn())
            .Columns(0).Width = 25
            .Columns(1).ReadOnly = True
            .Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            AddHandler CheckedListBoxDgv.SelectionChanged, AddressOf dgv_SelectionChanged
            AddHandler CheckedListBoxDgv.CellClick, AddressOf dgv_CellClick
            AddHandler CheckedListBoxDgv.MouseClick, AddressOf dgv_MouseClick
            AddHandler CheckedListBoxDgv.KeyPress, AddressOf dgv_KeyPress
        End With
        bg.BackColor = Color.LightGray
    End Sub
    ''' <summary>
    ''' pChk sets the initial check state and pText the label. A row is added to the grid before it
    ''' is returned, so the caller can change it further.
    ''' </summary>
    Public Function AddRow(pChk As Boolean, pText As String, pOk As Boolean, Optional pType As Integer = 0) As DataGridViewRow
        Dim dgr As New DataGridViewRow
        dgr.CreateCells(CheckedListBoxDgv)
        With dgr
            .Cells(0).Value = pChk
            .Cells(1).Value = pText
            ' With pOk False, the row is greyed and made read-only, so every toggle path ignores
            ' it.
            If pOk = False Then
                .DefaultCellStyle = bg
                .ReadOnly = True
            End If
            .Height = 20

            ' With pType 1, the row is cleared, locked and shown light blue, whatever pChk and pOk
            ' say.
            If pType = 1 Then
                .Cells(0).Value = False
                .Cells(0).ReadOnly = True
                ' The colour goes on a copy of the style, so the shared grey bg object is not
                ' turned blue for other rows.
                .DefaultCellStyle = New DataGridViewCellStyle(.DefaultCellStyle) With {.BackColor = Color.LightBlue}
                .ReadOnly = True
            End If
        End With
        CheckedListBoxDgv.Rows.Add(dgr)
        Return dgr
    End Function
End Class
