' Stand-in for the serial port class of the maker's Controlli library, which no registry serves:
' it opens the machine's serial ports through System.IO.Ports.SerialPort.
Public Class clsSeriale
    ' The port of the last Serial_Open, which clsModbus writes to and reads from.
    Friend Port As SerialPort

    Public Function Get_Serial() As String()
        Return SerialPort.GetPortNames()
    End Function

    Public Sub Serial_Open(ByVal com As String, ByVal baud As Integer, ByVal parity As Parity, ByVal dataBits As Integer, ByVal stopBits As StopBits, ByVal timeout As Integer, ByVal handshake As Handshake)
        Serial_Close()
        Port = New SerialPort(com, baud, parity, dataBits, stopBits)
        Port.Handshake = handshake
        Port.ReadTimeout = timeout
        Port.WriteTimeout = timeout
        Port.Open()
    End Sub

    Public Sub Serial_Close()
        If Serial_isOpen() Then
            Port.Close()
        End If
    End Sub

    Public Function Serial_isOpen() As Boolean
        Return Port IsNot Nothing AndAlso Port.IsOpen
    End Function
End Class
