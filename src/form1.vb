' Reads a radio's configuration over the serial port, shows it in generated setting combo boxes
' and a 50-row channel grid, writes it back, saves and opens it as Shift_JIS text, manages
' Bluetooth pairings and flashes a .mot image. Device data is held as hex-character strings: the
' settings image strSysAll, the block strSys22, the hide-flag block strHideSetmode, three one-byte
' flags and 51 channel records in strPreset. Expand methods decode those strings into controls and
' Make methods encode the controls back, so reads and opens run string to control and writes and
' saves run control to string. arSettingsLabel, searched by GetOrder, links each setting row to
' its control slot, byte offset and hide slot.
Imports System.Text.RegularExpressions
Imports System.Text

Partial Public Class Form1

    ''' <summary>
    ''' Upper bound ExpandCh accepts for a record's channel byte. 97 is also the last index of
    ''' arChAssign, so arChAssign(val2) stays in range for any byte that passes the check.
    ''' </summary>
    Const CH_351_MAX As Integer = 97
    Const CH_351_SKY_MIN As Integer = 83
    Const CH_351_SKY_MAX As Integer = 97
    ''' <summary>
    ''' The normal baud rate, set for reading, writing and flashing.
    ''' </summary>
    Const BR_NML As Integer = 115200

    ''' <summary>
    ''' Fixed part of the title bar; every title update appends the distributor text and
    ''' TITLE_FILE_NAME to it.
    ''' </summary>
    Private strTitleBarBase As String
    ''' <summary>
    ''' RefreshControls returns at once while this is False. Form1_Load sets it only after
    ''' PutControls has filled the control arrays, so a call from the radio-button handlers before
    ''' then touches nothing.
    ''' </summary>
    Private blEnableRefreshControl As Boolean = False
    Private blSkipChangedModel As Boolean
    ''' <summary>
    ''' Holds the image opened by btnOpenMOT_Click and runs the flash in btnFlash_Click; its indexer
    ''' is also read for the model check before flashing.
    ''' </summary>
    Private cpu As New RX113_CPU

    'ラジオボタンの都合によりメーカー自動データ用の変数はstrX1が基本,他に書き込みデータ用:strX
    Dim strSys As String
    ''' <summary>
    ''' strSys, strSys1, strSys2 and strSys4 are the four 128-character quarters of strSysAll,
    ''' written to device addresses 0000, 0040, 0080 and 00C0. The read and write paths and
    ''' MakeSettings re-split strSysAll after changing it, so the quarters stay in step with it.
    ''' </summary>
    Dim strSys1 As String
    Dim strSys2 As String
    Dim strSys4 As String
    ''' <summary>
    ''' Separate 128-character block read from and written to address 0180. It carries the UC and
    ''' SCR_CODE indexes, the two rows that arSettingsLabel marks with offset 999 instead of a
    ''' strSysAll byte.
    ''' </summary>
    Dim strSys22 As String
    Dim strSysAll As String

    ''' <summary>
    ''' For each byte of strSysAll, the value that combo index 0 stands for: ExpandSettingsSub
    ''' subtracts it and MakeSettingsSub adds it. strMinAll is reset from strMinAllX1 before each
    ''' pass, so only the X1 copy matters.
    ''' </summary>
    Dim strSysMin As String
    Dim strSys1Min As String
    Dim strSys2Min As String
    Dim strSys4Min As String
    Dim strMinAll As String

    ''' <summary>
    ''' Defaults set in Form1_Load. They seed the working strings, and ExpandSettingsSub copies a
    ''' byte back from strSysAllX1 when a read byte gives an index past its combo's list.
    ''' strSysAllX1 is 128 + 128 + 128 + 12 = 396 characters, which reaches byte offset 197, the
    ''' largest offset in arSettingsLabel.
    ''' </summary>
    Dim strSysX1 As String
    Dim strSys1X1 As String
    Dim strSys2X1 As String
    Dim strSys4X1 As String
    Dim strSys22X1 As String
    Dim strSysAllX1 As String

    Dim strSysMinX1 As String
    Dim strSys1MinX1 As String
    Dim strSys2MinX1 As String
    Dim strSys4MinX1 As String
    Dim strMinAllX1 As String

    ''' <summary>
    ''' strHideSetmode is 256 hex characters, one byte per hidesettings value; "A5" at a slot means
    ''' that row's checkbox is unchecked, any other text means checked. The three Dis strings below
    ''' are the two-character flags kept for addresses 0205, 0203 and 0204.
    ''' </summary>
    Dim strHideSetmode As String
    Dim strDisReset As String
    Dim strDisEntSet As String
    Dim strDisEntEzSet As String

    ''' <summary>
    ''' Holds " [path]" after a file open or save and is emptied after a read from the radio.
    ''' </summary>
    Dim TITLE_FILE_NAME As String

    ''' <summary>
    ''' Grid column indexes. The order must match the columns of dgv, because ExpandCh, MakeCh and
    ''' dgv_CellParsing address cells by these numbers.
    ''' </summary>
    Enum cell
        chNumberInCell
        uc
        scrCode
        scrType
        vox
    End Enum

    ''' <summary>
    ''' Label tables whose index is the stored value. Their sizes of 512, 32768, 16 and 4 match the
    ''' limits 511, 32767, 15 and 3 that ExpandCh and ExpandSettings check before indexing them.
    ''' </summary>
    Dim strUC As String() = New String(511) {}
    Dim strScrCode As String() = New String(32767) {}
    Dim strScrType As String() = New String(15) {}
    Dim strPow As String() = New String(3) {}
    Dim strVox As String() = New String(3) {}
    ''' <summary>
    ''' strChNumberDP holds 97 channel labels at index channel minus 1, for the NOW_CH, PRV_CH and
    ''' DUAL combos. arChAssign has one more slot, with the "無効" label at 0, so a stored channel
    ''' number indexes it directly.
    ''' </summary>
    Dim strChNumberDP As String() = New String(96) {}
    ''' <summary>
    ''' 51 channel records of 32 hex characters. Index 0 is shown by the NOW_CH, UC, SCR_CODE,
    ''' SCR_TYPE and VOX combos, and indexes 1 to 50 by grid rows 0 to 49.
    ''' </summary>
    Dim strPreset As String() = New String(50) {}
    Dim arChAssign As String() = New String(97) {}

    Dim strClip As String = ""
    ''' <summary>
    ''' Reply buffer shared by the write, flash and Bluetooth handlers.
    ''' </summary>
    Dim strRx As String

    ''' <summary>
    ''' Indexed by arSettingsLabel row, not by item_name. PutControls creates controls only for the
    ''' 56 table rows, so slots past 55 stay Nothing.
    ''' </summary>
    Private cmbSettings(&H6A) As ComboBox
    Private chkSettings(&H6A) As CheckBox
    Private lblSettings(&H6A) As Label

    ''' <summary>
    ''' Columns: 0 the item_name value, 1 the caption, 2 the byte offset into strSysAll (999 means
    ''' the value is held elsewhere, 9999 also hides the combo), 3 the hidesettings slot in
    ''' strHideSetmode (HS_NON means no checkbox), 4 a flag where 2 shows the row only while rdoDPX1
    ''' is unchecked.
    ''' </summary>
    Public arSettingsLabel As Array = {
        {item_name.TX_POWER, "送信出力", 14, hidesettings.HS_TX_POWER, 1},
        {item_name.VOL_EXT, "外部音量", 91, hidesettings.HS_VOL_EXT, 1},
        {item_name.MG_EXT, "外部マイク感度", 171, hidesettings.HS_MG_EXT, 1},
        {item_name.VOX_LV, "VOX動作レベル", 80, hidesettings.HS_VOX_LV, 1},
        {item_name.VOL_VOICE, "ガイダンス音量", 115, hidesettings.HS_VOL_VOICE, 1},
        {item_name.BEEP, "ビープ音量", 5, hidesettings.HS_BEEP, 1},
        {item_name.CB, "コールバック", 47, hidesettings.HS_CB, 1},
        {item_name.ENDP, "エンドピー", 30, hidesettings.HS_ENDP, 1},
        {item_name.STARTP, "PTTビープ", 23, hidesettings.HS_STARTP, 1},
        {item_name.PTT_HOLD, "PTTホールド", 20, hidesettings.HS_PTT_HOLD, 1},
        {item_name.SIDE_BTN, "短縮キー動作", 189, hidesettings.HS_SIDE_BTN, 1},
        {item_name.CUSTOMER_MODE, "接客モード", 119, hidesettings.HS_CUSTOMER_MODE, 1},
        {item_name.PLAY_LIST, "録音ﾃﾞｰﾀ再生", 9999, hidesettings.HS_PLAY_LIST, 1},
        {item_name.BT_ENABLE, "Bluetooth", 126, hidesettings.HS_BT_ENABLE, 2},
        {item_name.CUSTOMER_VOICE_LV, "ボイスの感度", 120, hidesettings.HS_CUSTOMER_VOICE_LV, 1},
        {item_name.CUSTOMER_TOUCH_LV, "タッチの感度", 121, hidesettings.HS_CUSTOMER_TOUCH_LV, 1},
        {item_name.CUSTOMER_TIME_OUT, "接客切り忘れ", 122, hidesettings.HS_CUSTOMER_TIME_OUT, 1},
        {item_name.CUSTOMER_KEEP_TM, "ﾎﾞｲｽの保持時間", 123, hidesettings.HS_CUSTOMER_KEEP_TM, 1},
        {item_name.VOX, "VOX動作", 10, hidesettings.HS_VOX, 1},
        {item_name.UC, "ユーザーコード", 999, hidesettings.HS_UC, 1},
        {item_name.SCR_CODE, "秘話コード", 999, hidesettings.HS_SCR_CODE, 1},
        {item_name.SCR_TYPE, "秘話タイプ", 62, hidesettings.HS_SCR_TYPE, 1},
        {item_name.APO, "ｵｰﾄﾊﾟﾜｰｵﾌ", 6, hidesettings.HS_APO, 1},
        {item_name.BS, "ﾊﾞｯﾃﾘｰｾｰﾌﾞ", 7, hidesettings.HS_BS, 1},
        {item_name.EARPHONE_CHECK, "ｲﾔﾎﾝ断線検出", 186, hidesettings.HS_EARPHONE_CHECK, 1},
        {item_name.CHILD, "親機子機切替", 143, hidesettings.HS_CHILD, 1},
        {item_name.REC, "録音動作", 177, hidesettings.HS_REC, 1},
        {item_name.REC_ERASE, "録音ﾃﾞｰﾀ消去", 9999, hidesettings.HS_REC_ERASE, 1},
        {item_name.REC_SILENT, "録音停止時間", 178, hidesettings.HS_REC_SILENT, 1},
        {item_name.MG_BODY, "内部ﾏｲｸ感度", 130, hidesettings.HS_MG_BODY, 1},
        {item_name.NOISE_SUPPRESS, "ﾉｲｽﾞ抑制機能", 159, hidesettings.HS_NOISE_SUPPRESS, 1},
        {item_name.TONE_SUPPRESS, "ﾄｰﾝ抑制機能", 161, hidesettings.HS_TONE_SUPPRESS, 1},
        {item_name.VOICE_LEVELING, "音量一定化", 50, hidesettings.HS_VOICE_LEVELING, 1},
        {item_name.LFIL, "低音域抑制", 70, hidesettings.HS_LFIL, 1},
        {item_name.HFIL, "高音域抑制", 71, hidesettings.HS_HFIL, 1},
        {item_name.NOT_SUBJECT_SIG, "対象外受信", 81, hidesettings.HS_NOT_SUBJECT_SIG, 1},
        {item_name.RX_GAIN, "受信ゲイン", 156, hidesettings.HS_RX_GAIN, 1},
        {item_name.SKY_EN, "上空用CH受信", 40, hidesettings.HS_SKY_EN, 1},
        {item_name.SCAN_TYPE, "ｽｷｬﾝﾀｲﾌﾟ", 157, hidesettings.HS_SCAN_TYPE, 1},
        {item_name.DUAL_CH0, "DUALメインCH", 35, hidesettings.HS_DUAL_CH0, 1},
        {item_name.DUAL_CH1, "DUALサブCH", 36, hidesettings.HS_DUAL_CH1, 1},
        {item_name.DUAL_TIMER, "DUAL再開時間設定", 37, hidesettings.HS_DUAL_TIMER, 1},
        {item_name.DUAL_SPD, "CH切替間隔", 42, hidesettings.HS_DUAL_SPD, 1},
        {item_name.PRV_CH, "ﾌﾟﾗｲﾍﾞｰﾄCH", 191, hidesettings.HS_PRV_CH, 1},
        {item_name.LOWBATT_ALM, "減電池警告", 41, hidesettings.HS_LOWBATT_ALM, 1},
        {item_name.TX_ALM, "送信制限警告", 18, hidesettings.HS_TX_ALM, 1},
        {item_name.PRESET_MODE, "運用モード", 118, hidesettings.HS_NON, 1},
        {item_name.PRESET_CH, "ﾌﾟﾘｾｯﾄﾁｬﾝﾈﾙ", 117, hidesettings.HS_NON, 1},
        {item_name.NOW_CH, "通常チャンネル", 9, hidesettings.HS_NON, 1},
        {item_name.VOL_LV, "音量", 11, hidesettings.HS_NON, 1},
        {item_name.BT_VOL_LV, "BT音量", 127, hidesettings.HS_NON, 2},
        {item_name.KEY_LOCK, "キーロック状態", 13, hidesettings.HS_NON, 1},
        {item_name.DIS_RESET, "リセット動作", 999, hidesettings.HS_NON, 1},
        {item_name.DIS_ENTSET1, "標準ｾｯﾄﾓｰﾄﾞ", 999, hidesettings.HS_NON, 1},
        {item_name.DIS_ENTSET2, "詳細ｾｯﾄﾓｰﾄﾞ", 999, hidesettings.HS_NON, 1},
        {item_name.BT_VOL_ENABLE, "BT音量本体操作", 197, hidesettings.HS_NON, 2}
    }

    ''' <summary>
    ''' 51 default channel records, one per strPreset index. RefreshControls and InitChData copy
    ''' them in; a record that fails ExpandCh's checks is shown with the index-0 labels.
    ''' </summary>
    Public arPresetDef As Array = {
        "A6010300000000000000000000000000", "A6040300B00000000000000000000000", "A6160300060000000000000000000000", "A6090300030100000000000000000000", "A6120300A30100000000000000000000", "A6150300F60100000000000000000000",
        "A6010300810100000000000000000000", "A6170300080000000000000000000000", "A60E0300D90000000000000000000000", "A6060300F90100000000000000000000", "A6020300980000000000000000000000", "A61E0300030000000000000000000000",
        "A60A0300450100000000000000000000", "A61A0300C40000000000000000000000", "A60C030000004A730000000000000000", "A6100300000081440000000000000000", "A61903000000E7640000000000000000", "A60703000000DE200000000000000000",
        "A60D030000008B360000000000000000", "A6080300260000000002000000000000", "A6130300360100000002000000000000", "A61C03000000FF4D0002000000000000", "A60303006A0000000003000000000000", "A6110300ED0100000003000000000000",
        "A61403000000144F0003000000000000", "A60E03000B0000000001000000000000", "A60503006B0100000001000000000000", "A61B0300260100000001000000000000", "A60B0300C50100000001000000000000", "A618030000003B450001000000000000",
        "A61D03000000AB700001000000000000",
        "FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF", "FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF", "FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF", "FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF",
        "FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF", "FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF", "FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF", "FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF",
        "FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF", "FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF", "FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF", "FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF",
        "FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF", "FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF", "FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF", "FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF",
        "FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF", "FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF", "FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF", "FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF"
    }

    ''' <summary>
    ''' Stores the selected port name in My.Settings each time the form loses activation, and
    ''' Form1_Load reads it back to preselect the port.
    ''' </summary>
    Private Sub Form1_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        My.Settings.comm = CStr(cmbCom.SelectedItem)
    End Sub

    ''' <summary>
    ''' Order matters here. The label arrays are filled first, PutControls creates the setting
    ''' controls, RefreshControls builds the grid, InitSetmodeCombobox fills the combo lists, and
    ''' only then do the Expand calls set SelectedIndex values that need those lists.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        blSkipChangedModel = True

        rdoDPX1.Visible = False
        rdoDPX2.Text = "DPX2E"

        strTitleBarBase = "DJ-DPX2E writer ver.2.01"
        grpModel.Visible = False


        strScrCode(0) = "オフ"
        ' Index i becomes its five-digit label, for example 42 becomes "00042", while index 0
        ' keeps the off label, so a stored 0 reads as off.
        For i2 As Integer = 1 To strScrCode.Length - 1
            strScrCode(i2) = Format(i2, "00000")
        Next
        strUC(0) = "オフ"
        For i1 As Integer = 1 To 511
            strUC(i1) = Format(i1, "000")
        Next
        strScrType(0) = "標準秘話"
        For i3 As Integer = 1 To 15
            strScrType(i3) = "強化秘話" + Format(i3, "00")
        Next
        strPow(0) = "送信禁止"
        strPow(1) = "1W"
        strPow(2) = "2W"
        strPow(3) = "5W"

        strVox(0) = "オフ"
        strVox(1) = "通常VOX動作"
        strVox(2) = "送信開始時PTTｷｰ"
        strVox(3) = "送信終了時PTTｷｰ"

        arChAssign(0) = "無効"
        ' Channels 1 to 82 get "CHnn" labels at strChNumberDP(n-1) and arChAssign(n). At s1 = 82
        ' the loop also writes "CH83" into strChNumberDP(82) and arChAssign(83), which the next
        ' loop overwrites.
        For s1 As Integer = 0 To 82
            strChNumberDP(s1) = "CH" & Format(s1 + 1, "00")
            arChAssign(s1 + 1) = "CH" & Format(s1 + 1, "00")
        Next
        ' Channel 15 gets its own label in both tables, at index 14 and index 15 respectively.
        strChNumberDP(14) = "呼出15"
        arChAssign(15) = "呼出15"

        ' Channels 83 to 97 get the 上空S labels: s2 = 82 puts 上空S1 at strChNumberDP(82) and
        ' arChAssign(83), and s2 = 96 puts 上空S15 at indexes 96 and 97, matching CH_351_MAX.
        For s2 As Integer = 82 To 96
            strChNumberDP(s2) = "上空S" & Format(s2 + 1 - 82, "0")
            arChAssign(s2 + 1) = "上空S" & Format(s2 + 1 - 82, "0")
        Next

        Me.Height = 515

        Dim sCom As String
        For Each sCom In My.Computer.Ports.SerialPortNames
            cmbCom.Items.Add(sCom)
        Next
        If cmbCom.Items.Count > 0 Then
            cmbCom.SelectedIndex = 0
        End If
        ' When the saved name is one of the listed ports it replaces the first-port default, and
        ' sio.COMM then takes whichever item is selected.
        cmbCom.SelectedItem = My.Settings.comm
        sio.COMM = cmbCom.SelectedItem

        strSysX1 = "A5020608010200000001000A000003000100010100000003060006000000001E0000000102050000000105008905000001010105070100960000000001000000"
        strSys1X1 = "A500001000200000000001010400000104000001010000000000000104040004140001000000010100000001000000000A000F0201010000040103030000010A"
        strSys2X1 = "A502010000FF000000000002000005000000010100040000000000FF000004010000000001000000000000050517170117000200005D5D5D0A00010008010101"
        strSys4X1 = "A50032000000"
        strSysAllX1 = strSysX1 + strSys1X1 + strSys2X1 + strSys4X1
        strSys22X1 = "5AA5010000000000E40CFF032C013200F40100002C010100BC022602EA01EA01"

        strSysMinX1 = "00000001010000000001000000000000010000000000000000000000000000010000000101010000000005000901000001010100000100000000000000000000"
        strSys1MinX1 = "00000000000000000000010101000000010000010100000000000000000000011400010000000100000000000000000001000001000100000100010100000000"
        strSys2MinX1 = "00000000000000000000000000000000000001010002000000000001000002000000000000000000000000000000000001000000000000000000000001010101"
        strSys4MinX1 = "000001000000"
        strMinAllX1 = strSysMinX1 + strSys1MinX1 + strSys2MinX1 + strSys4MinX1

        strDisReset = "00"
        strDisEntSet = "00"

        ' The working strings start as the defaults, so the form shows default values until a read
        ' or a file open replaces them.
        strSys = strSysX1
        strSys1 = strSys1X1
        strSys2 = strSys2X1
        strSys4 = strSys4X1
        strSysAll = strSysAllX1

        strSys22 = strSys22X1

        strSysMin = strSysMinX1
        strSys1Min = strSys1MinX1
        strSys2Min = strSys2MinX1
        strSys4Min = strSys4MinX1
        strMinAll = strMinAllX1

        PutControls()

        ' Only these two combos are wired to cmb_Changed. The Expand calls further down set their
        ' indexes and so fire it, which colours the related checkbox captions.
        AddHandler cmbSettings(GetOrder(item_name.CUSTOMER_MODE)).SelectedIndexChanged, New EventHandler(AddressOf cmb_Changed)
        AddHandler cmbSettings(GetOrder(item_name.SCR_CODE)).SelectedIndexChanged, New EventHandler(AddressOf cmb_Changed)
        blEnableRefreshControl = True
        ' RefreshControls creates the 50 rows and expands records 1 to 50 into the grid only.
        ' Record 0 is merely copied, since expanding it sets combo indexes, which would throw
        ' while InitSetmodeCombobox has not yet filled the lists.
        Call RefreshControls()

        Call InitSetmodeCombobox()

        blSkipChangedModel = False

        ' The grid's combo columns take the same label arrays that ExpandCh writes into cells, so
        ' every value it sets is one of the column's items.
        uc.Items.AddRange(strUC)
        scrCode.Items.AddRange(strScrCode)
        scrType.Items.AddRange(strScrType)

        For Each getCh As String In arChAssign
            chNumberInCell.Items.Add(getCh)
        Next

        vox.Items.AddRange(strVox)

        ' These show the default flag strings. They must follow InitSetmodeCombobox, because each
        ' one sets SelectedIndex on a list that has to be filled already.
        ExpandSettings()
        ExpandDisReset()
        ExpandDisEntEzSet()
        ExpandDisEntSet()

        dgv.TopLeftHeaderCell.Value = "CH"
        dgv.RowHeadersWidth = 100
        dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.RowHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        TabControl1.Width = 1085
        TabControl1.Height = 650

        ' Places the port list and the read and write buttons in a column right of the tab
        ' control; the form is then widened to tab width plus 140 to hold that column.
        cmbCom.Left = TabControl1.Left + TabControl1.Width + 10
        cmbCom.Top = 153
        btRead.Left = cmbCom.Left
        btRead.Top = 190
        btWrite.Left = cmbCom.Left
        btWrite.Top = 260

        Me.Width = TabControl1.Width + 120 + 20
        Me.Height = 745

        pbar.Width = TabControl1.Width - (pbar.Left - TabControl1.Left) - 100

        TabControl1.SelectedIndex = 1

        Me.Text = strTitleBarBase + " " + TITLE_FILE_NAME

        txtDistributor2.Left = 1062
        txtDistributor2.Top = 29
        txtDistributor2.Top = 4
        strHideSetmode = ""
        ' Starts the hide block as 256 "F" characters, the same state MakeHideSetmode starts from,
        ' so no slot reads as A5 and every checkbox stays checked.
        Do While (Len(strHideSetmode) < 256)
            strHideSetmode = strHideSetmode + "F"
        Loop

        ' A distributor text matching this pattern shows the CSM, serial, version, receipt and
        ' flash controls. Read, write and save later test those text boxes' Visible flag to decide
        ' whether to exchange those fields with the radio or the file.
        If (System.Text.RegularExpressions.Regex.IsMatch(txtDistributor.Text, "^\*(bralera)?富山")) Then
            SetToyamaControl(True)
        Else
            SetToyamaControl(False)
        End If

        ' An exact match on this distributor text hides the read, write and port controls and
        ' marks the first setting combo and the UC column in red and flat styles.
        If (System.Text.RegularExpressions.Regex.IsMatch(txtDistributor.Text, "^データ作成ツール$")) Then
            WriteToolStripMenuItem.Visible = False
            btRead.Visible = False
            btWrite.Visible = False
            cmbCom.Visible = False

            cmbSettings(0).FlatStyle = FlatStyle.Popup
            cmbSettings(0).BackColor = Color.Red
            uc.FlatStyle = FlatStyle.Flat
        End If

        ' Resets the title to the base text plus a space, and Regex.Replace turns any underscore
        ' in it into a slash.
        Me.Text = strTitleBarBase + " "
        Me.Text = Regex.Replace(Me.Text, "_", "/")

        Me.ActiveControl = TabControl1
    End Sub

    Private Sub SetToyamaControl(ByVal val As Boolean)
        lblCSM.Visible = val
        lblSER.Visible = val
        lblVer.Visible = val
        lblReceiptNo.Visible = val

        txtCSM.Visible = val
        txtSER.Visible = val
        txtVer.Visible = val
        txtReceiptNo.Visible = val

        btCSMclear.Visible = val
        btSERclear.Visible = val

        btnOpenMOT.Visible = val
        txtMOT.Visible = val
        btnFlash.Visible = val
        txtFlash.Visible = val
    End Sub

    ''' <summary>
    ''' In the same exact-text mode, entering a cell sets its background to red and its selection
    ''' colour to blue; nothing here resets them. Header cells, with index -1, are skipped.
    ''' </summary>
    Private Sub dgv_CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs) Handles dgv.CellMouseEnter
        If (System.Text.RegularExpressions.Regex.IsMatch(txtDistributor.Text, "^データ作成ツール$")) Then
            If e.ColumnIndex >= 0 And e.RowIndex >= 0 Then
                Dim grid As DataGridView = sender
                grid.Item(e.ColumnIndex, e.RowIndex).Style.BackColor = Color.Red
                grid.Item(e.ColumnIndex, e.RowIndex).Style.SelectionBackColor = Color.Blue
            End If
        End If
    End Sub
    Private Sub dgv_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs)
    End Sub
    ''' <summary>
    ''' Resets record ch to its default and redraws it. For ch 0 this sets combo indexes, so the
    ''' combo lists must already be filled.
    ''' </summary>
    Private Sub InitChData(ByVal ch As Integer)
        strPreset(ch) = arPresetDef(ch)
        ExpandCh(ch)
    End Sub

    ''' <summary>
    ''' Creates a checkbox, a label and a combo for each arSettingsLabel row and lays them out on an
    ''' 8-column grid of cells 130 pixels wide and 50 pixels high.
    ''' </summary>
    Private Sub PutControls()
        Dim i1 As Integer
        Dim i2 As Integer
        Dim i3 As Integer

        Dim max As Integer = arSettingsLabel.GetLength(0) - 1

        For i1 = 0 To max
            cmbSettings(i1) = New ComboBox
            chkSettings(i1) = New CheckBox
            lblSettings(i1) = New Label

            If (i1 < arSettingsLabel.GetLength(0)) Then
                ' Rows 0-13 go to cells 0-13, numbered 1-14. Rows 14-45 go to cells 24-55 and are
                ' numbered from 1 again. Rows 46-50 go to cells 64-68 and rows 51-55 to cells
                ' 80-84; those ten rows all carry HS_NON, so their numbered checkbox is hidden and
                ' i3 is not updated.
                If (i1 < 14) Then
                    i2 = i1
                    i3 = i1 + 1
                Else
                    If (i1 < 46) Then
                        i2 = i1 + 10
                        i3 = i1 - 13
                    Else
                        If (i1 < 51) Then
                            i2 = i1 + 18
                        Else
                            i2 = i1 + 29
                        End If
                    End If
                End If

                With chkSettings(i1)
                    .Font = New Font("ＭＳ ゴシック", 9, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
                    .Text = CStr(i3) & "." & arSettingsLabel(i1, 1)
                    .Size = New Size(120, 20)
                    ' Cell i2 sits at x = 20 + 130 × (i2 mod 8) and y = 15 + 50 × (i2 \ 8). Row 14
                    ' maps to cell 24, which gives x 20 and y 165; its combo is placed 20 pixels
                    ' lower, at y 185.
                    .Location = New Point(20 + (.Size.Width + 10) * (i2 Mod 8), 15 + (i2 \ 8) * 50)
                    .TabStop = False
                    .Checked = True
                End With

                With lblSettings(i1)
                    .Font = New Font("ＭＳ ゴシック", 9, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
                    .Text = arSettingsLabel(i1, 1) '項目名表示
                    .Size = New Size(120, 20)
                    ' The label shares the checkbox's position; RefreshControls shows exactly one
                    ' of the two for each row.
                    .Location = New Point(20 + (.Size.Width + 10) * (i2 Mod 8), 15 + (i2 \ 8) * 50)
                    .TabStop = False
                End With

                With cmbSettings(i1)
                    .Font = New Font("ＭＳ ゴシック", 9, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
                    .Size = New Size(120, 20)
                    .Text = ""
                    .Location = New Point(20 + (.Size.Width + 10) * (i2 Mod 8), 35 + (i2 \ 8) * 50)
                    .TabStop = False
                    .DropDownStyle = ComboBoxStyle.DropDownList
                    ' Offset 9999 (PLAY_LIST, REC_ERASE) hides the combo while the row's hide
                    ' checkbox remains.
                    If (arSettingsLabel(i1, 2) = 9999) Then
                        .Visible = False
                    End If
                End With
            End If

            TabCH.Controls.Add(cmbSettings(i1))

            TabSettings.Controls.Add(cmbSettings(i1))
            TabSettings.Controls.Add(chkSettings(i1))
            TabSettings.Controls.Add(lblSettings(i1))

        Next
    End Sub
    Private Sub RefreshControls()
        Dim val1 As Integer
        Dim i1 As Integer = 0

        If (blEnableRefreshControl = False) Then
            Exit Sub
        End If

        val1 = dgv.RowCount

        ' The grid is hidden while rows are added, so dgv_CellEnter, which checks Visible, sends
        ' no F4.
        dgv.Visible = False

        ' The grid is rebuilt only when it does not already have 50 rows, so later calls from the
        ' radio buttons keep the user's channel edits. Each new row gets the header number 1 to 50
        ' and its default record.
        If (dgv.RowCount <> 50) Then
            dgv.Rows.Clear()
            For i1 = 1 To 50
                dgv.Rows.Add()
                dgv.Rows(i1 - 1).HeaderCell.Value = i1.ToString
                InitChData(i1)
            Next
        End If

        dgv.Visible = True

        ' Record 0 gets its default text but is not expanded here; the read path and the file open
        ' expand it later.
        strPreset(0) = arPresetDef(0)

        ' A row with HS_NON shows the plain label; any other row shows the numbered checkbox. Rows
        ' flagged 2 in column 4 are hidden entirely while rdoDPX1 is checked and otherwise get
        ' their combo made visible again.
        For i3 As Integer = 0 To (arSettingsLabel.GetLength(0) - 1)
            If arSettingsLabel(i3, 3) = hidesettings.HS_NON Then
                lblSettings(i3).Visible = True '項目名表示
                chkSettings(i3).Visible = False    'チェックボックス非表示
            Else
                lblSettings(i3).Visible = False    '項目名非表示
                chkSettings(i3).Visible = True   'チェックボックス表示
            End If
            If arSettingsLabel(i3, 4) = 2 Then
                If rdoDPX1.Checked = True Then
                    lblSettings(i3).Visible = False
                    cmbSettings(i3).Visible = False
                    chkSettings(i3).Visible = False
                Else
                    cmbSettings(i3).Visible = True
                    If arSettingsLabel(i3, 3) = hidesettings.HS_NON Then
                        '項目名表示
                        lblSettings(i3).Visible = True
                        'チェックボックス非表示
                        chkSettings(i3).Visible = False
                    Else
                        '項目名非表示
                        lblSettings(i3).Visible = False
                        'チェックボックス表示
                        chkSettings(i3).Visible = True
                    End If
                End If
            End If
        Next

        ' The Bluetooth tab is removed first in both branches, so re-adding it never duplicates it
        ' and always places it last. While rdoDPX1 is checked, a selection at tab index 2 is moved
        ' to 1 before the removal.
        If rdoDPX1.Checked = True Then
            If TabControl1.SelectedIndex = 2 Then
                TabControl1.SelectedIndex = 1
            End If
            TabControl1.TabPages.Remove(TabBluetooth)
        Else
            TabControl1.TabPages.Remove(TabBluetooth)
            TabControl1.TabPages.Add(TabBluetooth)
        End If

    End Sub

    ''' <summary>
    ''' Recomputes both colour groups whichever of the two combos fired. The five customer rows turn
    ''' red when CUSTOMER_MODE is past index 0, and SCR_CODE and SCR_TYPE turn green when a code
    ''' other than off is chosen.
    ''' </summary>
    Private Sub cmb_Changed(ByVal sender As Object, ByVal e As EventArgs)
        Dim cmbIns As ComboBox

        cmbIns = TryCast(sender, ComboBox)
        If cmbIns IsNot Nothing Then
            If cmbSettings(GetOrder(item_name.CUSTOMER_MODE)).SelectedIndex > 0 Then
                chkSettings(GetOrder(item_name.CUSTOMER_MODE)).ForeColor = Color.Red
                chkSettings(GetOrder(item_name.CUSTOMER_VOICE_LV)).ForeColor = Color.Red
                chkSettings(GetOrder(item_name.CUSTOMER_TOUCH_LV)).ForeColor = Color.Red
                chkSettings(GetOrder(item_name.CUSTOMER_TIME_OUT)).ForeColor = Color.Red
                chkSettings(GetOrder(item_name.CUSTOMER_KEEP_TM)).ForeColor = Color.Red
            Else
                chkSettings(GetOrder(item_name.CUSTOMER_MODE)).ForeColor = Color.Black
                chkSettings(GetOrder(item_name.CUSTOMER_VOICE_LV)).ForeColor = Color.Black
                chkSettings(GetOrder(item_name.CUSTOMER_TOUCH_LV)).ForeColor = Color.Black
                chkSettings(GetOrder(item_name.CUSTOMER_TIME_OUT)).ForeColor = Color.Black
                chkSettings(GetOrder(item_name.CUSTOMER_KEEP_TM)).ForeColor = Color.Black
            End If
            If cmbSettings(GetOrder(item_name.SCR_CODE)).SelectedIndex > 0 Then
                chkSettings(GetOrder(item_name.SCR_CODE)).ForeColor = Color.Green
                chkSettings(GetOrder(item_name.SCR_TYPE)).ForeColor = Color.Green
            Else
                chkSettings(GetOrder(item_name.SCR_CODE)).ForeColor = Color.Black
                chkSettings(GetOrder(item_name.SCR_TYPE)).ForeColor = Color.Black
            End If
        End If
    End Sub


    ''' <summary>
    ''' A list position is the stored byte minus its minimum, so the order of every list here must
    ''' not change. All 56 combos are bracketed by BeginUpdate and EndUpdate, which suspend
    ''' redrawing while items are added; SCR_CODE alone receives 32768 items.
    ''' </summary>
    Private Sub InitSetmodeCombobox()
        Dim i1 As Integer

        Dim max As Integer = arSettingsLabel.GetLength(0) - 1

        For i1 = 0 To max
            cmbSettings(i1).BeginUpdate()
            cmbSettings(i1).Items.Clear()
        Next

        cmbSettings(GetOrder(item_name.UC)).Items.AddRange(strUC)
        cmbSettings(GetOrder(item_name.SCR_CODE)).Items.AddRange(strScrCode)
        cmbSettings(GetOrder(item_name.SCR_TYPE)).Items.AddRange(strScrType)
        cmbSettings(GetOrder(item_name.VOX)).Items.AddRange(strVox)

        'CHILD
        For Each str2 As String In New String() {"親機", "子機"}
            cmbSettings(GetOrder(item_name.CHILD)).Items.Add(str2)
        Next

        For Each str1 As String In New String() {"オフ", "ハンド", "タッチ", "ボイス"}
            cmbSettings(GetOrder(item_name.CUSTOMER_MODE)).Items.Add(str1)
        Next

        For Each str1 As String In New String() {"オフ", "オン"}
            cmbSettings(GetOrder(item_name.REC)).Items.Add(str1)
            cmbSettings(GetOrder(item_name.PTT_HOLD)).Items.Add(str1)
            cmbSettings(GetOrder(item_name.NOISE_SUPPRESS)).Items.Add(str1)
            cmbSettings(GetOrder(item_name.TONE_SUPPRESS)).Items.Add(str1)
            cmbSettings(GetOrder(item_name.NOT_SUBJECT_SIG)).Items.Add(str1)
            cmbSettings(GetOrder(item_name.TX_ALM)).Items.Add(str1)
            cmbSettings(GetOrder(item_name.EARPHONE_CHECK)).Items.Add(str1)
            cmbSettings(GetOrder(item_name.BS)).Items.Add(str1)
            cmbSettings(GetOrder(item_name.SKY_EN)).Items.Add(str1)
            cmbSettings(GetOrder(item_name.BT_ENABLE)).Items.Add(str1)
            cmbSettings(GetOrder(item_name.BT_VOL_ENABLE)).Items.Add(str1)
        Next

        ' Index 1 of each maps to "01".
        For Each str1 As String In New String() {"許可する", "禁止する"}
            cmbSettings(GetOrder(item_name.DIS_RESET)).Items.Add(str1)
            cmbSettings(GetOrder(item_name.DIS_ENTSET1)).Items.Add(str1)
            cmbSettings(GetOrder(item_name.DIS_ENTSET2)).Items.Add(str1)
        Next

        For Each str1 As String In New String() {"1秒", "5秒", "10秒", "20秒", "30秒"}
            cmbSettings(GetOrder(item_name.REC_SILENT)).Items.Add(str1)
        Next

        For Each str1 As String In New String() {"チャンネルモード", "プリセットモード"}
            cmbSettings(GetOrder(item_name.PRESET_MODE)).Items.Add(str1)
        Next
        '-----------------------------------------------------------------
        cmbSettings(GetOrder(item_name.TX_POWER)).Items.AddRange(strPow)

        For Each str1 As String In New String() {"低い(-6dB)", "標準(+3dB)", "高い(+9dB)"}
            cmbSettings(GetOrder(item_name.MG_BODY)).Items.Add(str1)
        Next

        For Each str1 As String In New String() {"低い", "標準", "高い"}
            cmbSettings(GetOrder(item_name.CUSTOMER_TOUCH_LV)).Items.Add(str1)
        Next

        For Each str1 As String In New String() {"最小(-15dB)", "-4(-12dB)", "-3(-9dB)", "-2(-6dB)", "-1(-3dB)", "標準(0dB)", "+1(+3dB)", "+2(+6dB)", "+3(+9dB)", "最大(+12dB)"}
            cmbSettings(GetOrder(item_name.MG_EXT)).Items.Add(str1)
        Next

        For Each str1 As String In New String() {"1:大声で動作", "2", "3", "4", "5", "6", "7:小声で動作"}
            cmbSettings(GetOrder(item_name.VOX_LV)).Items.Add(str1)
            cmbSettings(GetOrder(item_name.CUSTOMER_VOICE_LV)).Items.Add(str1)
        Next

        For Each str1 As String In New String() {"オフ", "大音抑制", "小音増幅弱", "小音増幅強"}
            cmbSettings(GetOrder(item_name.VOICE_LEVELING)).Items.Add(str1)
        Next

        For Each str1 As String In New String() {"オフ", "抑制レベル弱", "抑制レベル強"}
            cmbSettings(GetOrder(item_name.LFIL)).Items.Add(str1)
            cmbSettings(GetOrder(item_name.HFIL)).Items.Add(str1)
        Next

        For Each str1 As String In New String() {"高い", "低い"}
            cmbSettings(GetOrder(item_name.RX_GAIN)).Items.Add(str1)
        Next

        For Each str1 As String In New String() {"オフ", "1回のみ", "30秒ごと", "1分ごと", "2分ごと", "5分ごと", "10分ごと"}
            cmbSettings(GetOrder(item_name.LOWBATT_ALM)).Items.Add(str1)
        Next

        For Each str1 As String In New String() {"オフ", "低音レベル1", "高音レベル1", "低音レベル2", "高音レベル2", "低音レベル3", "高音レベル3"}
            cmbSettings(GetOrder(item_name.STARTP)).Items.Add(str1)
            cmbSettings(GetOrder(item_name.ENDP)).Items.Add(str1)
        Next

        For Each str1 As String In New String() {"オフ", "30分", "1時間", "2時間", "3時間", "4時間", "5時間", "6時間"}
            cmbSettings(GetOrder(item_name.APO)).Items.Add(str1)
        Next


        'dualoperation
        cmbSettings(GetOrder(item_name.PRV_CH)).Items.AddRange(strChNumberDP)
        cmbSettings(GetOrder(item_name.DUAL_CH0)).Items.AddRange(strChNumberDP)
        cmbSettings(GetOrder(item_name.DUAL_CH1)).Items.AddRange(strChNumberDP)
        cmbSettings(GetOrder(item_name.NOW_CH)).Items.AddRange(strChNumberDP)

        For Each str1 As String In New String() {"CHダウン", "PTT", "送信出力切替", "最終録音再生", "プライベートCH", "ｽｷｬﾝのｵﾝ･ｵﾌ", "ﾃﾞｭｱﾙのｵﾝ･ｵﾌ", "ucのｵﾝ･ｵﾌ", "秘話ｺｰﾄﾞのｵﾝ･ｵﾌ"}
            cmbSettings(GetOrder(item_name.SIDE_BTN)).Items.Add(str1)
        Next

        For Each str1 As String In New String() {"ビジー", "タイマー5秒", "タイマー10秒", "タイマー20秒", "タイマー30秒", "タイマー60秒"}
            cmbSettings(GetOrder(item_name.SCAN_TYPE)).Items.Add(str1)
        Next

        For Each str1 As String In New String() {"5秒", "10秒", "15秒", "30秒", "60秒"}
            cmbSettings(GetOrder(item_name.CUSTOMER_TIME_OUT)).Items.Add(str1)
        Next

        For Each str1 As String In New String() {"小", "中", "大"}
            cmbSettings(GetOrder(item_name.VOL_EXT)).Items.Add(str1)
        Next

        ' Volume lists hold plain integers starting at 0, so for VOL_LV and BT_VOL_LV the index
        ' equals the shown level.
        For i As Integer = 0 To 32
            cmbSettings(GetOrder(item_name.VOL_LV)).Items.Add(i)
        Next

        For i As Integer = 0 To 15
            cmbSettings(GetOrder(item_name.BT_VOL_LV)).Items.Add(i)
        Next

        For i As Integer = 1 To 10
            cmbSettings(GetOrder(item_name.DUAL_TIMER)).Items.Add(i & "秒")
        Next
        '0-4
        For i As Integer = 0 To 4
            cmbSettings(GetOrder(item_name.BEEP)).Items.Add(i)
        Next

        '0-5
        cmbSettings(GetOrder(item_name.CB)).Items.Add("オフ")
        For i As Integer = 1 To 5
            cmbSettings(GetOrder(item_name.CB)).Items.Add(i)
            cmbSettings(GetOrder(item_name.CUSTOMER_KEEP_TM)).Items.Add(i & "秒")
        Next

        '1-4
        For i As Integer = 1 To 4
            cmbSettings(GetOrder(item_name.VOL_VOICE)).Items.Add(i)
        Next

        ' PRESET_CH lists 1 to 50, so index k stands for preset k + 1.
        For i As Integer = 1 To 50
            cmbSettings(GetOrder(item_name.PRESET_CH)).Items.Add(i)
        Next

        ' DUAL_SPD runs from 0.5 to 2.0 s in 0.1 s steps (16 entries). The 2.01 end keeps 2.0
        ' despite rounding in the Double steps.
        For i As Double = 0.5 To 2.01 Step 0.1
            cmbSettings(GetOrder(item_name.DUAL_SPD)).Items.Add(Format(i, "0.0") & "秒")
        Next

        For Each str1 As String In New String() {"オフ", "オン", "オン(解除不可)"}
            cmbSettings(GetOrder(item_name.KEY_LOCK)).Items.Add(str1)
        Next

        For i2 As Integer = 0 To arSettingsLabel.GetLength(0) - 1
            cmbSettings(i2).EndUpdate()
        Next

    End Sub

    ''' <summary>
    ''' Turns off the menus, buttons, tabs and port choice during serial work; every exit label of
    ''' the serial handlers calls it again with True.
    ''' </summary>
    Private Sub SetControl(ByVal val As Boolean)
        WriteToolStripMenuItem.Enabled = val
        FileToolStripMenuItem.Enabled = val
        btRead.Enabled = val
        btWrite.Enabled = val
        btChkAll.Enabled = val
        TabControl1.Enabled = val
        cmbCom.Enabled = val
    End Sub

    ''' <summary>
    ''' Address of record ch as four hex digits: baseAdr + 16 × ch, left-padded with zeros. With
    ''' &amp;H1300, ch 2 gives "1320" and ch 50 gives "1620".
    ''' </summary>
    Private Function MakeChAdr(ByVal baseAdr As Long, ByVal ch As Integer) As String
        Dim result As String

        result = Hex(Val(baseAdr + 16 * ch))
        Do While (result.Length < 4)
            result = "0" & result
        Loop
        Return (result)
    End Function

    Private Sub btRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRead.Click
        Dim result As String
        Dim loopCount As Integer
        Dim i As Integer

        SetControl(False)
        sio.BAUD_RATE = BR_NML
        ' Sends the handshake up to ten times until the reply is "OK". When no try succeeds, the
        ' For ends with loopCount at 10, which is what the error test below checks.
        For loopCount = 0 To 9
            result = sio.SioSendData("AL~LCDX ", 100)

            If (String.IsNullOrEmpty(result)) Then
                Continue For
            End If
            If (result = "OK") Then
                Exit For
            End If
        Next
        If (loopCount = 10) Then
            GoTo ERROR_EXIT
        End If

        ' Only the rdoDPX2 identity is accepted for reading. A "Locked" reply shows the unlock
        ' message and ends without the error box; any other reply except "OK" fails.
        If rdoDPX2.Checked = True Then
            result = sio.SioSendData("AL~DJ-DPX2E", 100)

            If (String.IsNullOrEmpty(result)) Then
                GoTo ERROR_EXIT
            End If
            If (result = "Locked") Then
                MsgBox("無線機のロックを解除してください")
                GoTo EXIT_SEQ
            ElseIf (result = "OK") Then

            Else
                GoTo ERROR_EXIT
            End If
        Else
            GoTo ERROR_EXIT
        End If

        ' The CSM, serial and version fields are fetched only while their boxes are visible, which
        ' depends on the distributor text.
        If (txtCSM.Visible = True) Then
            result = sio.SioSendData("AL~CSM", 100)
            If (String.IsNullOrEmpty(result)) Then
                GoTo ERROR_EXIT
            End If
            txtCSM.Text = result
        End If

        If (txtSER.Visible = True) Then
            result = sio.SioSendData("AL~SER", 100)
            If (String.IsNullOrEmpty(result)) Then
                GoTo ERROR_EXIT
            End If
            txtSER.Text = result
        End If

        If (txtVer.Visible = True) Then
            result = sio.SioSendData("AL~VER", 100)
            If (String.IsNullOrEmpty(result)) Then
                GoTo ERROR_EXIT
            End If
            txtVer.Text = result
        End If

        ' There are eight steps, each netting +1 through +2 then -1; Maximum is set one higher, to
        ' 9, so the transient +2 on the last step stays within range. At the end the value is 8 =
        ' Maximum - 1, so Maximum drops to 8 and the bar shows full.
        pbar.Value = 0
        pbar.Maximum = 9
        pbar.Visible = True

        'setting line
        pbar.Value += 2
        pbar.Value -= 1
        result = sio.SioSendData("AL~F0000M", 1000)
        If (String.IsNullOrEmpty(result)) Then
            GoTo ERROR_EXIT
        End If
        ' The settings image is 512 characters (256 bytes), cut into quarters starting at
        ' characters 1, 129, 257 and 385.
        If (result.Length <> 512) Then
            GoTo ERROR_EXIT
        End If

        pbar.Value += 2
        pbar.Value -= 1
        strSysAll = result
        strSys = Mid(strSysAll, 1, 128)
        strSys1 = Mid(strSysAll, 129, 128)
        strSys2 = Mid(strSysAll, 257, 128)
        strSys4 = Mid(strSysAll, 385, 128)

        result = sio.SioSendData("AL~F0180R", 1000)
        If (String.IsNullOrEmpty(result)) Then
            GoTo ERROR_EXIT
        End If
        If (result.Length <> 128) Then
            GoTo ERROR_EXIT
        End If

        pbar.Value += 2
        pbar.Value -= 1
        strSys22 = result
        ' Expanding right after strSys22 arrives makes UC and SCR_CODE come from that block, and
        ' it sets PRESET_MODE, which the preset test below depends on.
        ExpandSettings()
        result = sio.SioSendData("AL~F0203R", 1000)
        If (String.IsNullOrEmpty(result)) Then
            GoTo ERROR_EXIT
        End If
        If (result.Length <> 128) Then
            GoTo ERROR_EXIT
        End If

        pbar.Value += 2
        pbar.Value -= 1
        ' Of each 128-character flag reply only the first byte, two characters, is kept.
        strDisEntEzSet = Mid(result, 1, 2)
        ExpandDisEntEzSet()
        result = sio.SioSendData("AL~F0204R", 1000)
        If (String.IsNullOrEmpty(result)) Then
            GoTo ERROR_EXIT
        End If
        If (result.Length <> 128) Then
            GoTo ERROR_EXIT
        End If

        pbar.Value += 2
        pbar.Value -= 1
        strDisEntSet = Mid(result, 1, 2)
        ExpandDisEntSet()
        result = sio.SioSendData("AL~F0205R", 1000)
        If (String.IsNullOrEmpty(result)) Then
            GoTo ERROR_EXIT
        End If
        If (result.Length <> 128) Then
            GoTo ERROR_EXIT
        End If

        pbar.Value += 2
        pbar.Value -= 1
        strDisReset = Mid(result, 1, 2)
        ExpandDisReset()
        result = sio.SioSendData("AL~F0100M", 1000)  'HIDE SETMODE読み込み
        If (String.IsNullOrEmpty(result)) Then
            GoTo ERROR_EXIT
        End If
        If (result.Length <> 512) Then
            GoTo ERROR_EXIT
        End If

        pbar.Value += 2
        pbar.Value -= 1
        ' Only the first 256 characters of the 512-character reply form the hide block.
        strHideSetmode = Mid(result, 1, 256)
        ExpandHideSetmode()

        'ch line
        result = sio.SioSendData("AL~F1300L", 2000)
        If (String.IsNullOrEmpty(result)) Then
            GoTo ERROR_EXIT
        End If
        If (result.Length <> 2048) Then
            GoTo ERROR_EXIT
        End If

        pbar.Value += 2
        pbar.Value -= 1
        For i = 0 To 50
            strPreset(i) = Mid(result, 1, 32)
            result = Mid(result, 33)
        Next

        For i = 1 To 50
            ExpandCh(i)
        Next

        ' Record 0 is expanded only when PRESET_MODE is index 1; it then overrides the NOW_CH, UC,
        ' SCR_CODE, SCR_TYPE and VOX combos that ExpandSettings set above.
        If (cmbSettings(GetOrder(item_name.PRESET_MODE)).SelectedIndex = 1) Then
            ExpandCh(0)
        End If

        If (pbar.Value = pbar.Maximum - 1) Then
            pbar.Maximum -= 1
        End If

        TITLE_FILE_NAME = ""
        Me.Text = strTitleBarBase + " " + txtDistributor.Text + TITLE_FILE_NAME

        GoTo EXIT_SEQ
' Every failed step jumps here for the error box; both paths then close the port, hide the bar and
' turn the controls back on.
ERROR_EXIT:
        MsgBox("ERROR")

EXIT_SEQ:
        sio.SioClose()
        pbar.Visible = False
        SetControl(True)
    End Sub

    Private Sub btWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btWrite.Click, WriteALLDataToolStripMenuItem.Click
        Dim loopCount As Integer
        Dim i As Integer

        SetControl(False)
        sio.BAUD_RATE = BR_NML
        For loopCount = 0 To 9
            strRx = sio.SioSendData("AL~LCDX ", 100)
            If (String.IsNullOrEmpty(strRx)) Then
                Continue For
            End If
            If (strRx = "OK") Then
                Exit For
            End If
        Next
        If (loopCount = 10) Then
            GoTo ERROR_EXIT
        End If

        ' Unlike the read path, the other branch sends the second model identity, and only an
        ' empty reply fails here.
        If rdoDPX2.Checked = True Then
            strRx = sio.SioSendData("AL~DJ-DPX2E", 100)
        Else
            strRx = sio.SioSendData("AL~DJ-DPX1 ", 100)
        End If
        If (String.IsNullOrEmpty(strRx)) Then
            GoTo ERROR_EXIT
        End If

        Dim rst As DialogResult

        ' A CSM that differs from the box triggers a Yes/No prompt defaulting to No. Answering No
        ' keeps the radio's value and continues; after Yes, any reply other than "OK" fails the
        ' whole write.
        If (txtCSM.Visible = True) Then
            If (txtCSM.Text <> "") Then
                strRx = sio.SioSendData("AL~CSM", 100)
                If (String.IsNullOrEmpty(strRx)) Then
                    GoTo ERROR_EXIT
                End If
                If (txtCSM.Text <> strRx) Then
                    rst = MessageBox.Show("[" & strRx & "]" + "が書かれていますがCSMを上書きしますか？", "上書き確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                    If (rst = DialogResult.Yes) Then
                        strRx = sio.SioSendData("AL~CSM" & txtCSM.Text, 1000)
                        If (strRx <> "OK") Then
                            GoTo ERROR_EXIT
                        End If
                    End If
                End If
            End If
        End If

        ' The serial number follows the same compare, prompt and overwrite rule as the CSM above.
        If (txtSER.Visible = True) Then
            If (txtSER.Text <> "") Then
                strRx = sio.SioSendData("AL~SER", 100)
                If (String.IsNullOrEmpty(strRx)) Then
                    GoTo ERROR_EXIT
                End If
                If (txtSER.Text <> strRx) Then
                    rst = MessageBox.Show("[" & strRx & "]" + "が書かれていますがシリアルナンバーを上書きしますか？", "上書き確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                    If (rst = DialogResult.Yes) Then
                        strRx = sio.SioSendData("AL~SER" & txtSER.Text, 1000)
                        If (strRx <> "OK") Then
                            GoTo ERROR_EXIT
                        End If
                    End If
                End If

            End If
        End If

        Me.Text = strTitleBarBase + " " + txtDistributor.Text + TITLE_FILE_NAME

        ' 13 setting steps plus 51 channel steps make 64, one below the Maximum of 65 for the same
        ' headroom reason as in the read.
        pbar.Value = 0
        pbar.Maximum = 65
        pbar.Visible = True

        'setting line
        pbar.Value += 2
        pbar.Value -= 1
        strRx = sio.SioSendData("AL~F0000M", 1000)
        If (String.IsNullOrEmpty(strRx)) Then
            GoTo ERROR_EXIT
        End If
        If (strRx.Length <> 512) Then
            GoTo ERROR_EXIT
        End If

        pbar.Value += 2
        pbar.Value -= 1
        ' The radio's current blocks are read before writing, so bytes that no combo controls keep
        ' the radio's values; MakeSettings then overlays only the offsets named in
        ' arSettingsLabel.
        strSysAll = strRx
        strSys = Mid(strSysAll, 1, 128)
        strSys1 = Mid(strSysAll, 129, 128)
        strSys2 = Mid(strSysAll, 257, 128)
        strSys4 = Mid(strSysAll, 385, 128)

        strRx = sio.SioSendData("AL~F0180R", 1000)
        If (String.IsNullOrEmpty(strRx)) Then
            GoTo ERROR_EXIT
        End If
        If (strRx.Length <> 128) Then
            GoTo ERROR_EXIT
        End If

        pbar.Value += 2
        pbar.Value -= 1
        strSys22 = strRx

        ' Rebuilds the four quarters, strSys22, the three flags and the hide block from the
        ' controls before any of them is sent.
        MakeSettings()
        MakeSettingsDisReset()
        MakeSettingsDisEntEzSet()
        MakeSettingsDisEntSet()
        MakeHideSetmode()

        ' Each quarter is 64 bytes, hence the addresses 0000, 0040, 0080 and 00C0.
        If (sio.SioSendData("AL~F0000W" & strSys, 500) <> "OK") Then
            GoTo ERROR_EXIT
        End If

        pbar.Value += 2
        pbar.Value -= 1
        If (sio.SioSendData("AL~F0040W" & strSys1, 500) <> "OK") Then
            GoTo ERROR_EXIT
        End If

        pbar.Value += 2
        pbar.Value -= 1
        If (sio.SioSendData("AL~F0080W" & strSys2, 500) <> "OK") Then
            GoTo ERROR_EXIT
        End If

        pbar.Value += 2
        pbar.Value -= 1
        If (sio.SioSendData("AL~F00C0W" & strSys4, 500) <> "OK") Then
            GoTo ERROR_EXIT
        End If

        pbar.Value += 2
        pbar.Value -= 1
        If (sio.SioSendData("AL~F0180W" & strSys22, 500) <> "OK") Then
            GoTo ERROR_EXIT
        End If

        pbar.Value += 2
        pbar.Value -= 1
        If (sio.SioSendData("AL~F0203W" & strDisEntEzSet, 500) <> "OK") Then
            GoTo ERROR_EXIT
        End If

        pbar.Value += 2
        pbar.Value -= 1
        If (sio.SioSendData("AL~F0204W" & strDisEntSet, 500) <> "OK") Then
            GoTo ERROR_EXIT
        End If

        pbar.Value += 2
        pbar.Value -= 1
        If (sio.SioSendData("AL~F0205W" & strDisReset, 500) <> "OK") Then
            GoTo ERROR_EXIT
        End If

        pbar.Value += 2
        pbar.Value -= 1
        ' The 128-byte hide block goes in two 64-byte halves, to 0100 and 0140.
        If (sio.SioSendData("AL~F0100W" & Mid(strHideSetmode, 1, 128), 500) <> "OK") Then
            GoTo ERROR_EXIT
        End If

        pbar.Value += 2
        pbar.Value -= 1

        If (sio.SioSendData("AL~F0140W" & Mid(strHideSetmode, 129, 128), 500) <> "OK") Then
            GoTo ERROR_EXIT
        End If

        pbar.Value += 2
        pbar.Value -= 1
        ' Records 0 to 50 are rebuilt from the controls by MakeCh and sent to 1300 + 16 × i.
        For i = 0 To 50
            If (sio.SioSendData("AL~F" & MakeChAdr(&H1300, i) & "W" & MakeCh(i), 500) <> "OK") Then
                GoTo ERROR_EXIT
            End If
            pbar.Value += 2
            pbar.Value -= 1
        Next


        If (pbar.Value = pbar.Maximum - 1) Then
            pbar.Maximum -= 1
        End If
        pbar.Visible = False

        ' The restart gets a longer wait. If its reply is not "OK", the error box still appears
        ' even though the data has already been written.
        If (sio.SioSendData("AL~RESTART", 3000) <> "OK") Then
            GoTo ERROR_EXIT
        End If


        GoTo EXIT_SEQ
ERROR_EXIT:
        MsgBox("ERROR")

EXIT_SEQ:
        sio.SioClose()
        pbar.Visible = False
        SetControl(True)
    End Sub

    Private Sub ExpandSettings()
        Dim val1 As Integer

        strMinAll = strMinAllX1

        ' UC is stored low byte first at characters 9-12: "2C01" reads as &H012C = 300. Values
        ' over 511 fall back to index 0, the off label; SCR_CODE uses characters 13-16 with a
        ' limit of 32767.
        val1 = CType("&H" & Mid(strSys22, 11, 2) & Mid(strSys22, 9, 2), Integer)
        If (val1 > 511) Then
            val1 = 0                'otherwise, return zero
        End If
        cmbSettings(GetOrder(item_name.UC)).SelectedIndex = val1

        val1 = CType("&H" & Mid(strSys22, 15, 2) & Mid(strSys22, 13, 2), Integer)
        If (val1 > 32767) Then
            val1 = 0                'otherwise, return zero
        End If
        cmbSettings(GetOrder(item_name.SCR_CODE)).SelectedIndex = val1

        ' UC and SCR_CODE rows carry offset 999, so ExpandSettingsSub leaves the indexes just set
        ' from strSys22.
        For i1 As Integer = 0 To arSettingsLabel.GetLength(0) - 1
            ExpandSettingsSub(arSettingsLabel(i1, 0))
        Next

    End Sub

    Private Sub ExpandDisReset()
        If (strDisReset = "01") Then
            cmbSettings(GetOrder(item_name.DIS_RESET)).SelectedIndex = 1
        Else
            cmbSettings(GetOrder(item_name.DIS_RESET)).SelectedIndex = 0
        End If
    End Sub

    Private Sub ExpandDisEntEzSet()
        If (strDisEntEzSet = "01") Then
            cmbSettings(GetOrder(item_name.DIS_ENTSET1)).SelectedIndex = 1
        Else
            cmbSettings(GetOrder(item_name.DIS_ENTSET1)).SelectedIndex = 0
        End If
    End Sub

    Private Sub ExpandDisEntSet()
        If (strDisEntSet = "01") Then
            cmbSettings(GetOrder(item_name.DIS_ENTSET2)).SelectedIndex = 1
        Else
            cmbSettings(GetOrder(item_name.DIS_ENTSET2)).SelectedIndex = 0
        End If
    End Sub

    Private Sub ExpandHideSetmode()
        Dim i1 As Integer
        Dim setsetmode As Integer

        For i1 = 0 To arSettingsLabel.GetLength(0) - 1
            setsetmode = arSettingsLabel(i1, 3)
            If setsetmode <> 0 Then
                ' Slot n occupies characters 2n+1 and 2n+2: HS_UC = 1 uses characters 3-4 and
                ' HS_BT_ENABLE = 113 uses 227-228. Each item_name appears once in the table, so
                ' GetOrder here returns i1 itself.
                If (Mid(strHideSetmode, (setsetmode * 2) + 1, 2) = "A5") Then
                    chkSettings(GetOrder(arSettingsLabel(i1, 0))).Checked = False
                Else
                    chkSettings(GetOrder(arSettingsLabel(i1, 0))).Checked = True
                End If
            End If
        Next
    End Sub


    Private Sub ExpandSettingsSub(ByVal item_name_x As Integer)
        Dim val1, val2, val3 As Integer
        Dim order As Integer

        order = GetOrder(item_name_x)
        val1 = arSettingsLabel(order, 2)
        '201904.18 =<"999"ではなく<"999"に修正(no999の項目が抜け落ちていた)
        If val1 < 999 Then
            'return without any action if val1 = 9999
            val2 = CType("&H" & Mid(strSysAll, val1 * 2 + 1, 2), Integer)
            val3 = CType("&H" & Mid(strMinAll, val1 * 2 + 1, 2), Integer)
            ' When the index would run past the list, the default byte from strSysAllX1 is written
            ' into strSysAll and used instead, so a later save or write sends the default for that
            ' offset.
            If (cmbSettings(order).Items.Count <= val2 - val3) Then
                Mid(strSysAll, val1 * 2 + 1, 2) = Mid(strSysAllX1, val1 * 2 + 1, 2)
                val2 = CType("&H" & Mid(strSysAll, val1 * 2 + 1, 2), Integer)
            End If
            cmbSettings(order).SelectedIndex = val2 - val3
        End If

    End Sub

    ''' <summary>
    ''' Returns the rebuilt strSysAll for the save file and, as side effects, refreshes strSys22 and
    ''' the four quarters used by the write.
    ''' </summary>
    Private Function MakeSettings() As String
        Dim i1 As Integer

        strMinAll = strMinAllX1

        ' UC and SCR_CODE go into strSys22 slots 2 and 3 instead of strSysAll.
        MakeSettingsSub22(GetOrder(item_name.UC), 2)
        MakeSettingsSub22(GetOrder(item_name.SCR_CODE), 3)

        For i1 = 0 To arSettingsLabel.GetLength(0) - 1
            MakeSettingsSub(arSettingsLabel(i1, 0))
        Next

        strSys = Mid(strSysAll, 1, 128)
        strSys1 = Mid(strSysAll, 129, 128)
        strSys2 = Mid(strSysAll, 257, 128)
        strSys4 = Mid(strSysAll, 385, 128)

        Return (strSysAll)
    End Function

    Private Function MakeHideSetmode() As String
        Dim i1 As Integer
        Dim setsetmode As Integer

        ' The hide block is rebuilt from scratch on each call. HS_NON rows are skipped, so slot 0
        ' and every slot without a row stay "FF".
        strHideSetmode = ""
        Do While (Len(strHideSetmode) < 256)
            strHideSetmode = strHideSetmode + "F"
        Loop

        For i1 = 0 To arSettingsLabel.GetLength(0) - 1
            setsetmode = arSettingsLabel(i1, 3)
            If setsetmode <> 0 Then
                If Not chkSettings(GetOrder(arSettingsLabel(i1, 0))).Checked Then
                    Mid(strHideSetmode, (setsetmode * 2) + 1, 2) = "A5"
                End If
            End If
        Next

        Return (strHideSetmode)
    End Function

    ''' <summary>
    ''' These three encoders mirror the Expand methods: index 0 becomes "00" and any other index
    ''' "01". Each stores the result in its field, which the write sends, and returns it for the
    ''' save file.
    ''' </summary>
    Private Function MakeSettingsDisReset() As String
        If (cmbSettings(GetOrder(item_name.DIS_RESET)).SelectedIndex = 0) Then
            strDisReset = "00"
        Else
            strDisReset = "01"
        End If
        Return (strDisReset)
    End Function

    Private Function MakeSettingsDisEntEzSet() As String
        If (cmbSettings(GetOrder(item_name.DIS_ENTSET1)).SelectedIndex = 0) Then
            strDisEntEzSet = "00"
        Else
            strDisEntEzSet = "01"
        End If
        Return (strDisEntEzSet)
    End Function

    Private Function MakeSettingsDisEntSet() As String
        If (cmbSettings(GetOrder(item_name.DIS_ENTSET2)).SelectedIndex = 0) Then
            strDisEntSet = "00"
        Else
            strDisEntSet = "01"
        End If
        Return (strDisEntSet)
    End Function

    Private Sub MakeSettingsSub(ByVal item_name_x As Integer)
        Dim val1, val2, val3 As Integer
        Dim res As String
        Dim order As Integer

        order = GetOrder(item_name_x)
        val1 = arSettingsLabel(order, 2)

        If val1 < 999 Then
            ' Inverse of ExpandSettingsSub: the stored byte is index plus minimum, so index 2 with
            ' a minimum of 01 gives "03". The Mid assignment copies at most two characters of res
            ' into strSysAll.
            val3 = CType("&H" & Mid(strMinAll, val1 * 2 + 1, 2), Integer)
            val2 = cmbSettings(order).SelectedIndex + val3
            res = Hex(val2)
            Do While (Len(res) < 2)
                res = "0" & res
            Loop
            Mid(strSysAll, val1 * 2 + 1, 2) = res

        End If
    End Sub

    Private Sub MakeSettingsSub22(ByVal order As Integer, ByVal eeprom_order As Integer)
        Dim val2 As Integer
        Dim res As String

        ' order is a row index from GetOrder. The index is written as four hex characters, low
        ' byte first: UC 300 = "012C" is stored as "2C01". eeprom_order 2 lands on characters 9-12
        ' and 3 on 13-16, the places ExpandSettings reads back.
        val2 = cmbSettings(order).SelectedIndex
        res = Hex(val2)
        Do While (Len(res) < 4)
            res = "0" & res
        Loop
        res = Mid(res, 3, 2) & Mid(res, 1, 2)
        Mid(strSys22, eeprom_order * 4 + 1, 4) = res
    End Sub

    Private Sub ExpandCh(ByVal ch As Integer)
        Dim val1 As Integer

        ' Record layout in characters: 1-2 must read A6, 3-4 the channel 1 to 97, 9-12 UC and
        ' 13-16 the secret code, both low byte first, 17-18 the type up to 15, 19-20 VOX up to 3.
        ' Any failed check shows index 0 for every field.
        val1 = CType("&H" & Mid(strPreset(ch), 1, 2), Integer)
        If (val1 <> &HA6) Then   '適当な値を検出していなければ初期値にする
            GoTo ERROR_EXIT
        End If

        Dim val2, val3 As Integer
        val2 = CType("&H" & Mid(strPreset(ch), 3, 2), Integer)    '呼び出し局番がCHのデータになった場合,あるいは"00"クリア時の処理
        If (val2 = 0 OrElse val2 > CH_351_MAX) Then
            GoTo ERROR_EXIT
        End If

        val3 = CType("&H" & Mid(strPreset(ch), 11, 2) & Mid(strPreset(ch), 9, 2), Integer)    'ucが511以上の値だった場合の処理
        If (val3 > 511) Then
            GoTo ERROR_EXIT
        End If

        Dim val4, val5, val6 As Integer
        val4 = CType("&H" & Mid(strPreset(ch), 15, 2) & Mid(strPreset(ch), 13, 2), Integer)
        If (val4 > 32767) Then
            GoTo ERROR_EXIT
        End If

        val5 = CType("&H" & Mid(strPreset(ch), 17, 2), Integer)
        If (val5 > 15) Then
            GoTo ERROR_EXIT
        End If

        val6 = CType("&H" & Mid(strPreset(ch), 19, 2), Integer)
        If (val6 > 3) Then
            GoTo ERROR_EXIT
        End If

        ' Record 0 feeds the combos and the rest feed grid row ch - 1. NOW_CH uses val2 - 1 while
        ' the grid uses arChAssign(val2): a byte of 15 selects NOW_CH index 14, and both show the
        ' 呼出15 label.
        If (ch = 0) Then
            cmbSettings(GetOrder(item_name.NOW_CH)).SelectedIndex = val2 - 1
            cmbSettings(GetOrder(item_name.UC)).SelectedIndex = val3
            cmbSettings(GetOrder(item_name.SCR_CODE)).SelectedIndex = val4
            cmbSettings(GetOrder(item_name.SCR_TYPE)).SelectedIndex = val5
            cmbSettings(GetOrder(item_name.VOX)).SelectedIndex = val6
        Else
            dgv(cell.chNumberInCell, ch - 1).Value = arChAssign(val2)
            dgv(cell.uc, ch - 1).Value = strUC(val3)
            dgv(cell.scrCode, ch - 1).Value = strScrCode(val4)
            dgv(cell.scrType, ch - 1).Value = strScrType(val5)
            dgv(cell.vox, ch - 1).Value = strVox(val6)
        End If

        Exit Sub

ERROR_EXIT:
        If (ch = 0) Then
            cmbSettings(GetOrder(item_name.NOW_CH)).SelectedIndex = 0
            cmbSettings(GetOrder(item_name.UC)).SelectedIndex = 0
            cmbSettings(GetOrder(item_name.SCR_CODE)).SelectedIndex = 0
            cmbSettings(GetOrder(item_name.SCR_TYPE)).SelectedIndex = 0
            cmbSettings(GetOrder(item_name.VOX)).SelectedIndex = 0
        Else
            dgv(cell.chNumberInCell, ch - 1).Value = arChAssign(0)
            dgv(cell.uc, ch - 1).Value = strUC(0)
            dgv(cell.scrCode, ch - 1).Value = strScrCode(0)
            dgv(cell.scrType, ch - 1).Value = strScrType(0)
            dgv(cell.vox, ch - 1).Value = strVox(0)

        End If
    End Sub

    Private Function MakeCh(ByVal ch As Integer) As String
        Dim i1 As Integer
        Dim res As String

        ' The first byte is forced to A6, so a record that failed ExpandCh's check passes once
        ' rebuilt. Characters 5-8 and 21-32 are never changed and keep what strPreset already
        ' held.
        Mid(strPreset(ch), 1, 2) = "A6" 'マスクデータをセット

        If (ch = 0) Then
            ' NOW_CH index plus 1 undoes the minus 1 in ExpandCh: index 14 becomes "0F".
            res = Hex(cmbSettings(GetOrder(item_name.NOW_CH)).SelectedIndex + 1)
            Do While (Len(res) < 2)
                res = "0" & res
            Loop
            Mid(strPreset(ch), 3, 2) = res

            res = Hex(cmbSettings(GetOrder(item_name.UC)).SelectedIndex)
            Do While (Len(res) < 4)
                res = "0" & res
            Loop
            Mid(strPreset(ch), 11, 2) = Mid(res, 1, 2)
            Mid(strPreset(ch), 9, 2) = Mid(res, 3, 2)

            res = Hex(cmbSettings(GetOrder(item_name.SCR_CODE)).SelectedIndex)
            Do While (Len(res) < 4)
                res = "0" & res
            Loop
            Mid(strPreset(ch), 15, 2) = Mid(res, 1, 2)
            Mid(strPreset(ch), 13, 2) = Mid(res, 3, 2)

            res = Hex(cmbSettings(GetOrder(item_name.SCR_TYPE)).SelectedIndex)
            Do While (Len(res) < 2)
                res = "0" & res
            Loop
            Mid(strPreset(ch), 17, 2) = res

            res = Hex(cmbSettings(GetOrder(item_name.VOX)).SelectedIndex)
            Do While (Len(res) < 2)
                res = "0" & res
            Loop
            Mid(strPreset(ch), 19, 2) = res

        Else
            ' Each grid cell's text is looked up linearly in its label table and the matching
            ' index is encoded. A scrCode of "01234" is index 1234 = &H04D2, so characters 13-14
            ' get "D2" and 15-16 get "04". A cell with no matching label leaves that field as it
            ' was.
            For i1 = 0 To arChAssign.Length - 1
                If (dgv(cell.chNumberInCell, ch - 1).Value = arChAssign(i1)) Then
                    res = Hex(i1)
                    Do While (Len(res) < 2)
                        res = "0" & res
                    Loop
                    Mid(strPreset(ch), 3, 2) = res
                    Exit For
                End If
            Next
            For i1 = 0 To strUC.Length - 1
                If (dgv(cell.uc, ch - 1).Value = strUC(i1)) Then
                    res = Hex(i1)
                    Do While (Len(res) < 4)
                        res = "0" & res
                    Loop
                    Mid(strPreset(ch), 11, 2) = Mid(res, 1, 2)
                    Mid(strPreset(ch), 9, 2) = Mid(res, 3, 2)
                    Exit For
                End If
            Next
            For i1 = 0 To strScrCode.Length - 1
                If (dgv(cell.scrCode, ch - 1).Value = strScrCode(i1)) Then
                    res = Hex(i1)
                    Do While (Len(res) < 4)
                        res = "0" & res
                    Loop
                    Mid(strPreset(ch), 15, 2) = Mid(res, 1, 2)
                    Mid(strPreset(ch), 13, 2) = Mid(res, 3, 2)
                    Exit For
                End If
            Next
            For i1 = 0 To strScrType.Length - 1
                If (dgv(cell.scrType, ch - 1).Value = strScrType(i1)) Then
                    res = Hex(i1)
                    Do While (Len(res) < 2)
                        res = "0" & res
                    Loop
                    Mid(strPreset(ch), 17, 2) = res
                    Exit For
                End If
            Next
            For i1 = 0 To strVox.Length - 1
                If (dgv(cell.vox, ch - 1).Value = strVox(i1)) Then
                    res = Hex(i1)
                    Do While (Len(res) < 2)
                        res = "0" & res
                    Loop
                    Mid(strPreset(ch), 19, 2) = res
                    Exit For
                End If
            Next
        End If

        Return (strPreset(ch))
    End Function

    ''' <summary>
    ''' Returns the chosen path, or "" when the dialog is cancelled, and every caller tests for
    ''' that. With CheckFileExists off, a typed name that does not exist is returned too and fails
    ''' later inside the caller's Try.
    ''' </summary>
    Private Function SelectOpenFile(ByVal filter As String) As String
        Dim ret As String

        Dim ofd As New OpenFileDialog()

        ret = ""

        If (Not String.IsNullOrEmpty(filter)) Then
            ofd.Filter = filter
        End If

        ofd.FilterIndex = 0                   '最初に選択するフィルタ
        ofd.RestoreDirectory = True           'ダイアログを閉じる前に、現在のディレクトリを復元する
        ofd.CheckFileExists = False           'ファイル名を入力した時にファイルの存在チェックをするかを指定する
        ofd.CheckPathExists = True

        If (ofd.ShowDialog() = DialogResult.OK) Then
            ret = ofd.FileName
        End If

        Return (ret)
    End Function

    Private Function SelectSaveFile(ByVal filter As String) As String
        Dim ret As String

        Dim ofd As New SaveFileDialog()

        ret = ""
        ' When the serial box is visible, the suggested name is the receipt number followed by the
        ' serial in parentheses, for example "R12(3456)", or just the receipt number when the
        ' serial is blank.
        If (txtSER.Visible = True) Then
            ofd.FileName = txtReceiptNo.Text
            If (txtSER.Text = "") Then
            Else
                ofd.FileName = ofd.FileName + "(" + txtSER.Text + ")"
            End If
        End If

        If (Not String.IsNullOrEmpty(filter)) Then
            ofd.Filter = filter
        End If

        ofd.FilterIndex = 0                   '最初に選択するフィルタ
        ofd.RestoreDirectory = True           'ダイアログを閉じる前に、現在のディレクトリを復元する
        ofd.CheckFileExists = False           'ファイル名を入力した時にファイルの存在チェックをするかを指定する
        ofd.CheckPathExists = True

        If (ofd.ShowDialog() = DialogResult.OK) Then
            ret = ofd.FileName
        End If

        Return (ret)
    End Function

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OpenToolStripMenuItem.Click
        Dim sEncode As System.Text.Encoding = System.Text.Encoding.GetEncoding("shift_jis")
        Dim strFileName As String

        Dim buff() As String
        Dim i As Integer

        strFileName = SelectOpenFile("X2E files(*.X2E)|*.X2E")
        If (String.IsNullOrEmpty(strFileName)) Then
            Exit Sub
        End If

        Dim chNo As Integer

        Try
            Dim lines() As String = System.IO.File.ReadAllLines(strFileName, sEncode)

            For i = 0 To lines.Length - 1
                ' Each line is split at its first colon into a key and the rest. Lines whose key
                ' matches none of the patterns, such as START and END, are ignored.
                buff = Split(lines(i), ":", 2)
                ' The pattern admits CH00 to CH69; numbers above 50 are skipped, so only records 0
                ' to 50 are taken. Record text is not length-checked here; ExpandCh's checks
                ' decide what is shown.
                If Regex.IsMatch(buff(0), "^CH[0123456][0-9]$") Then
                    chNo = Val(Regex.Replace(buff(0), "CH", ""))
                    If (chNo > 50) Then
                        Continue For
                    End If
                    strPreset(chNo) = buff(1)
                    ' CH00 is expanded whatever PRESET_MODE holds, so its values replace the
                    ' NOW_CH, UC, SCR_CODE, SCR_TYPE and VOX combos set by earlier SETTINGS lines.
                    ExpandCh(chNo)
                ElseIf Regex.IsMatch(buff(0), "^SETTINGS$") Then
                    strSysAll = buff(1)
                    ExpandSettings()
                ElseIf Regex.IsMatch(buff(0), "^SETTINGS22$") Then
                    ' Save writes SETTINGS22 after SETTINGS, so the second ExpandSettings call
                    ' leaves UC and SCR_CODE as stored in strSys22.
                    strSys22 = buff(1)
                    ExpandSettings()
                ElseIf Regex.IsMatch(buff(0), "^DIS_RESET$") Then
                    strDisReset = buff(1)
                    ExpandDisReset()
                ElseIf Regex.IsMatch(buff(0), "^DIS_ENTEZSET$") Then
                    strDisEntEzSet = buff(1)
                    ExpandDisEntEzSet()
                ElseIf Regex.IsMatch(buff(0), "^DIS_ENTSET$") Then
                    strDisEntSet = buff(1)
                    ExpandDisEntSet()
                ElseIf Regex.IsMatch(buff(0), "^HIDE_SETMODE") Then
                    strHideSetmode = buff(1)
                    ExpandHideSetmode()
                ElseIf Regex.IsMatch(buff(0), "^CSM$") Then
                    txtCSM.Text = buff(1)
                ElseIf Regex.IsMatch(buff(0), "^SER$") Then
                    txtSER.Text = buff(1)
                ElseIf Regex.IsMatch(buff(0), "^VER$") Then
                    txtVer.Text = buff(1)
                ElseIf Regex.IsMatch(buff(0), "^RECEIPT_NO$") Then
                    txtReceiptNo.Text = buff(1)
                ElseIf Regex.IsMatch(buff(0), "^DISTRIBUTOR2$") Then
                    txtDistributor2.Text = buff(1)
                End If
            Next

            TITLE_FILE_NAME = " [" & strFileName & "]"
            Me.Text = strTitleBarBase + " " + txtDistributor.Text + TITLE_FILE_NAME
        Catch ex As Exception
            ' Any exception stops at the failing line; lines already processed stay applied, and
            ' the title keeps its previous file name.
            MessageBox.Show(Err.Description, "ERROR")
        End Try

    End Sub

    Private Sub SaveToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveToolStripMenuItem.Click
        Dim sEncode As System.Text.Encoding = System.Text.Encoding.GetEncoding("shift_jis")
        Dim strFileName As String

        strFileName = SelectSaveFile("X2E files(*.X2E)|*.X2E")
        If (String.IsNullOrEmpty(strFileName)) Then
            Exit Sub
        End If

        Dim i As Integer

        ' WriteAllText truncates any existing file before the rest is appended line by line. Each
        ' key written here is one that OpenToolStripMenuItem_Click reads back.
        System.IO.File.WriteAllText(strFileName, "START:DPX2E" + vbCrLf, sEncode)
        System.IO.File.AppendAllText(strFileName, "SETTINGS:" + MakeSettings() + vbCrLf, sEncode)
        System.IO.File.AppendAllText(strFileName, "SETTINGS22:" + strSys22 + vbCrLf, sEncode)
        System.IO.File.AppendAllText(strFileName, "DIS_RESET:" + MakeSettingsDisReset() + vbCrLf, sEncode)
        System.IO.File.AppendAllText(strFileName, "DIS_ENTEZSET:" + MakeSettingsDisEntEzSet() + vbCrLf, sEncode)
        System.IO.File.AppendAllText(strFileName, "DIS_ENTSET:" + MakeSettingsDisEntSet() + vbCrLf, sEncode)
        System.IO.File.AppendAllText(strFileName, "HIDE_SETMODE:" + MakeHideSetmode() + vbCrLf, sEncode)

        For i = 0 To 50
            ' Records 0 to 50 are rebuilt from the controls by MakeCh and written as CH00 to CH50.
            System.IO.File.AppendAllText(strFileName, "CH" & Format(i, "00") & ":" & MakeCh(i) + vbCrLf, sEncode)
        Next

        ' Optional fields are saved only while their boxes are visible, the same rule the serial
        ' paths use.
        If (txtCSM.Visible = True) Then
            System.IO.File.AppendAllText(strFileName, "CSM:" & txtCSM.Text + vbCrLf, sEncode)
        End If
        If (txtSER.Visible = True) Then
            System.IO.File.AppendAllText(strFileName, "SER:" & txtSER.Text + vbCrLf, sEncode)
        End If
        If (txtVer.Visible = True) Then
            System.IO.File.AppendAllText(strFileName, "VER:" & txtVer.Text + vbCrLf, sEncode)
        End If

        If (txtReceiptNo.Visible = True) Then
            System.IO.File.AppendAllText(strFileName, "RECEIPT_NO:" & txtReceiptNo.Text + vbCrLf, sEncode)
        End If
        If (txtDistributor2.Visible = True) Then
            System.IO.File.AppendAllText(strFileName, "DISTRIBUTOR2:" & txtDistributor2.Text + vbCrLf, sEncode)
        End If
        System.IO.File.AppendAllText(strFileName, "END:" + vbCrLf, sEncode)

        TITLE_FILE_NAME = " [" & strFileName & "]"
        Me.Text = strTitleBarBase + " " + txtDistributor.Text + TITLE_FILE_NAME

    End Sub

    Private Sub TabControl1_Selecting(ByVal sender As Object, ByVal e As TabControlCancelEventArgs) Handles TabControl1.Selecting
        Me.TabControl1.Focus()

        ' Refreshes the mode notice each time a tab is about to be selected, so it follows
        ' PRESET_MODE changes made on another tab.
        If cmbSettings(GetOrder(item_name.PRESET_MODE)).SelectedIndex = 0 Then
            lblPresetOnOff.ForeColor = Color.Red
            lblPresetOnOff.Text = "チャンネルモードが選択されています"
        Else
            lblPresetOnOff.ForeColor = Color.Black
            lblPresetOnOff.Text = "プリセットモードが選択されています"
        End If
    End Sub

    Private Sub cmbCom_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbCom.SelectedIndexChanged
        sio.COMM = cmbCom.SelectedItem
    End Sub

    Private Sub bt00_Click(sender As Object, e As EventArgs) Handles bt00.Click
        ' Rebuilds strHideSetmode from the checkboxes without sending anything to the radio.
        MakeHideSetmode()
    End Sub

    Private Sub txt1_KeyDown(sender As Object, e As KeyEventArgs) Handles txt1.KeyDown
        If e.KeyCode = Keys.Return Then
        End If
    End Sub

    Private Sub HelpToolStripMenuItem1_Click(sender As Object, e As EventArgs)
        Model.ShowDialog()
    End Sub

    Private Sub dgv_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles dgv.CellEnter
        If (dgv.Visible = True) Then
            ' Entering one of the five combo columns sends F4, which opens that cell's drop-down
            ' straight away.
            If sender.Columns(e.ColumnIndex).Name = "chNumberInCell" OrElse
               sender.Columns(e.ColumnIndex).Name = "uc" OrElse
               sender.Columns(e.ColumnIndex).Name = "scrCode" OrElse
               sender.Columns(e.ColumnIndex).Name = "scrType" OrElse
               sender.Columns(e.ColumnIndex).Name = "vox" Then
                SendKeys.Send("{F4}")
            End If
        End If
    End Sub

    Private Sub dgv_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles dgv.CellParsing
        Dim strValue As String
        Dim i1 As Integer
        Dim i2 As Integer

        ' With chkAllch checked, the value being committed in the current column is copied into
        ' all 50 rows of that column.
        If chkAllch.Checked = False Then
            Exit Sub
        End If

        strValue = CStr(e.Value)

        For i1 = 0 To 4
            If dgv.CurrentCell.ColumnIndex <> i1 Then
                Continue For
            End If

            For i2 = 0 To 49
                dgv(i1, i2).Value = strValue
            Next
        Next

    End Sub
    Private Sub dgv_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles dgv.EditingControlShowing
        Dim cb As DataGridViewComboBoxEditingControl = TryCast(e.Control, DataGridViewComboBoxEditingControl)

        If cb Is Nothing Then Return

        ' The grid reuses its editing control, so the handler is removed before being added again;
        ' each drop-down then closes with a single commit rather than several.
        RemoveHandler cb.DropDownClosed, New System.EventHandler(AddressOf Me.dataGridViewComboBox_DropDownClosed)
        AddHandler cb.DropDownClosed, New System.EventHandler(AddressOf Me.dataGridViewComboBox_DropDownClosed)
    End Sub

    Private Sub dataGridViewComboBox_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim cb As DataGridViewComboBoxEditingControl = DirectCast(sender, DataGridViewComboBoxEditingControl)
        ' Marking the cell dirty and ending the edit commits the choice when the list closes,
        ' without leaving the cell, which also runs dgv_CellParsing for the fill-all option.
        cb.EditingControlDataGridView.NotifyCurrentCellDirty(True)
        cb.EditingControlDataGridView.EndEdit()

    End Sub

    Private Sub btChkAll_Click(sender As Object, e As EventArgs) Handles btChkAll.Click
        Dim i1 As Integer

        ' The first checkbox decides the direction: when it is checked every row is unchecked,
        ' otherwise every row is checked.
        If chkSettings(0).Checked = True Then
            '全てOFF
            For i1 = 0 To arSettingsLabel.GetLength(0) - 1
                chkSettings(i1).Checked = False
            Next
        Else
            '全てON
            For i1 = 0 To arSettingsLabel.GetLength(0) - 1
                chkSettings(i1).Checked = True
            Next
        End If


    End Sub

    ''' <summary>
    ''' Slot numbers in strHideSetmode: value n is byte n, at characters 2n+1 and 2n+2. Only the
    ''' values named in arSettingsLabel column 3 are read or written by this form.
    ''' </summary>
    Enum hidesettings
        HS_NON = 0
        HS_UC = 1
        HS_SCR_CODE = 2
        HS_SCR_TYPE = 3
        HS_CHILD = 4
        HS_ENABLE_IND = 5
        HS_IND_TARGET = 6
        HS_MY_ID = 7
        HS_MY_GRP = 8
        HS_IND_SW_YOUR_ID = 9
        HS_IND_SW_GRP = 10
        HS_IND_SW_ALL = 11
        HS_EMG_TARGET = 12
        HS_SUB_TARGET = 13
        HS_UD_KEY = 14
        HS_PLAY_LIST = 15
        HS_REC = 16
        HS_REC_ERASE = 17
        HS_REC_SILENT = 18
        HS_RX_SMS_LIST = 19
        HS_SMS_ERASE = 20
        HS_TX_SMS_LIST = 21
        HS_ENABLE_SMS = 22
        HS_SMS_AUTO_DISP = 23
        HS_TX_POWER = 24
        HS_MG_BODY = 25      '内部マイク感度
        HS_MG_EXT = 26		 '外部マイク感度
        HS_MG_EMG = 27
        HS_PTT_HOLD = 28
        HS_CB = 29
        HS_VOX = 30
        HS_VOX_LV = 31
        HS_NC = 32
        HS_NOISE_SUPPRESS = 33
        HS_TONE_SUPPRESS = 34
        HS_BCLO = 35
        HS_VOICE_LEVELING = 36
        HS_LFIL = 37
        HS_HFIL = 38
        HS_NOT_SUBJECT_SIG = 39
        HS_SQL = 40
        HS_RX_GAIN = 41
        HS_BELL = 42
        HS_MELODY = 43
        HS_VOICE = 44
        HS_LOWBATT_ALM = 45
        HS_TX_ALM = 46
        HS_WEAK_ALM = 47
        HS_EARPHONE_CHECK = 48      'イヤホン断線検出
        HS_LAMP = 49
        HS_COLOR = 50
        HS_DIMMER = 51
        HS_CONTRAST2 = 52
        HS_DIMMER_RGB = 53
        HS_HIDE = 54
        HS_FREQ_MODE = 55
        HS_SMETER_DISP = 56
        HS_RSSI_DISP = 57
        HS_BEEP = 58
        HS_STARTP = 59              'ＰＴＴビープ
        HS_ENDP = 60                 'エンドビープ
        HS_BS = 61              'バッテリーセーブ
        HS_APO = 62
        HS_SKY_EN = 63
        HS_SEPARATE = 64
        HS_SPK = 65
        HS_PRV_CH = 66
        HS_SIDE_BTN = 67
        HS_SUB_PTT = 68
        HS_SCAN_TYPE = 69
        HS_SCAN_CH = 70
        HS_VOL_EXT = 71
        HS_VOL_FIX = 72
        HS_VOL_LV = 73
        HS_VOL_MAX = 74
        HS_VOL_MIN = 75
        HS_DUAL_EN = 76
        HS_DUAL_CH0 = 77
        HS_DUAL_CH1 = 78
        HS_DUAL_TIMER = 79
        HS_DUAL_SPD = 80
        HS_ENABLE_EMG = 81
        HS_ENABLE_EMG_RX = 82
        HS_ALM_SOUND_ONLY = 83
        HS_ALM_EMG_SOUND = 84
        HS_ALM_EMG_SILENT = 85
        HS_ALM_VOICE_TX = 86
        HS_ALM_RX = 87
        HS_ALM_COUNT = 88
        HS_ALM_RESEND = 89
        HS_EMG_BP_IN = 90
        HS_EMG_BP_OUT = 91
        HS_LIS = 92
        HS_LIS_M1AXIS = 93
        HS_LIS_THS0 = 94
        HS_LIS_M1TIME = 95
        HS_LIS_THS1 = 96
        HS_LIS_REMOCON = 97
        HS_TEMP = 98
        HS_TEMP_H = 99
        HS_TEMP_L = 100
        HS_EN_BK2 = 101
        HS_BK2_CH = 102
        HS_BK2_GRP = 103
        HS_BK2_TX_VOL = 104
        HS_BK2_RX_VOL = 105
        HS_DEVICE_INFO = 106
        HS_CUSTOMER_MODE = 107
        HS_CUSTOMER_VOICE_LV = 108
        HS_CUSTOMER_TOUCH_LV = 109
        HS_CUSTOMER_TIME_OUT = 110
        HS_CUSTOMER_KEEP_TM = 111
        HS_VOL_VOICE = 112
        HS_BT_ENABLE = 113
    End Enum

    ''' <summary>
    ''' Values stored in arSettingsLabel column 0. GetOrder turns one into a table row, and that row
    ''' is the index the control arrays use.
    ''' </summary>
    Public Enum item_name
        TX_POWER = 0
        VOL_EXT = 1
        MG_EXT = 2
        VOX_LV = 3
        VOL_VOICE = 4
        BEEP = 5
        CB = 6
        STARTP = 7
        PTT_HOLD = 8
        SIDE_BTN = 9
        VOX = 10
        UC = 11
        SCR_CODE = 12
        SCR_TYPE = 13
        APO = 14
        BS = 15
        EARPHONE_CHECK = 16
        CHILD = 17
        REC = 18
        REC_SILENT = 19
        MG_BODY = 20
        NOISE_SUPPRESS = 21
        TONE_SUPPRESS = 22
        VOICE_LEVELING = 23
        LFIL = 24
        HFIL = 25
        NOT_SUBJECT_SIG = 26
        RX_GAIN = 27
        SKY_EN = 28
        SCAN_TYPE = 29
        DUAL_CH0 = 30
        DUAL_CH1 = 31
        DUAL_TIMER = 32
        DUAL_SPD = 33
        PRV_CH = 34
        LOWBATT_ALM = 35
        TX_ALM = 36
        NOW_CH = 37
        KEY_LOCK = 38
        DIS_RESET = 39
        DIS_ENTSET1 = 40
        DIS_ENTSET2 = 41
        VOL_LV = 42
        WEAK_ALM = 43
        ENDP = 44
        BELL = 45
        MELODY = 46
        CUSTOMER_MODE = 47
        CUSTOMER_VOICE_LV = 48
        CUSTOMER_TOUCH_LV = 49
        CUSTOMER_TIME_OUT = 50
        CUSTOMER_KEEP_TM = 51
        PRESET_MODE = 52
        PRESET_CH = 53
        PLAY_LIST = 54
        REC_ERASE = 55
        BT_ENABLE = 56
        BT_VOL_LV = 57
        BT_VOL_ENABLE = 58
    End Enum
    ''' <summary>
    ''' Returns the row of arSettingsLabel whose column 0 holds the given item_name value. When no
    ''' row matches, the loop runs to its end and the row count (56) is returned, which is past
    ''' every control PutControls creates.
    ''' </summary>
    Function GetOrder(ByVal item_name_x As Integer) As Integer
        Dim i1 As Integer
        For i1 = 0 To arSettingsLabel.GetLength(0) - 1
            If item_name_x = arSettingsLabel(i1, 0) Then
                Exit For
            End If
        Next
        Return i1
    End Function

    Private Sub btCSMclear_Click(sender As Object, e As EventArgs) Handles btCSMclear.Click
        txtCSM.Text = ""
    End Sub
    Private Sub btSERclear_Click(sender As Object, e As EventArgs) Handles btSERclear.Click
        txtSER.Text = ""
    End Sub
    Private Sub btnOpenMOT_Click(sender As Object, e As EventArgs) Handles btnOpenMOT.Click
        Dim str1 As String

        str1 = SelectOpenFile("mot(*.mot)|*.mot|すべてのファイル(*.*)|*.*")

        If (str1 <> "") Then
            ' A successful open enables the flash button and shows the path; a failed one disables
            ' it and clears the box.
            If cpu.OpenBinFile(str1) = True Then
                btnFlash.Enabled = True
                txtMOT.Text = str1
            Else
                btnFlash.Enabled = False
                txtMOT.Text = ""
            End If
        End If
    End Sub

    Private Sub btnFlash_Click(sender As Object, e As EventArgs) Handles btnFlash.Click
        Dim i As Integer

        SetControl(False)
        txtFlash.Text = ""

        ' The image is opened again from the path in txtMOT, so the flash uses the file's current
        ' content.
        If (cpu.OpenBinFile(txtMOT.Text) = False) Then
            btnFlash.Enabled = False
            txtMOT.Text = ""
            GoTo ERROR_EXIT
        End If

        txtFlash.Text = "Uart check"

        ' If the probe at the current settings does not reply "OK", the port is closed and the
        ' probe repeated at BR_NML; the second reply is not checked.
        If (sio.SioSendData("AL", 200) = "OK") Then
            'Flash only
        Else
            sio.SioClose()
            System.Threading.Thread.Sleep(100)
            sio.BAUD_RATE = BR_NML
            If (sio.SioSendData("AL", 200) = "OK") Then
                'Run program after some time no send.
            End If
        End If

        ' The first eight characters of the WHO reply are compared with the eight values cpu
        ' returns from &HFFF00; a shorter reply is a mismatch. On a mismatch the flash goes ahead
        ' only when all eight are &HFF, and an empty reply skips the check.
        strRx = sio.SioSendData("AL~WHO", 200)
        If (strRx <> "") Then
            For i = 0 To 7
                If (i >= Len(strRx)) OrElse (cpu(&HFFF00 + i) <> Asc(Mid(strRx, i + 1, 1))) Then
                    Exit For
                End If
            Next
            If (i <> 8) Then
                For i = 0 To 7
                    If (cpu(&HFFF00 + i) <> &HFF) Then
                        Exit For
                    End If
                Next
                If (i <> 8) Then
                    MsgBox("MODEL NG")
                    GoTo EXIT_SEQ
                End If
            End If
        End If

        ' The port is closed and set back to BR_NML before FlashMacro, which gets the status box
        ' and progress bar to report into. "MODEL NG" skips to EXIT_SEQ without the error box.
        sio.SioClose()
        System.Threading.Thread.Sleep(100)
        sio.BAUD_RATE = BR_NML

        'Configuration
        cpu.ROM_SIZE = &H180     '384
        cpu.SKIP_FONT = True
        cpu.INCLUDE_OS = False

        If (cpu.FlashMacro(True, txtFlash, pbar) = False) Then
            GoTo ERROR_EXIT
        End If
        GoTo EXIT_SEQ

ERROR_EXIT:
        MsgBox("ERROR")

EXIT_SEQ:
        sio.BAUD_RATE = BR_NML
        sio.SioClose()
        pbar.Visible = False

        SetControl(True)
    End Sub

    Private Sub UsersManualToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UsersManualToolStripMenuItem.Click
        Dim url As String = "https://radio-maker.example/item/uploads/DJ-DPX2E_manual/"

        ' Mono 6.8 finds xdg-open for an address but never runs it, so under Mono it is named here.
        If (Type.GetType("Mono.Runtime") IsNot Nothing) Then
            System.Diagnostics.Process.Start("xdg-open", url)
            Exit Sub
        End If
        System.Diagnostics.Process.Start(url)
    End Sub

    Private Sub btReadPairing_Click(sender As Object, e As EventArgs) Handles btReadPairing.Click
        Dim numOfPairingElements As Integer
        Dim i1 As Integer
        Dim times As Integer

        ' Up to ten tries are made, 200 ms apart, while the reply is empty or neither "NG" nor one
        ' digit. "NG" means Bluetooth is off and "0" means no pairings. A one-digit reply is the
        ' count, so at most nine entries are listed, each fetched by index and cut to 99 characters.
        times = 10
        Do While (times <> 0)
            strRx = sio.SioSendData("AL~BTPI?", 100)
            If String.IsNullOrEmpty(strRx) OrElse (strRx <> "NG" AndAlso Not (strRx Like "#")) Then
                times -= 1
                If (times <> 0) Then
                    System.Threading.Thread.Sleep(200)
                Else
                    MsgBox("ペアリング情報を取得できませんでした")
                    Exit Do
                End If
            ElseIf strRx = "NG" Then
                MsgBox("Bluetoothの設定をONにしてからボタンを押してください")
                Exit Do
            ElseIf strRx = "0" Then
                MsgBox("ペアリングされた機器はありません")
                listPairing.Items.Clear()
                Exit Do
            ElseIf strRx.Length = 1 Then
                listPairing.Items.Clear()
                numOfPairingElements = CInt(strRx)
                For i1 = 0 To numOfPairingElements - 1
                    strRx = sio.SioSendData("AL~BTPI" & i1, 100)
                    listPairing.Items.Add(Mid(strRx, 1, 99))
                Next
                Exit Do
            End If
        Loop
        ' The port is closed after every outcome, including the ten failed tries.
        sio.SioClose()
    End Sub

    Private Sub btConnectPairing_Click(sender As Object, e As EventArgs) Handles btConnectPairing.Click
        ' With no selection SelectedItem is Nothing, which VB compares equal to "", so nothing is
        ' sent; otherwise the first 12 characters of the entry follow the command and the same
        ' text is shown in txtDebug.
        If listPairing.SelectedItem <> "" Then
            txtDebug.Text = "AL~BTSID" & Mid(listPairing.SelectedItem, 1, 12)
            strRx = sio.SioSendData("AL~BTSID" & Mid(listPairing.SelectedItem, 1, 12), 100)
        Else
        End If
        sio.SioClose()
    End Sub

    Private Sub btDeletePairing_Click(sender As Object, e As EventArgs) Handles btDeletePairing.Click
        If listPairing.SelectedItem <> "" Then
            txtDebug.Text = "AL~BTPC" & Mid(listPairing.SelectedItem, 1, 12)
            ' Only an "OK" reply counts as removed; an empty or any other reply shows the failure
            ' message. The list itself is not updated here.
            strRx = sio.SioSendData("AL~BTPC" & Mid(listPairing.SelectedItem, 1, 12), 500)
            If String.IsNullOrEmpty(strRx) Then
                MsgBox("ペアリング情報を解除できませんでした。")
            ElseIf strRx = "OK" Then
                MsgBox("ペアリング情報を解除しました")
            Else
                MsgBox("ペアリング情報を解除できませんでした")
            End If
        Else
        End If
        sio.SioClose()

    End Sub

    Private Sub btnListClear_Click(sender As Object, e As EventArgs) Handles btnListClear.Click
        listPairing.Items.Clear()
    End Sub

    Private Sub rdoDPX1_CheckedChanged(sender As Object, e As EventArgs) Handles rdoDPX1.CheckedChanged
        ' Both radio buttons call RefreshControls, which returns at once until Form1_Load has set
        ' blEnableRefreshControl.
        RefreshControls()
        'rdoDPX2.Checkedの時 RefreshControlsでcmbSettings.Visibleを変更する。
    End Sub

    Private Sub rdoDPX2_CheckedChanged(sender As Object, e As EventArgs) Handles rdoDPX2.CheckedChanged
        RefreshControls()
        'rdoDPX2.Checkedの時 RefreshControlsでcmbSettings.Visibleを変更する。
    End Sub
End Class
