''' <summary>
''' Distributor mode, behind the distributor check, which the tests pass by setting txtDistributor's
''' text before the form loads.
''' </summary>
Public Class DistributorTests
    <Fact>
    Public Sub CsmSerAndFirmAreReadWrittenAfterYesAndSaved()
        Dim path As String = TempPath(".X2E")
        ' The texts come from the state file. "*富山" in txtDistributor passes the distributor
        ' check.
        Using radio As New RadioLink({"CSM=C100", "SER=S200", "VER=1.05"}), form As Form1 = radio.Connect("*富山")
            Assert.Empty(Dialogs.Answer(AddressOf form.btRead.PerformClick))
            Assert.Equal({"C100", "S200", "1.05"}, {form.txtCSM.Text, form.txtSER.Text, form.txtVer.Text})

            form.txtCSM.Text = "C101"
            form.txtSER.Text = "S201"
            Assert.Equal({"[C100]が書かれていますがCSMを上書きしますか？", "[S200]が書かれていますがシリアルナンバーを上書きしますか？"},
                         Dialogs.Answer(AddressOf form.btWrite.PerformClick, "No", "Yes"))
            Assert.Equal("C100", radio.State("CSM"))
            Assert.Equal("S201", radio.State("SER"))

            form.txtReceiptNo.Text = "R5"
            ' The recorded text is the save dialog's suggested name, built as receipt number
            ' (serial).
            Assert.Equal({"R5(S201)"}, Dialogs.Answer(AddressOf form.SaveToolStripMenuItem.PerformClick, path))
        End Using
        ' START, six settings lines and CH00 to CH50 make 58 lines, so Skip(58) lands on the
        ' distributor lines. They hold the text boxes' C101 even though the radio kept C100.
        Assert.Equal({"CSM:C101", "SER:S201", "VER:1.05", "RECEIPT_NO:R5"}, File.ReadAllLines(path).Skip(58).Take(4))
        File.Delete(path)
    End Sub

    ''' <summary>
    ''' An S-record of type with the address in addressBytes bytes, the data and the checksum.
    ''' </summary>
    Private Shared Function Record(ByVal type As String, ByVal address As Long, ByVal addressBytes As Integer, ByVal data As Byte()) As String
        ' The count covers address, data and checksum, e.g. 4 + 4 + 1 = 9 for an S3 record with
        ' four data bytes.
        Dim bytes As New List(Of Byte) From {CByte(addressBytes + data.Length + 1)}
        ' The address is written highest byte first.
        For i As Integer = addressBytes - 1 To 0 Step -1
            bytes.Add(CByte((address >> (8 * i)) And &HFF))
        Next
        bytes.AddRange(data)
        ' The checksum is 255 minus the low byte of the sum so far, so the whole record sums to FF
        ' in its low byte, which is what OpenBinFile checks.
        bytes.Add(CByte(255 - (bytes.Sum(Function(b) CInt(b)) And &HFF)))
        Return type & BitConverter.ToString(bytes.ToArray()).Replace("-", "")
    End Function

    ''' <summary>
    ''' A program with the model id at FFFFFF00 (OS area), bytes in the font area and two blocks
    ''' of the flash area outside both.
    ''' </summary>
    Shared ReadOnly program As String() = {
        Record("S0", 0, 2, Text.Encoding.ASCII.GetBytes("test")),
        Record("S3", &HFFFFFF00L, 4, Text.Encoding.ASCII.GetBytes("DJ-DPX2E")),
        Record("S3", &HFFFA0000L, 4, {1, 2, 3}),
        Record("S3", &HFFFC00FEL, 4, {&H11, &H22, &H33, &H44}),
        Record("S2", &HFD0010, 3, {&H55}),
        Record("S7", &HFFFFFF00L, 4, {})}

    Private Shared Function Load(ByVal form As Form1, ByVal lines As String()) As String
        Dim path As String = TempPath(".mot")
        File.WriteAllLines(path, lines)
        ' The path is given as the file name in the open dialog.
        Dialogs.Answer(AddressOf form.btnOpenMOT.PerformClick, path)
        Return path
    End Function

    <Fact>
    Public Sub FlashWritesTheProgramOutsideLeftOutAreas()
        Using radio As New RadioLink({}), form As Form1 = radio.Connect("*富山")
            Dim path As String = Load(form, program)
            Assert.Equal(path, form.txtMOT.Text)
            Assert.Empty(Dialogs.Answer(AddressOf form.btnFlash.PerformClick))
            Assert.Equal("OK", form.txtFlash.Text)
            ' FFFC00FE And FFFFF is C00FE, so 11 22 end block C0000 (254 FF bytes, 508 F's, before
            ' them) and 33 44 start block C0100. FD0010 becomes D0010, 16 bytes into block D0000.
            ' There are no A0000 or FFF00 lines, so the font and OS bytes were left out.
            Assert.Equal({"PRGC0000=" & New String("F"c, 508) & "1122", "PRGC0100=3344" & New String("F"c, 508), "PRGD0000=" & New String("F"c, 32) & "55" & New String("F"c, 478)},
                         File.ReadAllLines(radio.StateFile).Where(Function(l) l.StartsWith("PRG")))
            File.Delete(path)
        End Using
    End Sub

    <Fact>
    Public Sub FlashRefusesOtherModelAndBadChecksum()
        Using radio As New RadioLink({"WHO=DJ-OTHER"}), form As Form1 = radio.Connect("*富山")
            Dim path As String = Load(form, program)
            Assert.Equal({"MODEL NG"}, Dialogs.Answer(AddressOf form.btnFlash.PerformClick))
            Assert.DoesNotContain(File.ReadAllLines(radio.StateFile), Function(l) l.StartsWith("PRG"))
            File.Delete(path)

            ' Putting 00 in place of the last byte breaks the FF sum, so OpenBinFile rejects the
            ' file.
            Dim bad As String = program(3).Substring(0, program(3).Length - 2) & "00"
            File.Delete(Load(form, {program(0), bad}))
            ' A failed load disables flashing and clears the path.
            Assert.False(form.btnFlash.Enabled)
            Assert.Equal("", form.txtMOT.Text)
        End Using
    End Sub
End Class
