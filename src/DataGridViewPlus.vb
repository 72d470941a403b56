''' <summary>
''' The preset grid's control, which the designer makes as dgv. Form1 uses only what
''' DataGridView itself has.
''' </summary>
Public Class DataGridViewPlus
    Inherits DataGridView
End Class
