''' <summary>
''' The flash writer for the radio's RX113. OpenBinFile loads a Motorola S-record (.mot) file
''' into an image of the top 1 MB of the address space (the code flash ends at FFFFFFFF, so an
''' address is kept as address And &amp;HFFFFF), and FlashMacro writes that image through sio.
''' </summary>
Public Class RX113_CPU

    ''' <summary>
    ''' The OS area is the top 32 KB of the image, which holds the model id at FFF00 and the
    ''' vectors. The font area is the 128 KB at A0000-BFFFF, the bottom of a 384 KB flash area.
    ''' Both bounds are inclusive and fall on 256-byte blocks.
    ''' </summary>
    Const OS_AREA_MIN As Integer = &HF8000
    Const OS_AREA_MAX As Integer = &HFFFFF
    Const FONT_AREA_MIN As Integer = &HA0000
    Const FONT_AREA_MAX As Integer = &HBFFFF

    Const BLOCK_SIZE As Integer = 256

    Private image(&HFFFFF) As Byte

    ''' <summary>
    ''' The flash area is the top ROM_SIZE KB of the image.
    ''' </summary>
    Public ROM_SIZE As Integer
    Public SKIP_FONT As Boolean
    Public INCLUDE_OS As Boolean

    Default Public ReadOnly Property Item(ByVal address As Integer) As Byte
        Get
            Return (image(address And &HFFFFF))
        End Get
    End Property

    ''' <summary>
    ''' S1, S2 and S3 records give data, S0, S5 and S7 to S9 are accepted as they are. Returns
    ''' False when the file cannot be read, a line is not an S-record or a checksum is wrong.
    ''' </summary>
    Public Function OpenBinFile(ByVal path As String) As Boolean
        Dim lines() As String
        Dim rec() As Byte
        Dim adrLen As Integer
        Dim adr As Integer
        Dim sum As Integer
        Dim i As Integer

        For i = 0 To image.Length - 1
            image(i) = &HFF
        Next

        Try
            lines = System.IO.File.ReadAllLines(path)
            For Each line As String In lines
                line = line.Trim()
                If (line.Length < 4 OrElse line.Length Mod 2 <> 0 OrElse line(0) <> "S"c) Then
                    Return (False)
                End If
                Select Case line(1)
                    Case "0"c, "1"c, "5"c, "9"c
                        adrLen = 2
                    Case "2"c, "8"c
                        adrLen = 3
                    Case "3"c, "7"c
                        adrLen = 4
                    Case Else
                        Return (False)
                End Select

                ' rec holds the count, the address, the data and the checksum, and the count
                ' covers all but itself.
                rec = HexToBytes(Mid(line, 3))
                If (rec(0) <> rec.Length - 1 OrElse rec.Length < adrLen + 2) Then
                    Return (False)
                End If
                sum = 0
                For i = 0 To rec.Length - 1
                    sum += rec(i)
                Next
                If ((sum And &HFF) <> &HFF) Then
                    Return (False)
                End If

                If (line(1) = "1"c OrElse line(1) = "2"c OrElse line(1) = "3"c) Then
                    adr = 0
                    For i = 1 To adrLen
                        adr = ((adr << 8) Or rec(i)) And &HFFFFF
                    Next
                    For i = adrLen + 1 To rec.Length - 2
                        image(adr) = rec(i)
                        adr = (adr + 1) And &HFFFFF
                    Next
                End If
            Next
        Catch ex As Exception
            Return (False)
        End Try

        Return (True)
    End Function

    ''' <summary>
    ''' Writes every 256-byte block of the flash area that holds anything but &amp;HFF, as
    ''' "AL~P(5 hex digits address)W(512 hex digits)", which the radio answers with OK. With verify
    ''' each block is read back with "AL~P(address)R" and compared. SKIP_FONT leaves the font area
    ''' out and INCLUDE_OS = False the OS area. Gives False at the first failure.
    ''' </summary>
    Public Function FlashMacro(ByVal verify As Boolean, ByVal txt As TextBox, ByVal bar As ProgressBar) As Boolean
        Dim blocks As New System.Collections.Generic.List(Of Integer)
        Dim adr As Integer
        Dim data As String
        Dim strAdr As String

        For adr = &H100000 - ROM_SIZE * 1024 To &HFFFFF Step BLOCK_SIZE
            If (SKIP_FONT AndAlso adr >= FONT_AREA_MIN AndAlso adr <= FONT_AREA_MAX) Then
                Continue For
            End If
            If (INCLUDE_OS = False AndAlso adr >= OS_AREA_MIN AndAlso adr <= OS_AREA_MAX) Then
                Continue For
            End If
            For i As Integer = 0 To BLOCK_SIZE - 1
                If (image(adr + i) <> &HFF) Then
                    blocks.Add(adr)
                    Exit For
                End If
            Next
        Next

        txt.Text = "Write"
        txt.Refresh()
        bar.Value = 0
        bar.Maximum = blocks.Count + 1
        bar.Visible = True

        For Each adr In blocks
            data = BitConverter.ToString(image, adr, BLOCK_SIZE).Replace("-", "")
            strAdr = Hex(adr).PadLeft(5, "0"c)
            If (sio.SioSendData("AL~P" & strAdr & "W" & data, 1000) <> "OK") Then
                Return (False)
            End If
            If (verify = True) Then
                If (sio.SioSendData("AL~P" & strAdr & "R", 1000) <> data) Then
                    Return (False)
                End If
            End If
            bar.Value += 1
        Next

        txt.Text = "OK"
        Return (True)
    End Function

    Private Function HexToBytes(ByVal hexText As String) As Byte()
        Dim bytes(hexText.Length \ 2 - 1) As Byte

        For i As Integer = 0 To bytes.Length - 1
            bytes(i) = Convert.ToByte(hexText.Substring(i * 2, 2), 16)
        Next
        Return (bytes)
    End Function
End Class
