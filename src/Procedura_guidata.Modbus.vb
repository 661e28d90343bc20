' Moves the instrument configuration between the wizard's controls and a Modbus RTU device over a
' serial port, and also handles loading defaults, live test polling, navigation buttons and an
' update check. sendModbus and receiveModbus each open the port from the COM, baud, parity and
' address selections, then write or read fixed blocks of holding registers. They store each 32-bit
' float in two 16-bit registers through setFloat and getFloat. The mCom serial wrapper and the
' mRtu Modbus client are created in the constructor and shared by every exchange here, and each
' exchange closes the port when it finishes or fails so the next one can reopen it. Navigation
' handlers set stato and then call nuovaTab, while Timer4, started by the test button, keeps
' reading live values.
Imports System.IO
Imports System.IO.Ports
Imports Controlli
Imports System.Reflection
Imports System.Drawing.Drawing2D
Imports System.Threading
Imports System.Globalization
Imports System.Xml

Partial Public Class Procedura_guidata
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the configuration controls from section sezMain of default_ini, using the same keys
    ''' that the constructor assigns.
    ''' </summary>
    Private Sub loadCfgDefFromFile()
        Try
            ' An empty or missing key gives "", and CDec("") throws. The catch then shows one
            ' error, and any controls already filled above keep their new values.
            SampleNr.Value = CDec(clsINI.INI_LEGGI(default_ini, sezMain, KeySampleNr, ""))
            decodeCmb(ComboBoxMode, clsINI.INI_LEGGI(default_ini, sezMain, KeyMode, ""))
            decodeCmb(ComboBoxNoNcOut, clsINI.INI_LEGGI(default_ini, sezMain, KeyNoNcOut, ""))
            decodeCmb(ComboBoxOutMode, clsINI.INI_LEGGI(default_ini, sezMain, KeyOutMode, ""))
            decodeCmb(ComboBoxInOutSelect, clsINI.INI_LEGGI(default_ini, sezMain, KeyInOutSelect, ""))

            SenseRatio.Value = CDec(clsINI.INI_LEGGI(default_ini, sezMain, KeySenseRatio, ""))
            CellFullScale.Value = CDec(clsINI.INI_LEGGI(default_ini, sezMain, KeyCellFullScale, ""))
            KnownWeight.Value = CDec(clsINI.INI_LEGGI(default_ini, sezMain, KeyKnownWeight, ""))
            MaxShortWeight.Value = CDec(clsINI.INI_LEGGI(default_ini, sezMain, KeyMaxShortWeight, ""))
            MinShortWeight.Value = CDec(clsINI.INI_LEGGI(default_ini, sezMain, KeyMinShortWeight, ""))
            Threshold.Value = CDec(clsINI.INI_LEGGI(default_ini, sezMain, KeyThreshold, ""))
            DWeight.Value = CDec(clsINI.INI_LEGGI(default_ini, sezMain, KeyDWeight, ""))

            DTime.Value = CDec(clsINI.INI_LEGGI(default_ini, sezMain, KeyDTime, ""))
            decodeCmb(ComboBoxADCSpeed, clsINI.INI_LEGGI(default_ini, sezMain, KeyADCSpeed, ""))
            decodeCmb(ComboBoxHysteresis, clsINI.INI_LEGGI(default_ini, sezMain, KeyHysteresis, ""))

            CANAddr.Value = CDec(clsINI.INI_LEGGI(default_ini, sezMain, keyCANAddr, ""))
            decodeCmb(ComboBoxCANBaud, clsINI.INI_LEGGI(default_ini, sezMain, keyCANBaud, ""))

            decodeCmb(ComboBoxMeasureUnit, clsINI.INI_LEGGI(default_ini, sezMain, KeyMeasureUnit, ""))

        Catch ex As Exception
            ' A single message covers every key, so the user is not told which entry failed.
            visualizzaMsgErrore(My.Resources.ErrLoadFileDef, ex)
        End Try
    End Sub


    Private Sub btnTestCfg_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnTestCfg.Click
        ' Before showing the new page, the wizard state moves to 10, and Timer4 begins periodic
        ' reads of the device.
        stato = 10
        nuovaTab()
        btnAvanti.Enabled = False
        btnIndietro.Enabled = True
        ' Timer4_Tick opens and closes the port itself on every tick, so nothing is left open
        ' here.
        Timer4.Start()
    End Sub

    ''' <summary>
    ''' Splits an unsigned value into two 16-bit registers with the high word first. For example,
    ''' 70000 gives reply(ind)=1 and reply(ind+1)=4464. CInt throws an OverflowException once the
    ''' high part exceeds Int32.MaxValue.
    ''' </summary>
    Private Sub setUnsignedLong(ByRef reply() As Integer, ByVal ind As Integer, ByVal v As ULong)
        reply(ind) = CInt(v \ 65536) ' modbus register are 16bit therefore 1 countain the MSBits
        reply(ind + 1) = CInt(v Mod 65536)
    End Sub

    '
    ' le varie impostazioni sono sempre inviate con modbus e sono settate su 3 eeprom
    '
    ' ritorna false se la trasmissione va in errore
    '
    Public Function sendModbus(ByRef pBar1 As ProgressBar, Optional ByVal sh As Boolean = True) As Boolean
        ' Any exception from opening the port or from a transfer ends up in the catch, which
        ' closes the port and returns False.
        Try
            ' se la com è aperta la chiudo... la perocedura ne antra una seconda volta
            If mCom.Serial_isOpen = True Then
                ' Serial_Open is called again below, so a port left open by an earlier exchange is
                ' closed first.
                mCom.Serial_Close()
            End If
            '
            ' modbus
            ' solo sul primo registro, poiché  i successivi verranno eseguiti singolarmente 
            Dim strbaud As String = CStr(cmbModbusBaud.Items(cmbModbusBaud.SelectedIndex))
            ' Keeps only the leading number of the baud item, up to its first space. An item with
            ' no space makes IndexOf return -1, Substring then throws, and the send fails through
            ' the catch.
            strbaud = strbaud.Substring(0, strbaud.IndexOf(" "))
            ' valore 0 , Null 	2 , Even 	1 , Odd 
            Dim par As Parity
            ' Parity is chosen by list position: index 0 is None, index 2 is Even, and any other
            ' index is Odd.
            If cmbModbusParity.SelectedIndex = 0 Then
                par = Parity.None
            ElseIf cmbModbusParity.SelectedIndex = 2 Then
                par = Parity.Even
            Else
                par = Parity.Odd
            End If
            ' Eight data bits and one stop bit with no handshake. The same call appears in
            ' receiveModbus and Timer4_Tick, so all three must stay in step with the device.
            mCom.Serial_Open(CStr(cmbModbusCom.Items(cmbModbusCom.SelectedIndex)), CInt(strbaud), par, 8, StopBits.One, 300, Handshake.None)
            mRtu.Modbus_setSerial(mCom)
            mRtu.nRetry = 3
            mRtu.Address = CInt(numModbusAddr.Value)
            mRtu.Timeout = 1000
            ' cella di carico
            Dim regs(0) As Integer

            ' campioni
            regs(0) = CInt(SampleNr.Value)
            ' The client returns an empty array when a write fails, and every checked write below
            ' uses this as its failure test.
            If mRtu.Write_Single_Register(309, regs(0)).Length = 0 Then
                sendModbusError(Nothing, sh)
                Return False
            End If
            ' The progress bar jumps from 10 straight to 100 at the end, with nothing in between.
            pBar1.Value = 10

            ' scrive da 310 a 315 (singoli) 311,312,313,314 (mult)
            ReDim regs(4)
            ' modo funzionamento
            regs(0) = ComboBoxMode.SelectedIndex
            ' Register 311 is always written as the constant 7 rather than from a control.
            ' receiveModbus reads it back but skips it.
            regs(1) = 7
            regs(2) = ComboBoxNoNcOut.SelectedIndex
            regs(3) = ComboBoxOutMode.SelectedIndex
            regs(4) = ComboBoxInOutSelect.SelectedIndex
            ' Writes five registers, 310 to 314, in one request, one per element of regs(0..4).
            If mRtu.Write_Multiple_Register(310, 5, regs).Length = 0 Then
                sendModbusError(Nothing, sh)
                Return False
            End If

            ' Three floats take six registers, 315 to 320, written high word first by setFloat.
            ReDim regs(5)
            setFloat(regs, 0, CSng(SenseRatio.Value))
            setFloat(regs, 2, CSng(CellFullScale.Value))
            setFloat(regs, 4, CSng(KnownWeight.Value))
            If mRtu.Write_Multiple_Register(315, 6, regs).Length = 0 Then
                sendModbusError(Nothing, sh)
                Return False
            End If

            ReDim regs(3)
            setFloat(regs, 0, CSng(MaxShortWeight.Value))
            setFloat(regs, 2, CSng(MinShortWeight.Value))
            ' Registers 321 to 324 hold the two net-weight limits, and this range follows on
            ' directly from the block above.
            If mRtu.Write_Multiple_Register(321, 4, regs).Length = 0 Then
                sendModbusError(Nothing, sh)
                Return False
            End If

            ReDim regs(3)
            setFloat(regs, 0, CSng(Threshold.Value))
            setFloat(regs, 2, CSng(DWeight.Value))
            If mRtu.Write_Multiple_Register(325, 4, regs).Length = 0 Then
                sendModbusError(Nothing, sh)
                Return False
            End If

            ReDim regs(2)
            ' Register 329 gets the delta time. Register 330 gets a device code chosen by the ADC
            ' speed index, and register 331 gets the hysteresis flag.
            regs(0) = CInt(DTime.Value)
            ' Each index from 0 to 6 has its own code, and any other index, including 7 or -1,
            ' sends 237. receiveModbus reverses this table, so both tables must change together.
            If ComboBoxADCSpeed.SelectedIndex = 0 Then
                regs(1) = 27
            ElseIf ComboBoxADCSpeed.SelectedIndex = 1 Then
                regs(1) = 55
            ElseIf ComboBoxADCSpeed.SelectedIndex = 2 Then
                regs(1) = 82
            ElseIf ComboBoxADCSpeed.SelectedIndex = 3 Then
                regs(1) = 109
            ElseIf ComboBoxADCSpeed.SelectedIndex = 4 Then
                regs(1) = 155
            ElseIf ComboBoxADCSpeed.SelectedIndex = 5 Then
                regs(1) = 183
            ElseIf ComboBoxADCSpeed.SelectedIndex = 6 Then
                regs(1) = 210
            Else
                regs(1) = 237
            End If
            ' Index 0 sends 0, and any other selection sends &H80. This matches the test on
            ' regs(6) in receiveModbus.
            If ComboBoxHysteresis.SelectedIndex = 0 Then
                regs(2) = &H0
            Else
                regs(2) = &H80
            End If
            If mRtu.Write_Multiple_Register(329, 3, regs).Length = 0 Then
                sendModbusError(Nothing, sh)
                Return False
            End If

            ReDim regs(2)
            ' The CAN baud register holds the list index plus 1, so index 0 is sent as 1.
            ' receiveModbus subtracts the 1 again.
            regs(0) = CInt(CANAddr.Value)
            regs(1) = ComboBoxCANBaud.SelectedIndex + 1
            ' Only two registers, 10 and 11, are written from the three-element array.
            If mRtu.Write_Multiple_Register(10, 2, regs).Length = 0 Then
                sendModbusError(Nothing, sh)
                Return False
            End If



            ' A fixed sequence of writes to registers 306 and 200 follows. Of these, only the
            ' fourth write, &HBAB0 to register 200, is checked, and the results of the other
            ' writes are ignored.
            mRtu.Write_Single_Register(306, &H0)
            mRtu.Write_Single_Register(306, &HBAB0)
            mRtu.Write_Single_Register(200, &H0)

            If mRtu.Write_Single_Register(200, &HBAB0).Length = 0 Then
                sendModbusError(Nothing, sh)
                Return False
            End If

            mRtu.Write_Single_Register(306, &H0)
            mRtu.Write_Single_Register(306, &HABAC)
            mRtu.Write_Single_Register(200, &HABAC)

            ' Success closes the port and shows a message only when sh is True, so silent callers
            ' rely on the return value alone.
            pBar1.Value = 100
            mCom.Serial_Close()
            If sh Then
                visualizzaMsg(My.Resources.SendOk)
            End If

            Return True

        Catch ex As Exception
            ' ex is passed here, unlike the transfer failures above, which pass Nothing.
            sendModbusError(ex, sh)
            Return False

        End Try
    End Function


    Private Sub provatx(ByVal sh As Boolean)
        ' lettura modbus di prova... da commentare la funzione (oltre al chiamante) in produzione
        Dim regs(12) As Integer
        Do
            regs = mRtu.Read_Holding_Registers(0, 12)
        Loop
    End Sub

    ''' <summary>
    ''' Rebuilds a Single from two registers that hold the high word first. With regs of 16256 and
    ''' 0, the bytes become {0,0,&amp;H80,&amp;H3F}, which BitConverter reads as 1.0 on a
    ''' little-endian machine.
    ''' </summary>
    Private Function getFloat(ByRef reply() As Integer, ByVal ind As Integer) As Single
        Dim bytes(3) As Byte
        ' reply(ind+1) is the low word and fills bytes 0 and 1, while reply(ind) fills bytes 2 and
        ' 3.
        bytes(1) = CByte(reply(ind + 1) \ 256)
        bytes(0) = CByte(reply(ind + 1) Mod 256)
        bytes(3) = CByte(reply(ind + 0) \ 256)
        bytes(2) = CByte(reply(ind + 0) Mod 256)
        Return BitConverter.ToSingle(bytes, 0)
    End Function

    ''' <summary>
    ''' Reverses getFloat by taking the BitConverter bytes and putting the high word at ind and the
    ''' low word at ind+1. For example, 1.0 becomes 16256 and 0.
    ''' </summary>
    Private Sub setFloat(ByRef reply() As Integer, ByVal ind As Integer, ByVal s As Single)
        Dim bytes() As Byte = BitConverter.GetBytes(s)
        reply(ind + 1) = bytes(1) * 256 + bytes(0)
        reply(ind + 0) = bytes(3) * 256 + bytes(2)
    End Sub

    ' invia il messaggio di errore e chiude la porta seriale 
    ' se il primo par è nullo segnala l'errore di comunicazione
    Private Sub sendModbusError(ByRef ex As Exception, ByVal sh As Boolean)
        ' Closing here lets the next exchange reopen the port cleanly.
        If mCom.Serial_isOpen = True Then
            mCom.Serial_Close()
        End If
        ' When sh is False, the failure is reported only through the caller's False result.
        If sh Then
            visualizzaMsgErrore(My.Resources.SendErr, ex)
        End If
    End Sub

    Private Sub btnLoadStrum_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLoadStrum.Click
        ' Both load buttons stay disabled for the whole synchronous read so that a second click
        ' cannot start another exchange.
        btnLoadFile.Enabled = False
        btnLoadStrum.Enabled = False
        pBar2.Value = 0
        pBar2.Visible = True

        ' Success moves to state 9. Failure falls back to state 1 and marks the status as not
        ' connected.
        If receiveModbus() Then
            stato = 9
            nuovaTab()
            btnIndietro.Enabled = True
            btnAvanti.Enabled = False
        Else
            stato = 1
            txtStato.Text = My.Resources.StNonConnesso
            nuovaTab()
            btnIndietro.Enabled = True
            btnAvanti.Enabled = False
        End If

        ' The buttons are re-enabled and the bar hidden on both paths.
        btnLoadFile.Enabled = True
        btnLoadStrum.Enabled = True
        pBar2.Value = 0
        pBar2.Visible = False
    End Sub

    ''' <summary>
    ''' Joins a high word and a low word into one value. For example, 1 and 4464 give 70000. A
    ''' negative register makes the sum negative, and CULng then throws.
    ''' </summary>
    Private Function getUnsignedLong(ByRef reply() As Integer, ByVal ind As Integer) As ULong
        Return CULng(reply(ind) * 65536L + reply(ind + 1))
    End Function

    ' legge la configurazione dallo strumento
    ' ritorna false se la ricezione va in errore
    Private Function receiveModbus() As Boolean
        ' As in sendModbus, any exception is routed to rcvModbusError, and the method returns
        ' False.
        Try
            If mCom.Serial_isOpen = True Then
                mCom.Serial_Close()
            End If

            Dim strbaud As String = CStr(cmbModbusBaud.Items(cmbModbusBaud.SelectedIndex))
            strbaud = strbaud.Substring(0, strbaud.IndexOf(" "))
            ' valore 0 , Null 	2 , Even 	1 , Odd 
            Dim par As Parity
            If cmbModbusParity.SelectedIndex = 0 Then
                par = Parity.None
            ElseIf cmbModbusParity.SelectedIndex = 2 Then
                par = Parity.Even
            Else
                par = Parity.Odd
            End If
            mCom.Serial_Open(CStr(cmbModbusCom.Items(cmbModbusCom.SelectedIndex)), CInt(strbaud), par, 8, StopBits.One, 300, Handshake.None)
            mRtu.Modbus_setSerial(mCom)
            mRtu.nRetry = 3
            mRtu.Address = CInt(numModbusAddr.Value)
            Dim regs() As Integer = {}
            ' The timeout is 600 here, while sendModbus and Timer4_Tick use 1000.
            mRtu.Timeout = 600

            ' legge da 309 a 324
            ' regs(k) holds register 309+k. Register 311 (regs(2)) is skipped, and the floats
            ' start at 315 (regs(6)), 317, 319, 321 and 323.
            regs = mRtu.Read_Holding_Registers(309, 16)
            ' An empty array means the read failed, and at that point no control has been changed
            ' yet.
            If regs.Length = 0 Then
                rcvModbusError(Nothing)
                Return False
            End If
            ' Setting a NumericUpDown value or a SelectedIndex outside the control's range throws.
            ' The catch then reports a read error, and the controls already set keep their new
            ' values.
            SampleNr.Value = regs(0)
            ComboBoxMode.SelectedIndex = regs(1)
            ' regs(2), which is register 311, is skipped here.
            ComboBoxNoNcOut.SelectedIndex = regs(3)
            ComboBoxOutMode.SelectedIndex = regs(4)
            ComboBoxInOutSelect.SelectedIndex = regs(5)
            SenseRatio.Value = CDec(getFloat(regs, 6))
            CellFullScale.Value = CDec(getFloat(regs, 8))
            KnownWeight.Value = CDec(getFloat(regs, 10))
            MaxShortWeight.Value = CDec(getFloat(regs, 12))
            MinShortWeight.Value = CDec(getFloat(regs, 14))

            ' legge da 325 a 331
            ' Registers 325..331: floats at 325 and 327, delta time at 329, ADC code at 330,
            ' hysteresis at 331.
            regs = mRtu.Read_Holding_Registers(325, 7)
            ' The second read is checked the same way, but by now the first block has already been
            ' applied to the controls.
            If regs.Length = 0 Then
                rcvModbusError(Nothing)
                Return False
            End If
            Threshold.Value = CDec(getFloat(regs, 0))
            DWeight.Value = CDec(getFloat(regs, 2))
            DTime.Value = regs(4)
            ' This is the reverse of the ADC table in sendModbus. Any code not listed, including
            ' 237, selects index 7.
            If regs(5) = 27 Then
                ComboBoxADCSpeed.SelectedIndex = 0
            ElseIf regs(5) = 55 Then
                ComboBoxADCSpeed.SelectedIndex = 1
            ElseIf regs(5) = 82 Then
                ComboBoxADCSpeed.SelectedIndex = 2
            ElseIf regs(5) = 109 Then
                ComboBoxADCSpeed.SelectedIndex = 3
            ElseIf regs(5) = 155 Then
                ComboBoxADCSpeed.SelectedIndex = 4
            ElseIf regs(5) = 183 Then
                ComboBoxADCSpeed.SelectedIndex = 5
            ElseIf regs(5) = 210 Then
                ComboBoxADCSpeed.SelectedIndex = 6
            Else
                ComboBoxADCSpeed.SelectedIndex = 7
            End If
            ' Only exactly &H80 selects index 1, and every other value selects 0.
            If regs(6) = &H80 Then
                ComboBoxHysteresis.SelectedIndex = 1
            Else
                ComboBoxHysteresis.SelectedIndex = 0
            End If

            ' canopen
            regs = mRtu.Read_Holding_Registers(10, 2)
            If regs.Length = 0 Then
                rcvModbusError(Nothing)
                Return False
            End If
            CANAddr.Value = regs(0)
            ' This undoes the +1 applied when sending, so a stored 1 selects index 0. A stored 0
            ' gives -1, which clears the selection.
            ComboBoxCANBaud.SelectedIndex = regs(1) - 1

            ' The progress bar is stepped only after all the reads have finished, so it jumps
            ' straight to full.
            pBar2.Value = 10
            pBar2.Value = 50
            pBar2.Value = 90
            pBar2.Value = 100
            mCom.Serial_Close()
            visualizzaMsg(My.Resources.ReadOk)

            Return True

        Catch ex As Exception
            rcvModbusError(ex)
            Return False

        End Try
    End Function

    ' chiude la porta seriale e segnala l'errore di lettura
    Private Sub rcvModbusError(ByVal ex As Exception)
        If mCom.Serial_isOpen = True Then
            mCom.Serial_Close()
        End If
        visualizzaMsgErrore(My.Resources.ReadErr, ex)
    End Sub

    Private Sub btnSendStrum_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSendStrum.Click
        '
        ' la prima ricerca ha fallito... invio offline 
        If offline = True Then
            ' This runs only when the first search left the wizard offline. If the offline search
            ' also fails, the wizard returns to state 1, resets parity and baud to their first
            ' entries, runs one Timer2 pass at once and then keeps Timer2 running.
            If ricercaOffline() = False Then
                stato = 1
                txtStato.Text = My.Resources.StNonConnesso
                nuovaTab()
                btnIndietro.Enabled = False
                btnAvanti.Enabled = True
                cmbModbusParity.SelectedIndex = 0
                cmbModbusBaud.SelectedIndex = 0
                Timer2_action()
                Timer2.Start()
                Exit Sub
            End If
        End If

        ' The controls are locked during the blocking send so that it cannot be started again.
        btnChangeCfg.Enabled = False
        btnSendStrum.Enabled = False
        ButtonSendConfigurationAndCell.Enabled = False
        pBar3.Value = 0
        pBar3.Visible = True
        ' sh takes its default of True, so sendModbus shows its own result message, and the return
        ' value is not used.
        sendModbus(pBar3)

        btnChangeCfg.Enabled = True
        btnSendStrum.Enabled = True
        pBar3.Value = 0
        pBar3.Visible = False

        ' The page is refreshed whether or not the send succeeded.
        nuovaTab()
    End Sub

    Private Sub btnChangeCfg_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnChangeCfg.Click
        ' stato3 runs before nuovaTab so that its work is done before the page for state 3 is
        ' shown.
        stato = 3
        stato3()
        nuovaTab()
        btnIndietro.Enabled = True
        btnAvanti.Enabled = True
    End Sub

    ' se un modbus riceve un valore signed espresso in x2 lo converte in un intero (es 65534 in -2)
    Private Function getint(ByVal val As Integer) As Integer
        ' The implicit Integer-to-Boolean conversion treats any nonzero result as True, so only
        ' bit 15 is tested. For example, 32768 becomes -32768, and any value below 32768 is
        ' returned unchanged.
        If (val And &H8000) Then
            Return (val - 65536)
        Else
            Return val
        End If
    End Function

    ' lettura periodica dei valori durante il test
    Private Sub Timer4_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer4.Tick
        ' Each tick opens the port, reads the values and closes the port again. Any exception,
        ' including indexing an empty reply, only closes the port, so the next tick simply tries
        ' again.
        Try
            Dim strbaud As String = CStr(cmbModbusBaud.Items(cmbModbusBaud.SelectedIndex))
            strbaud = strbaud.Substring(0, strbaud.IndexOf(" "))
            pBarReading.Value = 0
            ProgressBarWithout.Value = 0
            ProgressBarWith.Value = 0
            Dim par As Parity
            If cmbModbusParity.SelectedIndex = 0 Then
                par = Parity.None
            ElseIf cmbModbusParity.SelectedIndex = 2 Then
                par = Parity.Even
            Else
                par = Parity.Odd
            End If
            mCom.Serial_Open(CStr(cmbModbusCom.Items(cmbModbusCom.SelectedIndex)), CInt(strbaud), par, 8, StopBits.One, 300, Handshake.None)
            mRtu.Modbus_setSerial(mCom)
            mRtu.nRetry = 3
            mRtu.Address = CInt(numModbusAddr.Value)
            mRtu.Timeout = 1000

            ' The parity is passed as its enum number. When the check fails, the timer stops, a
            ' message asks for new Modbus parameters, and the wizard returns to state 1 with both
            ' navigation buttons disabled.
            If Not checkConnected(CStr(cmbModbusCom.Items(cmbModbusCom.SelectedIndex)), CInt(strbaud), CInt(par), CInt(numModbusAddr.Value)) Then
                Timer4.Stop()
                visualizzaMsg(My.Resources.CambioParModbus)
                txtStato.Text = My.Resources.StNonConnesso
                stato = 1
                btnAvanti.Enabled = False
                btnIndietro.Enabled = False
                nuovaTab()
            End If

            pBarReading.Value = 0
            ' checkConnected leaves the port open only when the device answered; the reads use it.
            If mCom.Serial_isOpen = False Then
                Exit Sub
            End If
            pBarReading.Value = 20
            ProgressBarWithout.Value = 20
            ProgressBarWith.Value = 20

            Dim regs() As Integer = {}
            ' Registers 302 to 305 hold the raw ADC value, a signed integer and a float net weight
            ' in two registers, and each value is copied to the matching box on all three
            ' readouts.
            regs = mRtu.Read_Holding_Registers(302, 4)
            TextBoxADCVAL.Text = CStr(regs(0))
            TextBoxADCVALWithout.Text = CStr(regs(0))
            TextBoxADCVALWith.Text = CStr(regs(0))
            TextBoxInteger.Text = CStr(getint(regs(1)))
            TextBoxNETWeight.Text = CStr(getFloat(regs, 2))
            TextBoxNetWithout.Text = CStr(getFloat(regs, 2))
            TextBoxNETWEIGHTwith.Text = CStr(getFloat(regs, 2))
            pBarReading.Value = 60
            ProgressBarWithout.Value = 60
            ProgressBarWith.Value = 60

            ' modo funzionamento
            regs = mRtu.Read_Holding_Registers(310, 1)
            ' Zero sets mode to 0, and any nonzero value sets it to 1.
            If regs(0) = 0 Then
                TextBoxFuncMode.Text = My.Resources.ModeSenzaPesonoto
                mode = 0
            Else
                TextBoxFuncMode.Text = My.Resources.ModePesonoto
                mode = 1
            End If

            ' stato
            regs = mRtu.Read_Holding_Registers(301, 1)
            ' Each LED follows one bit of register 301: bit 0 for stable, bit 1 for negative, bit
            ' 2 for overweight and bit 6 (value 64) for threshold.
            If (regs(0) And 1) <> 0 Then
                PictureBoxStable.BackgroundImage = My.Resources.led_acceso
            Else
                PictureBoxStable.BackgroundImage = My.Resources.led_spento
            End If
            If (regs(0) And 2) <> 0 Then
                PictureBoxNegative.BackgroundImage = My.Resources.led_acceso
            Else
                PictureBoxNegative.BackgroundImage = My.Resources.led_spento
            End If
            If (regs(0) And 4) <> 0 Then
                PictureBoxOverweight.BackgroundImage = My.Resources.led_acceso
            Else
                PictureBoxOverweight.BackgroundImage = My.Resources.led_spento
            End If
            If (regs(0) And 64) <> 0 Then
                PictureBoxThreshold.BackgroundImage = My.Resources.led_acceso
            Else
                PictureBoxThreshold.BackgroundImage = My.Resources.led_spento
            End If
            pBarReading.Value = 100
            ProgressBarWithout.Value = 100
            ProgressBarWith.Value = 100
            mCom.Serial_Close()

        Catch ex As Exception
            If mCom.Serial_isOpen = True Then
                mCom.Serial_Close()
            End If
        End Try
    End Sub

    Private Sub Procedura_guidata_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing is cancelled unless the user confirms.
        If Not visualizzaConfermaMsg(My.Resources.FinePrg) Then
            e.Cancel = True
        End If
    End Sub

    Public Sub EasySetupInit()
        ' The menu is rebuilt to hold only FileToolStripMenuItem1.
        MenuStrip1.Items.Clear()
        MenuStrip1.Items.AddRange(New ToolStripItem() {FileToolStripMenuItem1})
    End Sub

    Public Sub New()
        ' The serial wrapper and the Modbus client are created once here and shared by every
        ' exchange in the form.
        mCom = New Controlli.clsSeriale()
        mRtu = New Controlli.clsModbus()
        tabs = New TabPage() {}
        stato = 0
        sezMain = "CONFIGURATION"
        KeySampleNr = "SAMPLES NR"
        KeyMode = "FUNCTIONING MODE"
        KeySenseInt = "SENSE RATIO DIP"
        KeyNoNcOut = "NC/NA OUT"
        KeyOutMode = "OUT MODE"
        KeyInOutSelect = "IN/OUT SELECT"
        KeySenseRatio = "SENSE RATIO"
        KeyCellFullScale = "CELL FULL SCALE"
        KeyKnownWeight = "KNOWN WEIGHT"
        KeyMaxShortWeight = "NET WEIGHT FOR MAX SHORT"
        KeyMinShortWeight = "NET WEIGHT FOR MIN SHORT"
        KeyThreshold = "THRESHOLD"
        KeyDWeight = "DELTA WEIGHT"
        KeyDTime = "DELTA TIME"
        KeyADCSpeed = "ADC SPEED"
        KeyHysteresis = "HYSTERESIS"
        keyCANAddr = "CANOPEN ADDRESS"
        keyCANBaud = "CANOPEN BAUD"
        KeyMeasureUnit = "MEASURE UNIT"
        VALIs = New Integer() {}
        dimVALIS = 0
        wkdir = ""
        ra_values = New String() {"0,0,1-15", "4,0,1-15", "2,0,1-15", "6,0,1-15"}
        ra_index = 0
        ra_addr = 0
        ra_addr_max = 0
        ra_total = 0
        ra_tent = 0
        ra_newAddr = True
        offline = False
        ' The settings file lives under the user's Documents folder, in
        ' Dratefen\Easy_ZC_SG\Easy_ZC_SG.ini.
        inifile = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        inifile = Path.Combine(inifile, "Dratefen")
        inifile = Path.Combine(inifile, "Easy_ZC_SG")
        inifile = Path.Combine(inifile, "Easy_ZC_SG.ini")

        ' imposta la lingua prima di creare i controlli
        Try
            ' The culture is applied before InitializeComponent so that localized resources load
            ' in that language. An unreadable ini file or an invalid culture name makes
            ' CreateSpecificCulture throw, and the fallback is then "en".
            cult = clsINI.INI_LEGGI(inifile, sezGenerale, keyLang, "en")
            Thread.CurrentThread.CurrentCulture = CultureInfo.CreateSpecificCulture(cult)
            Thread.CurrentThread.CurrentUICulture = CultureInfo.CreateSpecificCulture(cult)
        Catch ex As Exception
            cult = "en"
            Thread.CurrentThread.CurrentCulture = CultureInfo.CreateSpecificCulture(cult)
            Thread.CurrentThread.CurrentUICulture = CultureInfo.CreateSpecificCulture(cult)
        End Try

        InitializeComponent()

        ' Owner painting with optimized double buffering redraws the form in one step, which
        ' reduces flicker.
        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.EnableNotifyMessage Or ControlStyles.OptimizedDoubleBuffer, True)
        Me.UpdateStyles()
    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem1.Click
        ' The saved working directory is used as the dialog's starting folder and is written back
        ' only when the user confirms with OK.
        wkdir = clsINI.INI_LEGGI(inifile, sezGenerale, keyWkDir, "")
        Dim fbd As New FolderBrowserDialog()
        fbd.Description = My.Resources.WorkDir
        fbd.SelectedPath = wkdir
        If fbd.ShowDialog() = DialogResult.OK Then
            wkdir = fbd.SelectedPath
            clsINI.INI_SCRIVI(inifile, sezGenerale, keyWkDir, wkdir)
        End If
    End Sub

    Private Sub btnStopRicAut_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStopRicAut.Click
        ' Stops Timer3 and returns to the not-connected state with both navigation buttons
        ' disabled.
        Timer3.Stop()
        stato = 1
        txtStato.Text = My.Resources.StNonConnesso
        nuovaTab()
        btnIndietro.Enabled = False
        btnAvanti.Enabled = False
    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHelp.Click
        showHelp()
    End Sub

    Private Sub ButtonHome_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonHome.Click
        ' All three timers are stopped before going home, so no tick opens the port after the
        ' wizard has reset to state 1.
        Timer4.Stop()
        Timer3.Stop()
        Timer2.Stop()
        stato = 1
        txtStato.Text = My.Resources.StNonConnesso
        btnAvanti.Enabled = True
        btnIndietro.Enabled = True
        nuovaTab()
    End Sub

    ' converte una versione espressa come stringa (es. V123) in un oggetto Version
    Private Function convertVersionDratefen(ByVal s As String) As Version
        ' Takes the characters at positions 1, 2 and 3 as single digits, so each version part can
        ' only range from 0 to 9. A string shorter than four characters, or one with a non-digit
        ' in those positions, throws, and checkVersione catches this.
        Return New Version(CInt(s.Substring(1, 1)), CInt(s.Substring(2, 1)), CInt(s.Substring(3, 1)), 0)
    End Function

    Private Sub checkVersione()
        Dim ver As Version = Nothing
        Dim url As String = ""
        Dim reader As XmlTextReader = Nothing
        Try
            Dim updateUrl As String = clsINI.INI_LEGGI(inifile, sezGenerale, keyUpdate, "")
            ' The update address comes from the ini file, and setting XmlResolver to Nothing stops
            ' the reader from fetching external resources that the document refers to.
            reader = New XmlTextReader(updateUrl)
            reader.XmlResolver = Nothing
            reader.MoveToContent()
            Dim elemName As String = ""
            ' The root element's name must equal the name stored in the ini file, or no version is
            ' read.
            If reader.NodeType = XmlNodeType.Element And reader.Name = clsINI.INI_LEGGI(inifile, sezGenerale, keyUpdateName, "") Then
                While reader.Read()
                    If reader.NodeType = XmlNodeType.Element Then
                        ' The reader remembers the most recent element name, so each text node is
                        ' assigned to the element that encloses it. When the same element appears
                        ' more than once, the last one wins.
                        elemName = reader.Name
                    ElseIf reader.NodeType = XmlNodeType.Text And reader.HasValue Then
                        If elemName = "version" Then
                            ver = convertVersionDratefen(reader.Value)
                        ElseIf elemName = "url" Then
                            url = reader.Value
                        End If
                    End If
                End While
            End If
            reader.Close()

            ' If no version was found, ver stays Nothing. Version.CompareTo treats Nothing as
            ' smaller, so the program is then reported as up to date.
            If Assembly.GetExecutingAssembly().GetName().Version.CompareTo(ver) < 0 Then
                If visualizzaConfermaMsg(My.Resources.nuovaVersione) Then
                    Dim target As Uri = Nothing
                    ' The browser is launched only for an absolute http or https address, and any
                    ' other url is silently skipped.
                    If Uri.TryCreate(url, UriKind.Absolute, target) AndAlso (target.Scheme = Uri.UriSchemeHttp OrElse target.Scheme = Uri.UriSchemeHttps) Then
                        Process.Start(target.AbsoluteUri)
                    End If
                End If
            Else
                visualizzaMsg(My.Resources.versioneAggiornata)
            End If
        Catch ex As Exception
            ' The reader may still be open if parsing threw, so it is closed before the error is
            ' shown.
            If reader IsNot Nothing Then
                reader.Close()
            End If
            visualizzaMsgErrore(My.Resources.Aggiornamento, ex)
        End Try
    End Sub


End Class
