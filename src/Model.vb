''' <summary>
''' The dialog that HelpToolStripMenuItem1_Click shows with Model.ShowDialog().
''' </summary>
Public Class Model
    Inherits Form
End Class
