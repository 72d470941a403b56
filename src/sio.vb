''' <summary>
''' The serial link to the radio: 8 data bits, no parity, one stop bit. A command goes out with
''' CR at its end, and the radio answers with one line ended by CR. The port opens at the first
''' SioSendData after SioClose, so a new COMM or BAUD_RATE applies from then on.
''' </summary>
Module sio
    Public COMM As String
    Public BAUD_RATE As Integer = 115200

    Private port As System.IO.Ports.SerialPort

    ''' <summary>
    ''' Returns the reply without its CR, or "" when the port cannot be opened or no whole reply
    ''' comes within timeout milliseconds.
    ''' </summary>
    Public Function SioSendData(ByVal command As String, ByVal timeout As Integer) As String
        Try
            If (port Is Nothing OrElse port.IsOpen = False) Then
                port = New System.IO.Ports.SerialPort(COMM, BAUD_RATE, System.IO.Ports.Parity.None, 8, System.IO.Ports.StopBits.One)
                port.Open()
            End If
            port.DiscardInBuffer()
            port.ReadTimeout = timeout
            port.Write(command & vbCr)
            Return (port.ReadTo(vbCr))
        Catch ex As Exception
            Return ("")
        End Try
    End Function

    Public Sub SioClose()
        If (port IsNot Nothing) Then
            port.Close()
        End If
    End Sub
End Module
