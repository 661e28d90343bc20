' Stand-in for the Modbus class of the maker's Controlli library, which no registry serves: a Modbus RTU
' master for function codes 3, 6 and 16 over a clsSeriale. Each call returns an empty array when the
' slave does not answer in Timeout ms within nRetry tries, answers with a bad CRC or with an exception.
Public Class clsModbus
    Public Address As Integer
    Public Timeout As Integer
    Public nRetry As Integer
    Private serial As clsSeriale

    Public Sub Modbus_setSerial(ByVal s As clsSeriale)
        serial = s
    End Sub

    ' Returns the registers read.
    Public Function Read_Holding_Registers(ByVal start As Integer, ByVal count As Integer) As Integer()
        Return Request(New Integer() {start, count}, 3, 5 + 2 * count)
    End Function

    ' Returns the echo: register and value.
    Public Function Write_Single_Register(ByVal register As Integer, ByVal value As Integer) As Integer()
        Return Request(New Integer() {register, value}, 6, 8)
    End Function

    ' Returns the echo: first register and count.
    Public Function Write_Multiple_Register(ByVal start As Integer, ByVal count As Integer, ByVal values() As Integer) As Integer()
        Dim words(count + 1) As Integer
        words(0) = start
        words(1) = count
        Array.Copy(values, 0, words, 2, count)
        Return Request(words, 16, 8)
    End Function

    ' Sends the words (after Address and the function code; a byte count before the values of code 16)
    ' and returns the words of the reply that follow its header.
    Private Function Request(ByVal words() As Integer, ByVal code As Byte, ByVal replyLength As Integer) As Integer()
        Dim frame As New List(Of Byte) From {CByte(Address), code}
        For i As Integer = 0 To words.Length - 1
            If code = 16 AndAlso i = 2 Then frame.Add(CByte(2 * (words.Length - 2)))
            frame.Add(CByte((words(i) >> 8) And &HFF))
            frame.Add(CByte(words(i) And &HFF))
        Next
        AddCrc(frame)
        Dim port As SerialPort = serial.Port
        For attempt As Integer = 1 To Math.Max(nRetry, 1)
            port.DiscardInBuffer()
            port.Write(frame.ToArray(), 0, frame.Count)
            Dim reply(replyLength - 1) As Byte
            Dim got As Integer = 0
            Dim clock As Stopwatch = Stopwatch.StartNew()
            Do While got < replyLength AndAlso clock.ElapsedMilliseconds < Timeout
                port.ReadTimeout = CInt(Math.Max(1, Timeout - clock.ElapsedMilliseconds))
                Try
                    got += port.Read(reply, got, replyLength - got)
                Catch ex As TimeoutException
                    Exit Do
                End Try
                If got >= 5 AndAlso (reply(1) And &H80) <> 0 Then Return New Integer() {}
            Loop
            If got = replyLength AndAlso reply(0) = Address AndAlso reply(1) = code Then
                Dim received As New List(Of Byte)(reply)
                received.RemoveRange(replyLength - 2, 2)
                AddCrc(received)
                If received(replyLength - 2) = reply(replyLength - 2) AndAlso received(replyLength - 1) = reply(replyLength - 1) Then
                    Dim first As Integer = If(code = 3, 3, 2)
                    Dim result((replyLength - 2 - first) \ 2 - 1) As Integer
                    For i As Integer = 0 To result.Length - 1
                        result(i) = reply(first + 2 * i) * 256 + reply(first + 2 * i + 1)
                    Next
                    Return result
                End If
            End If
        Next
        Return New Integer() {}
    End Function

    ' Appends the Modbus CRC-16 (polynomial &HA001, low byte first); the module stand-in (stubs/device) uses it too.
    Public Shared Sub AddCrc(ByVal frame As List(Of Byte))
        Dim crc As Integer = &HFFFF
        For Each b As Byte In frame
            crc = crc Xor b
            For bit As Integer = 1 To 8
                crc = If((crc And 1) <> 0, (crc >> 1) Xor &HA001, crc >> 1)
            Next
        Next
        frame.Add(CByte(crc And &HFF))
        frame.Add(CByte(crc >> 8))
    End Sub
End Class
