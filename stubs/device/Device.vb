' Stand-in for the load-cell module (a device, not rebuilt): a Modbus RTU slave on the serial line named
' by the first argument, at the address of the second (default 1). It answers function codes 3, 6 and 16
' from registers 0 to 65535 held in memory, stores what is written, ignores frames for another address or
' with a bad CRC, and prints one line per request: function code, read or write, first register, values.
Module Device
    Private ReadOnly regs(65535) As Integer

    Sub Main(ByVal args() As String)
        Dim address As Integer = If(args.Length > 1, CInt(args(1)), 1)
        ' Identity and firmware; status 3 lights Stable and Negative; ADC value, integer -150, net weight -1.5.
        Store(0, &H1F00, 105)
        Store(301, 3, 12345, 65536 - 150, &HBFC0, 0)
        ' CANopen address 1, bit-rate code 3.
        Store(10, 1, 3)
        ' 309 samples, mode, 7, NC, threshold out mode, output; floats 2, 50, 10, 40, 0, 25, 0.5; delta
        ' time 100, ADC speed code 82, hysteresis on.
        Store(309, 16, 1, 7, 1, 1, 1, &H4000, 0, &H4248, 0, &H4120, 0, &H4220, 0, 0, 0, &H41C8, 0, &H3F00, 0, 100, 82, &H80)
        Using line As New FileStream(args(0), FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1)
            Dim received As New List(Of Byte)
            Dim chunk(255) As Byte
            Do
                Dim n As Integer = line.Read(chunk, 0, chunk.Length)
                If n = 0 Then Exit Do
                received.AddRange(New ArraySegment(Of Byte)(chunk, 0, n))
                Dim length As Integer = FrameLength(received)
                Do While length > 0 AndAlso received.Count >= length
                    Dim frame As List(Of Byte) = received.GetRange(0, length)
                    received.RemoveRange(0, length)
                    Dim reply As List(Of Byte) = Answer(frame, address)
                    If reply IsNot Nothing Then
                        line.Write(reply.ToArray(), 0, reply.Count)
                        line.Flush()
                    End If
                    length = FrameLength(received)
                Loop
                If length < 0 Then received.Clear()
            Loop
        End Using
    End Sub

    Private Sub Store(ByVal start As Integer, ByVal ParamArray values() As Integer)
        values.CopyTo(regs, start)
    End Sub

    ' The length of the request at the start of received: 0 while too few bytes have come, -1 for an unknown code.
    Private Function FrameLength(ByVal received As List(Of Byte)) As Integer
        If received.Count < 2 Then Return 0
        Select Case received(1)
            Case 3, 6
                Return 8
            Case 16
                Return If(received.Count < 7, 0, 9 + received(6))
        End Select
        Return -1
    End Function

    Private Function Answer(ByVal frame As List(Of Byte), ByVal address As Integer) As List(Of Byte)
        Dim check As List(Of Byte) = frame.GetRange(0, frame.Count - 2)
        Controlli.clsModbus.AddCrc(check)
        If frame(0) <> address OrElse check(frame.Count - 2) <> frame(frame.Count - 2) OrElse check(frame.Count - 1) <> frame(frame.Count - 1) Then
            Return Nothing
        End If
        Dim code As Byte = frame(1)
        Dim start As Integer = frame(2) * 256 + frame(3)
        Dim word As Integer = frame(4) * 256 + frame(5)
        Dim reply As List(Of Byte) = frame.GetRange(0, 6)
        Dim values As New List(Of Integer)
        If code = 3 Then
            reply = New List(Of Byte) From {frame(0), code, CByte(2 * word)}
            For r As Integer = start To start + word - 1
                values.Add(regs(r))
                reply.Add(CByte(regs(r) >> 8))
                reply.Add(CByte(regs(r) And &HFF))
            Next
        ElseIf code = 6 Then
            values.Add(word)
        Else
            For i As Integer = 0 To word - 1
                values.Add(frame(7 + 2 * i) * 256 + frame(8 + 2 * i))
            Next
        End If
        If code <> 3 Then values.CopyTo(regs, start)
        Console.WriteLine("{0} {1} {2}: {3}", code, If(code = 3, "read", "write"), start, String.Join(" ", values))
        Console.Out.Flush()
        Controlli.clsModbus.AddCrc(reply)
        Return reply
    End Function
End Module
