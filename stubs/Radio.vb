' The radio stand-in: a plain stand-in for the handheld radio, not its firmware. It reads the
' program's commands, each ended by CR, from standard input and answers each with one line ended
' by CR on standard output; socat turns it into a pseudo-terminal that the program opens as its
' serial port. The radio's state is kept in the text file named on the command line, read at
' start and written after each change, one KEY=VALUE a line:
'   LOCKED=1            the model command is answered with "Locked"
'   CSM=, SER=, VER=    the stored texts
'   WHO=                the 8-character model id (DJ-DPX2E when the file has none)
'   RESTARTS=           how many times AL~RESTART was received
'   CONNECTED=          the address of the paired device last connected
'   PAIR=               a paired device, its address in the first 12 characters; one line each
'   MEMaaaa=            the 16 bytes of memory from address aaaa, as hex
'   PRGaaaaa=           the 256 bytes of the program area from address aaaaa, as hex
' Memory and program area are FF where the file says nothing, so a missing file is a blank radio.
Module Radio
    Const MODEL As String = "DJ-DPX2E"

    Dim statePath As String
    Dim texts As New Dictionary(Of String, String)
    Dim pairs As New List(Of String)
    Dim mem(&HFFFF) As Byte
    Dim prog(&HFFFFF) As Byte

    Sub Main(ByVal args() As String)
        Dim input As Stream = Console.OpenStandardInput()
        Dim output As Stream = Console.OpenStandardOutput()
        Dim line As New StringBuilder
        Dim b As Integer

        statePath = args(0)
        LoadState()
        Do
            b = input.ReadByte()
            If b < 0 Then Exit Do
            If b = 13 Then
                Dim reply() As Byte = Encoding.ASCII.GetBytes(Answer(line.ToString()) & vbCr)
                output.Write(reply, 0, reply.Length)
                output.Flush()
                line.Clear()
            ElseIf b <> 10 Then
                line.Append(ChrW(b))
            End If
        Loop
    End Sub

    Function Answer(ByVal cmd As String) As String
        Try
            If cmd = "AL" OrElse cmd = "AL~LCDX " Then Return "OK"
            If cmd = "AL~" & MODEL Then Return If(Text("LOCKED") = "1", "Locked", "OK")
            If cmd = "AL~WHO" Then Return If(texts.ContainsKey("WHO"), texts("WHO"), MODEL)
            If cmd = "AL~RESTART" Then
                texts("RESTARTS") = CStr(Val(Text("RESTARTS")) + 1)
                Return SaveState()
            End If
            If cmd = "AL~CSM" OrElse cmd = "AL~SER" OrElse cmd = "AL~VER" Then Return Text(cmd.Substring(3))
            If cmd.StartsWith("AL~CSM") OrElse cmd.StartsWith("AL~SER") Then
                texts(cmd.Substring(3, 3)) = cmd.Substring(6)
                Return SaveState()
            End If
            If cmd.StartsWith("AL~F") Then Return Access(mem, cmd.Substring(4), 4, {"M", "R", "L"}, {256, 64, 1024})
            If cmd.StartsWith("AL~P") Then Return Access(prog, cmd.Substring(4), 5, {"R"}, {256})
            If cmd = "AL~BTPI?" Then Return If(mem(&H7E) = 0, "NG", CStr(pairs.Count))
            If cmd.StartsWith("AL~BTPI") Then Return pairs(CInt(cmd.Substring(7)))
            If cmd.StartsWith("AL~BTSID") AndAlso FindPair(cmd.Substring(8)) >= 0 Then
                texts("CONNECTED") = cmd.Substring(8)
                Return SaveState()
            End If
            If cmd.StartsWith("AL~BTPC") AndAlso FindPair(cmd.Substring(7)) >= 0 Then
                pairs.RemoveAt(FindPair(cmd.Substring(7)))
                Return SaveState()
            End If
        Catch ex As Exception
        End Try
        Return "NG"
    End Function

    ''' <summary>
    ''' arg is the address in digits hex digits, then one of reads, which gives sizes bytes, or
    ''' W and the bytes to store.
    ''' </summary>
    Function Access(ByVal area() As Byte, ByVal arg As String, ByVal digits As Integer, ByVal reads() As String, ByVal sizes() As Integer) As String
        Dim adr As Integer = Convert.ToInt32(arg.Substring(0, digits), 16)
        Dim op As String = arg.Substring(digits, 1)
        Dim n As Integer = Array.IndexOf(reads, op)

        If op = "W" AndAlso arg.Length > digits + 1 Then
            Store(area, adr, arg.Substring(digits + 1))
            Return SaveState()
        End If
        If n < 0 OrElse arg.Length <> digits + 1 Then Return "NG"
        Return BitConverter.ToString(area, adr, sizes(n)).Replace("-", "")
    End Function

    Sub Store(ByVal area() As Byte, ByVal adr As Integer, ByVal hexText As String)
        For i As Integer = 0 To hexText.Length \ 2 - 1
            area(adr + i) = Convert.ToByte(hexText.Substring(i * 2, 2), 16)
        Next
    End Sub

    ''' <summary>
    ''' The index of the pairing whose first 12 characters are address, or -1.
    ''' </summary>
    Function FindPair(ByVal address As String) As Integer
        Return pairs.FindIndex(Function(p) address.Length = 12 AndAlso p.StartsWith(address))
    End Function

    Function Text(ByVal key As String) As String
        Return If(texts.ContainsKey(key), texts(key), "")
    End Function

    Sub LoadState()
        For i As Integer = 0 To mem.Length - 1
            mem(i) = &HFF
        Next
        For i As Integer = 0 To prog.Length - 1
            prog(i) = &HFF
        Next
        If Not File.Exists(statePath) Then Exit Sub
        For Each line As String In File.ReadAllLines(statePath)
            Dim kv() As String = line.Split({"="c}, 2)
            If kv.Length < 2 Then Continue For
            If kv(0) = "PAIR" Then
                pairs.Add(kv(1))
            ElseIf kv(0).StartsWith("MEM") Then
                Store(mem, Convert.ToInt32(kv(0).Substring(3), 16), kv(1))
            ElseIf kv(0).StartsWith("PRG") Then
                Store(prog, Convert.ToInt32(kv(0).Substring(3), 16), kv(1))
            Else
                texts(kv(0)) = kv(1)
            End If
        Next
    End Sub

    Function SaveState() As String
        Dim out As New StringBuilder
        For Each kv As KeyValuePair(Of String, String) In texts
            out.AppendLine(kv.Key & "=" & kv.Value)
        Next
        For Each p As String In pairs
            out.AppendLine("PAIR=" & p)
        Next
        AppendArea(out, "MEM", mem, 16, 4)
        AppendArea(out, "PRG", prog, 256, 5)
        File.WriteAllText(statePath, out.ToString())
        Return "OK"
    End Function

    Sub AppendArea(ByVal out As StringBuilder, ByVal key As String, ByVal area() As Byte, ByVal size As Integer, ByVal digits As Integer)
        For adr As Integer = 0 To area.Length - 1 Step size
            Dim hexText As String = BitConverter.ToString(area, adr, size).Replace("-", "")
            If hexText <> New String("F"c, size * 2) Then
                out.AppendLine(key & Hex(adr).PadLeft(digits, "0"c) & "=" & hexText)
            End If
        Next
    End Sub
End Module
