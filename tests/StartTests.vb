Public Class StartTests
    ''' <summary>
    ''' The window's title, the 56 set-mode items with their defaults, the 50 preset rows from
    ''' arPresetDef (all-F records as defaults) and the serial ports.
    ''' </summary>
    <Fact>
    Public Sub StartShowsDefaults()
        Using form As New Form1
            form.Show()
            Assert.StartsWith("DJ-DPX2E writer ver.2.01", form.Text)
            Dim combos As List(Of ComboBox) = form.TabSettings.Controls.OfType(Of ComboBox).ToList()
            Assert.Equal(56, combos.Count)
            Assert.Equal("5W", combos(0).Text)
            Assert.Equal(50, form.dgv.RowCount)
            Assert.Equal({"CH04", "176", "オフ", "標準秘話", "オフ"}, form.dgv.Rows(0).Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)))
            Assert.Equal("17537", form.dgv(2, 14).Value)
            Assert.Equal("無効", form.dgv(0, 30).Value)
            Assert.Equal(IO.Ports.SerialPort.GetPortNames().OrderBy(Function(p) p), form.cmbCom.Items.Cast(Of String))
        End Using
    End Sub

    ''' <summary>
    ''' The port chosen is saved when the form loses focus and selected at the next start,
    ''' while it is still there.
    ''' </summary>
    <Fact>
    Public Sub ChosenPortIsSelectedAtNextStart()
        Using radio As New RadioLink({})
            Using form As New Form1, other As New Form
                form.Show()
                Settle()
                form.cmbCom.SelectedItem = radio.Port
                other.Show()
                other.Activate()
                Settle()
            End Using
            Using form As New Form1
                form.Show()
                Assert.Equal(radio.Port, form.cmbCom.SelectedItem)
            End Using
        End Using
    End Sub
End Class
