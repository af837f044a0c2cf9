Imports CommonForm

Public Class CommonFormTests

    ''' <summary>
    ''' Controls.Find with True searches nested controls as well, and the first match is taken; an
    ''' unknown name gives an empty array, so indexing it throws.
    ''' </summary>
    Friend Shared Function Find(Of T As Control)(ByVal form As Control, ByVal name As String) As T
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' Raises a mouse click's events in the order the grid raises them: CellClick on a cell, then MouseClick.
    ''' </summary>
    Private Class ClickedGrid
        Inherits DataGridView

        Public Sub ClickAt(ByVal x As Integer, ByVal y As Integer)
            ' HitTest gives RowIndex -1 outside any row, as in the blank area below the last row.
            ' Then only MouseClick is raised, as a real grid would raise it.
            Dim hit As HitTestInfo = HitTest(x, y)
            If hit.RowIndex >= 0 Then
                CurrentCell = Item(hit.ColumnIndex, hit.RowIndex)
                OnCellClick(New DataGridViewCellEventArgs(hit.ColumnIndex, hit.RowIndex))
            End If
            OnMouseClick(New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
        End Sub
    End Class

    <Fact>
    Public Sub CheckedListClickTogglesItsRowOnceAndRowsKeepTheirColours()
        Using form As New Form(), grid As New ClickedGrid() With {.Dock = DockStyle.Fill}
            form.Controls.Add(grid)
            Dim list As New CheckedListBox_DataGridView() With {.CheckedListBoxDgv = grid}
            list.SetDataGridView()
            list.AddRow(False, "Disabled", False)
            list.AddRow(False, "Typed", False, 1)
            list.AddRow(False, "Editable", True)
            form.Show()
            ' The disabled row is drawn LightGray, and the row added with the extra argument 1 is
            ' drawn LightBlue.
            Assert.Equal(Color.LightGray, grid.Rows(0).InheritedStyle.BackColor)
            Assert.Equal(Color.LightBlue, grid.Rows(1).InheritedStyle.BackColor)
            Dim rowY As Integer = grid.GetRowDisplayRectangle(2, False).Top + 5
            ' Clicks at x 10 and x 100 in row 2 each toggle the check once, even though each click
            ' raises both CellClick and MouseClick; a click 100 pixels lower hits no row and
            ' changes nothing.
            grid.ClickAt(10, rowY)
            Assert.True(CBool(grid.Rows(2).Cells(0).Value))
            grid.ClickAt(100, rowY)
            Assert.False(CBool(grid.Rows(2).Cells(0).Value))
            grid.ClickAt(10, rowY + 100)
            Assert.False(CBool(grid.Rows(2).Cells(0).Value))
        End Using
    End Sub

    <Fact>
    Public Sub ReturnInfoFormShowsItsCodeAndCopiesIt()
        Using form As New LicenseReturnInfoForm()
            form.LicenseReturnInfo_TextBox.Text = "RETURN-CODE-123"
            form.Show()
            Dim closeButton = Find(Of Button)(form, "Close_Button")
            Assert.True(Find(Of Button)(form, "Copy_Button").Enabled)
            ' While a return code is shown, Close stays disabled until ChkSCSend is checked.
            ' Clipboard.GetText needs the test to run on an STA thread.
            Assert.False(closeButton.Enabled)
            form.ChkSCSend.Checked = True
            Assert.True(closeButton.Enabled)
            Find(Of Button)(form, "Copy_Button").PerformClick()
            Assert.Equal("RETURN-CODE-123", Clipboard.GetText())
            closeButton.PerformClick()
            Assert.False(form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ReturnInfoFormWithoutCodeCannotCopy()
        Using form As New LicenseReturnInfoForm()
            form.Show()
            ' With no code, Copy is disabled, Close is enabled at once, and the checkbox is
            ' hidden.
            Assert.False(Find(Of Button)(form, "Copy_Button").Enabled)
            Assert.True(Find(Of Button)(form, "Close_Button").Enabled)
            Assert.False(form.ChkSCSend.Visible)
        End Using
    End Sub

End Class
