''' <summary>
''' The preset grid's control, which the designer makes as dgv. Mono's DataGridView never raises
''' CellParsing, which dgv_CellParsing waits for, so under Mono it is raised here when an edited
''' value is committed, the point at which Mono raises CellValidating. Mono also does not repaint
''' a cell whose style changes, so the cell that dgv_CellMouseEnter colours is repainted here.
''' </summary>
Public Class DataGridViewPlus
    Inherits DataGridView

    Private Shared ReadOnly onMono As Boolean = Type.GetType("Mono.Runtime") IsNot Nothing

    Protected Overrides Sub OnCellValidating(ByVal e As DataGridViewCellValidatingEventArgs)
        MyBase.OnCellValidating(e)
        If (onMono AndAlso e.Cancel = False AndAlso IsCurrentCellInEditMode) Then
            OnCellParsing(New DataGridViewCellParsingEventArgs(e.RowIndex, e.ColumnIndex, e.FormattedValue, Columns(e.ColumnIndex).ValueType, CurrentCell.InheritedStyle))
        End If
    End Sub

    Protected Overrides Sub OnCellMouseEnter(ByVal e As DataGridViewCellEventArgs)
        MyBase.OnCellMouseEnter(e)
        If (onMono AndAlso e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0) Then
            InvalidateCell(e.ColumnIndex, e.RowIndex)
        End If
    End Sub
End Class
