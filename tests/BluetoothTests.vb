''' <summary>
''' The Bluetooth tab's buttons against the radio stand-in.
''' </summary>
Public Class BluetoothTests
    <Fact>
    Public Sub ListsConnectsDeletesAndClears()
        Using radio As New RadioLink({"PAIR=001122334455 Headset", "PAIR=66778899AABB Speaker"}), form As Form1 = radio.Connect()
            form.TabControl1.SelectedTab = form.TabBluetooth
            ' With no MEM lines, every memory byte is FF, so byte 7E is not 0 and AL~BTPI? answers
            ' with the count. The read therefore succeeds without a dialog.
            Assert.Empty(Dialogs.Answer(AddressOf form.btReadPairing.PerformClick))
            Assert.Equal({"001122334455 Headset", "66778899AABB Speaker"}, form.listPairing.Items.Cast(Of String))

            form.listPairing.SelectedIndex = 1
            form.btConnectPairing.PerformClick()
            Assert.Equal("66778899AABB", radio.State("CONNECTED"))

            form.listPairing.SelectedIndex = 0
            Assert.Equal({"ペアリング情報を解除しました"}, Dialogs.Answer(AddressOf form.btDeletePairing.PerformClick))
            ' State gives the first PAIR line only, so Speaker here shows that Headset's line was
            ' removed.
            Assert.Equal("66778899AABB Speaker", radio.State("PAIR"))

            form.btnListClear.PerformClick()
            Assert.Equal(0, form.listPairing.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ReadReportsBluetoothOffNonePairedAndFailure()
        ' An empty state gives a count of 0, which the program reports as no paired devices.
        Using radio As New RadioLink({}), form As Form1 = radio.Connect()
            form.TabControl1.SelectedTab = form.TabBluetooth
            ' This item is left over from before the read, and the read still clears it.
            form.listPairing.Items.Add("001122334455 Headset")
            Assert.Equal({"ペアリングされた機器はありません"}, Dialogs.Answer(AddressOf form.btReadPairing.PerformClick))
            Assert.Equal(0, form.listPairing.Items.Count)

            form.TabControl1.SelectedTab = form.TabSettings
            Combo(form, BT_ENABLE).SelectedIndex = 0
            Assert.Empty(Dialogs.Answer(AddressOf form.btWrite.PerformClick))
            form.TabControl1.SelectedTab = form.TabBluetooth
            Assert.Equal({"Bluetoothの設定をONにしてからボタンを押してください"}, Dialogs.Answer(AddressOf form.btReadPairing.PerformClick))
        End Using

        ' A count of two characters is no answer the program reads: it gives up after its tries.
        Using radio As New RadioLink(Enumerable.Range(0, 10).Select(Function(i) "PAIR=00112233445" & i & " Dev" & i)), form As Form1 = radio.Connect()
            form.TabControl1.SelectedTab = form.TabBluetooth
            Assert.Equal({"ペアリング情報を取得できませんでした"}, Dialogs.Answer(AddressOf form.btReadPairing.PerformClick))
            ' A failed read also leaves the list empty.
            Assert.Equal(0, form.listPairing.Items.Count)
        End Using
    End Sub
End Class
