''' <summary>
''' .X2E files opened and saved through the File menu.
''' </summary>
Public Class FileTests
    ''' <summary>
    ''' The .X2E files are read and written in Shift JIS, which the Japanese values need.
    ''' </summary>
    Shared ReadOnly shiftJis As Text.Encoding = Text.Encoding.GetEncoding("shift_jis")

    <Fact>
    Public Sub OpenFillsControlsGridAndTitle()
        Dim path As String = TempPath(".X2E")
        ' Most bytes are left FF, so the asserts below show only what the few set bytes and lines
        ' change.
        File.WriteAllLines(path, {
            "START:DPX2E",
            "SETTINGS:" & New String("F"c, 28) & "01" & New String("F"c, 482),
            "SETTINGS22:FFFFFFFF2C01" & New String("F"c, 52),
            "DIS_RESET:01",
            "HIDE_SETMODE:" & New String("F"c, 48) & "A5" & New String("F"c, 206),
            "CH01:A6050300000000000000000000000000",
            "END:"}, shiftJis)
        Using form As New Form1
            form.Show()
            ' The open dialog suggests no name, so the empty text is the only recording.
            Assert.Equal({""}, Dialogs.Answer(AddressOf form.OpenToolStripMenuItem.PerformClick, path))
            Assert.Equal("1W", Combo(form, TX_POWER).Text)
            Assert.False(Check(form, TX_POWER).Checked)
            Assert.Equal("300", Combo(form, UC).Text)
            Assert.Equal("禁止する", Combo(form, DIS_RESET).Text)
            Assert.Equal("CH05", form.dgv(0, 0).Value)
            ' The loaded file's path is shown in brackets at the end of the title.
            Assert.EndsWith("[" & path & "]", form.Text)
        End Using
        File.Delete(path)
    End Sub

    <Fact>
    Public Sub SaveWritesEveryLineAndOpensToSameScreen()
        Dim path As String = TempPath(".X2E")
        Using form As New Form1
            form.Show()
            Combo(form, TX_POWER).SelectedIndex = 2
            Combo(form, UC).SelectedIndex = 7
            form.dgv(0, 1).Value = "CH07"
            Dialogs.Answer(AddressOf form.SaveToolStripMenuItem.PerformClick, path)
            Assert.EndsWith("[" & path & "]", form.Text)
        End Using
        Dim keys As IEnumerable(Of String) = File.ReadAllLines(path, shiftJis).Select(Function(l) l.Split(":"c)(0))
        ' Seven header keys, CH00 to CH50 and END: every line is written, even for unchanged
        ' settings.
        Assert.Equal({"START", "SETTINGS", "SETTINGS22", "DIS_RESET", "DIS_ENTEZSET", "DIS_ENTSET", "HIDE_SETMODE"}.
                     Concat(Enumerable.Range(0, 51).Select(Function(i) "CH" & i.ToString("00"))).Concat({"END"}), keys)

        Using form As New Form1
            form.Show()
            ' A fresh form opens the saved file, so these values can only come from the file.
            Dialogs.Answer(AddressOf form.OpenToolStripMenuItem.PerformClick, path)
            Assert.Equal("2W", Combo(form, TX_POWER).Text)
            Assert.Equal("007", Combo(form, UC).Text)
            Assert.Equal("CH07", form.dgv(0, 1).Value)
        End Using
        File.Delete(path)
    End Sub
End Class
