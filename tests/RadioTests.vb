''' <summary>
''' Reading from and writing to the radio stand-in through the buttons.
''' </summary>
Public Class RadioTests
    ''' <summary>
    ''' Memory as the program lays it out: TX_POWER 1W at byte 14, TX_POWER's box hidden (A5 at
    ''' 0100 + 24), UC 300 at 0184, DIS_RESET 01 at 0205, preset 1 on CH05 at 1310; FF elsewhere,
    ''' which shows as the defaults.
    ''' </summary>
    Shared ReadOnly radioMemory As String() = {
        "MEM0000=FFFFFFFFFFFFFFFFFFFFFFFFFFFF01FF",
        "MEM0110=FFFFFFFFFFFFFFFFA5FFFFFFFFFFFFFF",
        "MEM0180=FFFFFFFF2C01FFFFFFFFFFFFFFFFFFFF",
        "MEM0200=FFFFFFFFFF01FFFFFFFFFFFFFFFFFFFF",
        "MEM1310=A6050300000000000000000000000000"}

    <Fact>
    Public Sub ReadFillsControlsAndGrid()
        ' An empty result from Dialogs.Answer is taken to mean the read showed no message.
        Using radio As New RadioLink(radioMemory), form As Form1 = radio.Connect()
            Assert.Empty(Dialogs.Answer(AddressOf form.btRead.PerformClick))
            ' TX_POWER's byte 14 holds 01, shown as 1W, while VOL_EXT's bytes are FF, so it falls
            ' back to its default 中.
            Assert.Equal("1W", Combo(form, TX_POWER).Text)
            Assert.Equal("中", Combo(form, VOL_EXT).Text)
            ' A5 at 0118 unchecks TX_POWER's box, while UC's box stays checked and its bytes 2C01,
            ' low byte first, give 0x012C = 300.
            Assert.False(Check(form, TX_POWER).Checked)
            Assert.True(Check(form, UC).Checked)
            Assert.Equal("300", Combo(form, UC).Text)
            Assert.Equal("禁止する", Combo(form, DIS_RESET).Text)
            ' Row 0 comes from MEM1310, whose second byte 05 gives CH05.
            Assert.Equal("CH05", form.dgv(0, 0).Value)
            Assert.Equal("オフ", form.dgv(1, 0).Value)
        End Using
    End Sub

    <Fact>
    Public Sub ReadReportsLockedRadioAndSilentPort()
        ' With LOCKED=1 the read ends with the unlock request as its only message.
        Using radio As New RadioLink({"LOCKED=1"}), form As Form1 = radio.Connect()
            Assert.Equal({"無線機のロックを解除してください"}, Dialogs.Answer(AddressOf form.btRead.PerformClick))
        End Using
        ' With False the port never answers, so the read reports ERROR and btRead must be enabled
        ' again for a retry.
        Using silent As New RadioLink({}, False), form As Form1 = silent.Connect()
            Assert.Equal({"ERROR"}, Dialogs.Answer(AddressOf form.btRead.PerformClick))
            Assert.True(form.btRead.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub WriteThenReadGivesEditedValues()
        Using radio As New RadioLink({})
            Using form As Form1 = radio.Connect()
                ' Index 2 is saved as 02 at byte 14, which is characters 28 and 29 of the MEM0000
                ' line.
                Combo(form, TX_POWER).SelectedIndex = 2
                ' Unchecking keeps TX_POWER hidden, so A5 stays at byte 8 of MEM0110, address
                ' 0118.
                Check(form, TX_POWER).Checked = False
                form.dgv(0, 0).Value = "CH10"
                Assert.Empty(Dialogs.Answer(AddressOf form.btWrite.PerformClick))
            End Using
            Assert.Equal("02", radio.State("MEM0000").Substring(28, 2))
            Assert.Equal("A5", radio.State("MEM0110").Substring(16, 2))
            ' CH10 turns the read test's 05 into 0A, and the rest of the record is matched byte
            ' for byte.
            Assert.Equal("A60A0300B00000000000000000000000", radio.State("MEM1310"))
            ' One write counts one restart, and the write-all menu item below raises the count to
            ' 2.
            Assert.Equal("1", radio.State("RESTARTS"))

            ' A new form on the same RadioLink reads back what the first form wrote.
            Using form As Form1 = radio.Connect()
                Assert.Empty(Dialogs.Answer(AddressOf form.btRead.PerformClick))
                Assert.Equal("2W", Combo(form, TX_POWER).Text)
                Assert.False(Check(form, TX_POWER).Checked)
                Assert.Equal("CH10", form.dgv(0, 0).Value)

                Assert.Empty(Dialogs.Answer(AddressOf form.WriteALLDataToolStripMenuItem.PerformClick))
                Assert.Equal("2", radio.State("RESTARTS"))
            End Using
        End Using
    End Sub
End Class
