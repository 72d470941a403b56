''' <summary>
''' The preset grid as a person uses it.
''' </summary>
Public Class GridTests
    ''' <summary>
    ''' Enters the cell, drops its list down, picks the entry and closes the list.
    ''' </summary>
    Private Shared Sub Choose(ByVal form As Form1, ByVal column As Integer, ByVal row As Integer, ByVal entry As String)
        ' Entering the cell first makes BeginEdit open that cell's combo box as the editing
        ' control.
        form.dgv.CurrentCell = form.dgv(column, row)
        form.dgv.BeginEdit(True)
        Dim list As ComboBox = CType(form.dgv.EditingControl, ComboBox)
        ' The list is dropped down before the pick and closed after it, as a person clicking an
        ' entry would do.
        list.DroppedDown = True
        list.SelectedItem = entry
        list.DroppedDown = False
    End Sub

    <Fact>
    Public Sub ChoiceIsStoredWhenListCloses()
        Using form As New Form1
            form.Show()
            form.TabControl1.SelectedTab = form.TabCH
            Choose(form, 1, 2, "005")
            Assert.Equal("005", form.dgv(1, 2).Value)
            ' Closing the list both stores the value and ends edit mode.
            Assert.False(form.dgv.IsCurrentCellInEditMode)
        End Using
    End Sub

    <Fact>
    Public Sub CheckedBoxChangesTheColumnOfAllRows()
        Using form As New Form1
            form.Show()
            form.TabControl1.SelectedTab = form.TabCH
            ' With the all-channels box unchecked, the choice reaches row 3 only, which row 4's
            ' unchanged オフ shows.
            Choose(form, 4, 3, "通常VOX動作")
            Assert.Equal("オフ", form.dgv(4, 4).Value)
            form.chkAllch.Checked = True
            Choose(form, 0, 5, "CH33")
            ' With the box checked, one choice sets column 0 in every row, while column 4 keeps
            ' its per-row values.
            Assert.All(form.dgv.Rows.Cast(Of DataGridViewRow), Sub(r) Assert.Equal("CH33", r.Cells(0).Value))
            Assert.Equal("オフ", form.dgv(4, 4).Value)
        End Using
    End Sub

    <Fact>
    Public Sub DataMakingModeHidesRadioAndMarksCellUnderMouse()
        Using form As New Form1
            ' The data-making text must be set before Show, because the form checks it as it
            ' loads.
            form.txtDistributor.Text = "データ作成ツール"
            form.Show()
            Assert.False(form.btRead.Visible Or form.btWrite.Visible Or form.cmbCom.Visible Or form.WriteToolStripMenuItem.Available)
            form.TabControl1.SelectedTab = form.TabCH
            ' The tab switch must be painted before the cell's display rectangle is read.
            Settle()
            Dim cell As Drawing.Rectangle = form.dgv.GetCellDisplayRectangle(2, 3, False)
            ' The real pointer is moved 5 pixels inside cell (2,3). Under Mono, DataGridViewPlus
            ' repaints that cell on mouse enter.
            Cursor.Position = form.dgv.PointToScreen(New Drawing.Point(cell.X + 5, cell.Y + 5))
            Settle()
            Assert.Equal(Drawing.Color.Red, form.dgv(2, 3).Style.BackColor)
            ' Only the cell under the pointer is coloured, and its neighbour stays Empty.
            Assert.Equal(Drawing.Color.Empty, form.dgv(2, 4).Style.BackColor)
        End Using
    End Sub
End Class
