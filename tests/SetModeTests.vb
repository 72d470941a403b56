''' <summary>
''' The set-mode tab's check boxes, colour hints and the preset tab's mode label.
''' </summary>
Public Class SetModeTests
    <Fact>
    Public Sub CheckBoxesToggleTogetherAndUncheckedIsSavedAsA5()
        ' The Save menu writes the .X2E file, and the test deletes it at the end.
        Dim path As String = TempPath(".X2E")
        Using form As New Form1
            form.Show()
            ' The button must lie inside the tab's client area rather than be clipped off it.
            Assert.True(form.TabSettings.ClientRectangle.Contains(form.btChkAll.Bounds))
            Dim boxes As List(Of CheckBox) = form.TabSettings.Controls.OfType(Of CheckBox).ToList()
            ' All boxes start checked, so the first click clears every one and the second sets
            ' them all again.
            form.btChkAll.PerformClick()
            Assert.All(boxes, Sub(b) Assert.False(b.Checked))
            form.btChkAll.PerformClick()
            Assert.All(boxes, Sub(b) Assert.True(b.Checked))

            Check(form, SCR_TYPE).Checked = False
            Dialogs.Answer(AddressOf form.SaveToolStripMenuItem.PerformClick, path)
        End Using
        ' Substring(13) drops the 13-character HIDE_SETMODE: prefix, leaving 256 hex characters.
        Dim hide As String = File.ReadAllLines(path).Single(Function(l) l.StartsWith("HIDE_SETMODE:")).Substring(13)
        ' Only SCR_TYPE is unchecked, so the fourth byte alone is A5 and the other 127 bytes stay
        ' FF.
        Assert.Equal("FFFFFFA5" & New String("F"c, 248), hide)
        File.Delete(path)
    End Sub

    <Fact>
    Public Sub CustomerAndSecrecyItemsAreColoured()
        Using form As New Form1
            form.Show()
            ' With customer mode on, its voice-level box turns red, while SCR_TYPE stays black
            ' until a secrecy code is chosen.
            Combo(form, CUSTOMER_MODE).SelectedIndex = 1
            Assert.Equal(Drawing.Color.Red, Check(form, CUSTOMER_VOICE_LV).ForeColor)
            Assert.Equal(Drawing.Color.Black, Check(form, SCR_TYPE).ForeColor)
            Combo(form, SCR_CODE).SelectedIndex = 5
            Assert.Equal(Drawing.Color.Green, Check(form, SCR_TYPE).ForeColor)
            ' Turning customer mode back off clears the red, but the chosen code still leaves
            ' SCR_CODE green.
            Combo(form, CUSTOMER_MODE).SelectedIndex = 0
            Assert.Equal(Drawing.Color.Black, Check(form, CUSTOMER_VOICE_LV).ForeColor)
            Assert.Equal(Drawing.Color.Green, Check(form, SCR_CODE).ForeColor)
        End Using
    End Sub

    <Fact>
    Public Sub PresetTabNamesTheChosenMode()
        Using form As New Form1
            form.Show()
            form.TabControl1.SelectedTab = form.TabCH
            Assert.True(form.TabCH.ClientRectangle.Contains(form.lblPresetOnOff.Bounds))
            Assert.Equal("チャンネルモードが選択されています", form.lblPresetOnOff.Text)
            Combo(form, PRESET_MODE).SelectedIndex = 1
            ' The label is expected to show the new mode only after TabCH is left and entered
            ' again.
            form.TabControl1.SelectedTab = form.TabSettings
            form.TabControl1.SelectedTab = form.TabCH
            Assert.Equal("プリセットモードが選択されています", form.lblPresetOnOff.Text)
        End Using
    End Sub
End Class
