' Drives a weighing device over Modbus RTU on a serial port. Each calibration routine reads the
' port, baud and parity from the combo boxes, reopens the port, and writes command words to
' holding register 306 to capture tare or full scale, or to store a known weight. Button handlers
' move the wizard by setting stato and calling nuovaTab. The calibration handlers stop Timer4
' around each serial exchange and start it again even when the exchange fails. Timer2 keeps the
' port list current, and the menu handlers lead to language change, update check, help display and
' closing.
Imports System.ComponentModel
Imports System.Resources
Imports Controlli
Imports System.IO.Ports
Imports System.IO

Partial Public Class Procedura_guidata
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appended to sezHelp to pick the settings section that showHelp reads.
    ''' </summary>
    Dim cult As String
    ''' <summary>
    ''' ButtonCellCalibration_Click goes to step 13 when this is 0 and to step 14 otherwise.
    ''' </summary>
    Dim mode As Integer
    ''' <summary>
    ''' Set True by ButtonCellCalibration_Click and False by ButtonSendConfigurationAndCell_Click.
    ''' The end-calibration buttons go to step 10 when it is True and to step 6 when it is False.
    ''' </summary>
    Private flag_test_configurazione As Boolean
    ''' <summary>
    ''' Settings file that showHelp reads the help keyword from.
    ''' </summary>
    Public inifile As String
    ''' <summary>
    ''' Each calibration routine closes this port if it is open, reopens it with the current combo
    ''' box settings, and binds mRtu to it.
    ''' </summary>
    Dim mCom As clsSeriale
    Dim mRtu As clsModbus
    ''' <summary>
    ''' Current wizard step, read by nuovaTab callers. Also used as the help key, so step 8 looks up
    ''' key "8".
    ''' </summary>
    Private stato As Integer
    ''' <summary>
    ''' When True, the two send buttons first require ricercaOffline to succeed before any
    ''' configuration is sent.
    ''' </summary>
    Private offline As Boolean
    ' Settings file section and keys of a saved configuration (set in New).
    Private sezMain, KeySampleNr, KeyMode, KeySenseInt, KeyNoNcOut, KeyOutMode, KeyInOutSelect, KeySenseRatio, KeyCellFullScale, KeyKnownWeight As String
    Private KeyMaxShortWeight, KeyMinShortWeight, KeyThreshold, KeyDWeight, KeyDTime, KeyADCSpeed, KeyHysteresis, keyCANAddr, keyCANBaud, KeyMeasureUnit As String
    Private wkdir As String
    Private tabs() As TabPage
    ' Firmware read from register 1 by checkConnected.
    Private fw As Integer
    ' Automatic search state (btnRicercaAut_Click, Timer3_Tick).
    Private ricautComs() As String
    Private ricautIndCom, ricautAddr, ricautBaud, ricautParity As Integer
    Private ra_values() As String
    Private ra_index, ra_addr, ra_addr_max, ra_total, ra_tent As Integer
    Private ra_newAddr As Boolean
    Private VALIs() As Integer
    Private dimVALIS As Integer

    ''' <summary>
    ''' Shown only while sendModbus runs in the send handlers, and reset to 0 before and after.
    ''' </summary>
    Friend WithEvents pBar1 As System.Windows.Forms.ProgressBar

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub showHelp()
        ' Help file is looked up beside the executable, with its name taken from the resources.
        Dim htmlfile As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(Application.ExecutablePath), My.Resources.HelpFile)
        Dim HelpIndex As String
        Try
            HelpIndex = clsINI.INI_LEGGI(Me.inifile, sezHelp & cult, String.Format("{0}", stato), "")
            Help.ShowHelp(Me, htmlfile, HelpNavigator.KeywordIndex, HelpIndex)
        Catch ex As Exception
            ' If the key lookup or the keyword display throws, the help file opens without a
            ' keyword.
            Help.ShowHelp(Me, htmlfile)
        End Try
    End Sub


    ''' <summary>
    ''' Rebuilds the port list while keeping the previous selection by name, so a port that appears
    ''' or disappears does not move the selection to another port.
    ''' </summary>
    Private Sub Timer2_action()
        Try
            Dim sel As Object = Me.cmbModbusCom.SelectedItem
            Dim ports() As String = mCom.Get_Serial()
            ' Sorting then reversing gives descending culture order. For example COM1, COM3, COM10
            ' sort to COM1, COM10, COM3 and are shown as COM3, COM10, COM1.
            Array.Sort(ports)
            Array.Reverse(ports)
            Me.cmbModbusCom.Items.Clear()
            Dim i As Integer
            For i = 0 To ports.Length - 1
                Me.cmbModbusCom.Items.Add(ports(i))
            Next
            ' Items.Clear resets the selection to -1. A port that is gone leaves no selection.
            If ports.Length > 0 Then
                ' IndexOf returns -1 when the old item is missing or Nothing, which leaves no
                ' selection.
                Me.cmbModbusCom.SelectedIndex = Array.IndexOf(ports, sel)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Timer2_Tick(sender As System.Object, e As System.EventArgs) Handles Timer2.Tick
        Timer2_action()
    End Sub

    ''' <summary>
    ''' Goes to step 8 with only Back enabled.
    ''' </summary>
    Private Sub btnModCfg_Click(sender As System.Object, e As System.EventArgs) Handles btnModCfg.Click
        stato = 8
        Me.btnAvanti.Enabled = False
        Me.btnIndietro.Enabled = True
        nuovaTab()
    End Sub
    ''' <summary>
    ''' Goes to step 7 with only Back enabled.
    ''' </summary>
    Private Sub ButtonTornaMenuCfg_Click(sender As System.Object, e As System.EventArgs)
        stato = 7
        Me.btnAvanti.Enabled = False
        Me.btnIndietro.Enabled = True
        nuovaTab()
    End Sub
    ''' <summary>
    ''' Timer4 is stopped for the exchange and restarted even when GetTareRAM throws.
    ''' </summary>
    Private Sub ButtonGetTareRAM_Click(sender As System.Object, e As System.EventArgs) Handles ButtonGetTareRAM.Click
        Timer4.Stop()
        Try
            GetTareRAM()
        Catch ex As Exception
            sendModbusError(ex, True)
        End Try
        Timer4.Start()
    End Sub
    Private Sub GetTareRAM()
        ' Closing first makes the reopen below use the settings currently chosen in the form.
        If (mCom.Serial_isOpen) Then
            mCom.Serial_Close()
        End If
        Dim baud As String = cmbModbusBaud.Items(cmbModbusBaud.SelectedIndex)
        ' Keeps the text before the first space, so "9600 bps" becomes "9600". An item with no
        ' space makes IndexOf return -1 and Substring throw, which the calling handler reports.
        baud = baud.Substring(0, baud.IndexOf(" "))
        Dim serParity As Parity
        ' Index 0 gives None, index 2 gives Even, and any other index, including 1, gives Odd.
        If Me.cmbModbusParity.SelectedIndex = 0 Then
            serParity = Parity.None
        Else
            If Me.cmbModbusParity.SelectedIndex = 2 Then
                serParity = Parity.Even
            Else
                serParity = Parity.Odd
            End If
        End If
        ' Opens with 8 data bits, one stop bit and no handshake, on the port text at the selected
        ' index. A missing selection (-1) throws here.
        mCom.Serial_Open(cmbModbusCom.Items(cmbModbusCom.SelectedIndex), baud, serParity, 8, StopBits.One, 300, Handshake.None)
        mRtu.Modbus_setSerial(mCom)
        ' Each request is tried up to 3 times with a timeout of 1000.
        mRtu.nRetry = 3
        mRtu.Address = Me.numModbusAddr.Value

        mRtu.Timeout = 1000

        ' Register 306 is written with 0 just before the command word that follows.
        mRtu.Write_Single_Register(306, 0)

        mRtu.Write_Single_Register(306, &HC1BA)
    End Sub
    ''' <summary>
    ''' Same port setup as GetTareRAM. It then sends two command words to register 306, each
    ''' preceded by a 0 write, and ends by writing 0.
    ''' </summary>
    Private Sub GetTareFLASH()
        If (mCom.Serial_isOpen) Then
            mCom.Serial_Close()
        End If
        Dim baud As String = cmbModbusBaud.Items(cmbModbusBaud.SelectedIndex)
        baud = baud.Substring(0, baud.IndexOf(" "))
        Dim serParity As Parity
        If Me.cmbModbusParity.SelectedIndex = 0 Then
            serParity = Parity.None
        Else
            If Me.cmbModbusParity.SelectedIndex = 2 Then
                serParity = Parity.Even
            Else
                serParity = Parity.Odd
            End If
        End If
        mCom.Serial_Open(cmbModbusCom.Items(cmbModbusCom.SelectedIndex), baud, serParity, 8, StopBits.One, 300, Handshake.None)
        mRtu.Modbus_setSerial(mCom)
        mRtu.nRetry = 3
        mRtu.Address = Me.numModbusAddr.Value

        mRtu.Timeout = 1000

        mRtu.Write_Single_Register(306, 0)

        ' First command word of the sequence, in its fixed order.
        mRtu.Write_Single_Register(306, &HC2FA)


        mRtu.Write_Single_Register(306, 0)

        ' Second command word. This same value is also sent by GetFullScaleFLASH and
        ' SetKnownWeight.
        mRtu.Write_Single_Register(306, &HBAB0)

        mRtu.Write_Single_Register(306, 0)

    End Sub
    ''' <summary>
    ''' Same port setup as GetTareRAM, followed by a different command sequence on register 306.
    ''' </summary>
    Private Sub GetFullScaleFLASH()
        If (mCom.Serial_isOpen) Then
            mCom.Serial_Close()
        End If
        Dim baud As String = cmbModbusBaud.Items(cmbModbusBaud.SelectedIndex)
        baud = baud.Substring(0, baud.IndexOf(" "))
        Dim serParity As Parity
        If Me.cmbModbusParity.SelectedIndex = 0 Then
            serParity = Parity.None
        Else
            If Me.cmbModbusParity.SelectedIndex = 2 Then
                serParity = Parity.Even
            Else
                serParity = Parity.Odd
            End If
        End If
        mCom.Serial_Open(cmbModbusCom.Items(cmbModbusCom.SelectedIndex), baud, serParity, 8, StopBits.One, 300, Handshake.None)
        mRtu.Modbus_setSerial(mCom)
        mRtu.nRetry = 3
        mRtu.Address = Me.numModbusAddr.Value

        mRtu.Timeout = 1000

        ' The command word is written with no 0 before it, then register 306 is read back. The
        ' value read is not used.
        mRtu.Write_Single_Register(306, &HC60C)

        mRtu.Read_Holding_Registers(306, 1)

        mRtu.Write_Single_Register(306, 0)

        ' From here the steps repeat the two-command tail that SetKnownWeight also ends with.
        mRtu.Write_Single_Register(306, &HBAB0)


        mRtu.Write_Single_Register(306, 0)

        mRtu.Write_Single_Register(306, &HABAC)

        mRtu.Write_Single_Register(306, 0)
    End Sub
    ''' <summary>
    ''' Writes the known weight to the device, then sends the same two command words as
    ''' GetFullScaleFLASH's tail.
    ''' </summary>
    Private Sub SetKnownWeight()
        Dim serVal As Integer()

        If (mCom.Serial_isOpen) Then
            mCom.Serial_Close()
        End If
        Dim baud As String = cmbModbusBaud.Items(cmbModbusBaud.SelectedIndex)
        baud = baud.Substring(0, baud.IndexOf(" "))
        Dim serParity As Parity
        If Me.cmbModbusParity.SelectedIndex = 0 Then
            serParity = Parity.None
        Else
            If Me.cmbModbusParity.SelectedIndex = 2 Then
                serParity = Parity.Even
            Else
                serParity = Parity.Odd
            End If
        End If
        mCom.Serial_Open(cmbModbusCom.Items(cmbModbusCom.SelectedIndex), baud, serParity, 8, StopBits.One, 300, Handshake.None)
        mRtu.Modbus_setSerial(mCom)
        mRtu.nRetry = 3
        mRtu.Address = Me.numModbusAddr.Value

        mRtu.Timeout = 1000


        ' The buffer has three elements, but only the first two registers are sent by the write
        ' below.
        serVal = New Integer() {0, 0, 0}
        ' setFloat fills the buffer from index 0 with the value from NumericUpDownKnownWeight.
        setFloat(serVal, 0, NumericUpDownKnownWeight.Value)
        ' The weight is written as two registers starting at 319, before the command words.
        mRtu.Write_Multiple_Register(319, 2, serVal)

        mRtu.Write_Single_Register(306, 0)

        mRtu.Write_Single_Register(306, &HBAB0)


        mRtu.Write_Single_Register(306, 0)

        mRtu.Write_Single_Register(306, &HABAC)

        mRtu.Write_Single_Register(306, 0)
    End Sub
    ''' <summary>
    ''' Both tare buttons, this one and ButtonGetTareKnown, run the same GetTareFLASH sequence.
    ''' </summary>
    Private Sub ButtonGetTareFLASHUNKNOWN_Click(sender As System.Object, e As System.EventArgs) Handles ButtonGetTareFLASHUNKNOWN.Click
        Timer4.Stop()
        Try
            GetTareFLASH()
        Catch ex As Exception
            sendModbusError(ex, True)
        End Try
        Timer4.Start()
    End Sub
    Private Sub ButtonGetTareKnown_Click(sender As System.Object, e As System.EventArgs) Handles ButtonGetTareKnown.Click
        Timer4.Stop()
        Try
            GetTareFLASH()
        Catch ex As Exception
            sendModbusError(ex, True)
        End Try
        Timer4.Start()
    End Sub
    ''' <summary>
    ''' Runs the full-scale sequence, with Timer4 paused around it.
    ''' </summary>
    Private Sub ButtonGetKnown_Click(sender As System.Object, e As System.EventArgs) Handles ButtonGetKnown.Click
        Timer4.Stop()
        Try
            GetFullScaleFLASH()
        Catch ex As Exception
            sendModbusError(ex, True)
        End Try
        Timer4.Start()
    End Sub
    Private Sub ButtonSetKnown_Click(sender As System.Object, e As System.EventArgs) Handles ButtonSetKnown.Click
        ' Timer4 is stopped for the duration of the serial exchange. A failed exchange is reported
        ' and Timer4 starts again.
        Timer4.Stop()
        Try
            SetKnownWeight()
            ' GetPesoNoto runs only if SetKnownWeight finished without throwing.
            GetPesoNoto()
        Catch ex As Exception
            sendModbusError(ex, True)
        End Try
        Timer4.Start()
    End Sub
    ''' <summary>
    ''' Changing the mode or the measure unit re-runs the step 3 setup.
    ''' </summary>
    Private Sub ComboBoxMode_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBoxMode.SelectedIndexChanged
        stato3()
    End Sub
    Private Sub ComboBoxMeasureUnit_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBoxMeasureUnit.SelectedIndexChanged
        stato3()
    End Sub
    ''' <summary>
    ''' Changing either output combo box re-runs the step 5 setup.
    ''' </summary>
    Private Sub ComboBoxInOutSelect_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBoxInOutSelect.SelectedIndexChanged
        stato5()
    End Sub
    Private Sub ComboBoxOutMode_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBoxOutMode.SelectedIndexChanged
        stato5()
    End Sub
    ''' <summary>
    ''' Both branches disable Next and Back. Only the step 14 branch calls stato14 before the tab
    ''' changes.
    ''' </summary>
    Private Sub ButtonCellCalibration_Click(sender As System.Object, e As System.EventArgs) Handles ButtonCellCalibration.Click
        flag_test_configurazione = True
        If mode = 0 Then 'weight indication mode
            stato = 13
            flag_test_configurazione = True
            Me.btnAvanti.Enabled = False
            Me.btnIndietro.Enabled = False
        Else 'cell calibration mode
            stato = 14
            stato14()
            Me.btnAvanti.Enabled = False
            Me.btnIndietro.Enabled = False
        End If
        nuovaTab()
    End Sub
    ''' <summary>
    ''' Same step choice as ButtonEndCalWith_Click. Step 6 also stops Timer4 polling.
    ''' </summary>
    Private Sub ButtonEndCalWithout_Click(sender As System.Object, e As System.EventArgs) Handles ButtonEndCalWithout.Click
        If flag_test_configurazione Then
            stato = 10
            Me.btnAvanti.Enabled = False
            Me.btnIndietro.Enabled = True
        Else
            stato = 6
            Timer4.Stop()
            Me.btnAvanti.Enabled = False
            Me.btnIndietro.Enabled = True
        End If
        nuovaTab()
    End Sub
    ''' <summary>
    ''' Step 10 follows a calibration entered through ButtonCellCalibration_Click. Step 6 follows
    ''' one entered by sending the configuration.
    ''' </summary>
    Private Sub ButtonEndCalWith_Click(sender As System.Object, e As System.EventArgs) Handles ButtonEndCalWith.Click
        If flag_test_configurazione Then
            stato = 10
            Me.btnAvanti.Enabled = False
            Me.btnIndietro.Enabled = True
        Else
            stato = 6
            Timer4.Stop()
            Me.btnAvanti.Enabled = False
            Me.btnIndietro.Enabled = True
        End If
        nuovaTab()
    End Sub
    Private Sub ButtonSendConfigurationAndCell_Click(sender As System.Object, e As System.EventArgs) Handles ButtonSendConfigurationAndCell.Click
        flag_test_configurazione = False
        ' If the offline search fails, the wizard returns to step 6. Parity and baud default to
        ' index 0 when nothing is selected, the port list is refilled at once, and Timer2 starts.
        ' Nothing is sent in that case.
        If offline Then
            If Not ricercaOffline() Then
                stato = 6
                nuovaTab()
                btnIndietro.Enabled = True
                btnAvanti.Enabled = True
                If cmbModbusParity.SelectedIndex = -1 Then
                    cmbModbusParity.SelectedIndex = 0
                End If
                If cmbModbusBaud.SelectedIndex = -1 Then
                    cmbModbusBaud.SelectedIndex = 0
                End If
                Timer2_action()
                Timer2.Start()
                Return
            End If
        End If
        pBar1.Value = 0
        pBar1.Visible = True
        ' Sends the configuration while the progress bar is shown.
        sendModbus(pBar1, True)
        pBar1.Value = 0
        pBar1.Visible = False
        ' The next step is taken from ComboBoxMode's current index, not from the mode field.
        If ComboBoxMode.SelectedIndex = 0 Then 'weight indication mode
            stato = 13
        Else 'cell calibration mode
            stato = 14
            stato14()
        End If
        ' Timer4 starts after the send and before the tab change, whichever step was chosen.
        Timer4.Start()
        nuovaTab()
    End Sub
    ''' <summary>
    ''' Same offline check and send as ButtonSendConfigurationAndCell_Click, but the wizard stays on
    ''' the current step and Timer4 is not started.
    ''' </summary>
    Private Sub Btn_InviaCfg_Click(sender As System.Object, e As System.EventArgs) Handles Btn_InviaCfg.Click
        If offline Then
            If Not ricercaOffline() Then
                stato = 6
                nuovaTab()
                btnIndietro.Enabled = True
                btnAvanti.Enabled = True
                If cmbModbusParity.SelectedIndex = -1 Then
                    cmbModbusParity.SelectedIndex = 0
                End If
                If cmbModbusBaud.SelectedIndex = -1 Then
                    cmbModbusBaud.SelectedIndex = 0
                End If
                Timer2_action()
                Timer2.Start()
                Return
            End If
        End If
        pBar1.Value = 0
        pBar1.Visible = True
        sendModbus(pBar1, True)
        pBar1.Value = 0
        pBar1.Visible = False
    End Sub
    ''' <summary>
    ''' Calls cambiaLingua with True.
    ''' </summary>
    Private Sub LinguaToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles LinguaToolStripMenuItem1.Click
        cambiaLingua(True)
    End Sub

    ''' <summary>
    ''' Runs checkVersione from the menu.
    ''' </summary>
    Private Sub ControllaAggiornamentoToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles ControllaAggiornamentoToolStripMenuItem1.Click
        checkVersione()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shows help for the current step through showHelp.
    ''' </summary>
    Private Sub HelpToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles HelpToolStripMenuItem1.Click
        showHelp()
    End Sub
End Class
