''' <summary>
''' The manual's page is handed to the desktop's browser, here a script named in $BROWSER
''' that records the address it is given.
''' </summary>
Public Class ManualTests
    <Fact>
    Public Sub ManualOpensInBrowser()
        Dim script As String = Path.GetTempFileName()
        Dim opened As String = script & ".url"
        File.WriteAllText(script, "echo ""$1"" > " & opened & vbLf)
        Environment.SetEnvironmentVariable("BROWSER", "sh " & script)
        Using form As New Form1
            form.Show()
            form.UsersManualToolStripMenuItem.PerformClick()
        End Using
        For i As Integer = 1 To 100
            If File.Exists(opened) AndAlso File.ReadAllText(opened) <> "" Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Equal("https://radio-maker.example/item/uploads/DJ-DPX2E_manual/" & vbLf, File.ReadAllText(opened))
        File.Delete(script)
        File.Delete(opened)
    End Sub
End Class
