' Drives a wizard form that walks the user through finding a device on a serial Modbus RTU line
' and preparing its configuration. The integer stato picks which page of the tabs array is shown:
' the Next and Back handlers, and the search, offline, new-configuration and load handlers, change
' stato, set the two navigation buttons, then call nuovaTab to swap the visible page. Device
' search probes each port, serial setting and address through checkConnected, one probe per Timer3
' tick, and leaves the port open once a device answers. Configurations are saved to and loaded
' from INI-style .zcsg files through clsINI, with each combo box stored as "text,index".
Imports System.Threading
Imports System.IO


Partial Public Class Procedura_guidata
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Section and key names used with clsINI for the program settings file (inifile); the working
    ''' directory key is read at load and the language key is written by cambiaLingua.
    ''' </summary>
    Public Shared sezGenerale As String = "GENERAL"
    Public Shared sezHelp As String = "HELP-"
    Public Shared keyWkDir As String = "WORKING DIR"
    Public Shared keyLang As String = "LANGUAGE"
    Public Shared keyStart As String = "FIRSTSTART"
    Public Shared keyUpdate As String = "UPDATE"
    Public Shared keyUpdateName As String = "UPDATE-NAME"
    ''' <summary>
    ''' Resolved once, when the class is first used, to a file named default.zcsg in the folder that
    ''' holds the running executable.
    ''' </summary>
    Public Shared default_ini As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "default.zcsg")

    ''' <summary>
    ''' Returns True only when the message dialog closes with OK; any other result, including
    ''' closing it another way, gives False.
    ''' </summary>
    Public Function visualizzaConfermaMsg(ByVal s As String) As Boolean
        ' Passes this form's location and its size, cast to Point, to the message dialog.
        Dim msg As New frmVisualizzaMessaggio(2, s, Me.Location, CType(Me.Size, Point))
        If msg.ShowDialog() = DialogResult.OK Then
            Return True
        End If
        Return False
    End Function

    Public Sub visualizzaMsg(ByVal s As String)
        Dim msg As New frmVisualizzaMessaggio(1, s, Me.Location, CType(Me.Size, Point))
        msg.ShowDialog()
    End Sub

    ''' <summary>
    ''' Shows the user message first, then, if an exception is given, a second dialog with the
    ''' exception's full ToString text, stack trace included.
    ''' </summary>
    Public Sub visualizzaMsgErrore(ByVal s As String, ByVal ex As Exception)
        Dim msg As New frmVisualizzaMessaggio(1, s, Me.Location, CType(Me.Size, Point))
        msg.ShowDialog()
        If ex IsNot Nothing Then
            Dim msgEx As New frmVisualizzaMessaggio(1, ex.ToString(), Me.Location, CType(Me.Size, Point))
            msgEx.ShowDialog()
        End If
    End Sub


    Private Sub Procedura_guidata_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim j As Integer
        Dim myv As Version

        ' Takes every designer tab page out of the control and keeps it in tabs, so that at most
        ' one page is ever shown and tabs(stato) is the page for each wizard state.
        ReDim tabs(TabControl1.TabCount - 1)
        For j = 0 To TabControl1.TabCount - 1
            ' Index 0 is read and removed on each pass, so the pages land in tabs in their
            ' original order.
            tabs(j) = TabControl1.TabPages(0)
            TabControl1.TabPages.RemoveAt(0)
        Next

        stato = 0
        TabControl1.TabPages.Add(tabs(stato))
        ' Page captions are blanked, so only the wizard buttons move between pages.
        TabControl1.TabPages(0).Text = ""
        btnIndietro.Enabled = False
        btnAvanti.Enabled = True
        ButtonHome.Enabled = True

        cmbModbusParity.SelectedIndex = 0
        cmbModbusBaud.SelectedIndex = 0
        txtStato.Text = My.Resources.StNonConnesso

        myv = Reflection.Assembly.GetExecutingAssembly.GetName.Version
        ' Minor and build are joined with no separator, so version 1.2.3 shows as "VER 1.23".
        Label_versione.Text = String.Format("VER {0}.{1}{2}", myv.Major, myv.Minor, myv.Build)

        wkdir = clsINI.INI_LEGGI(inifile, sezGenerale, keyWkDir, "")
    End Sub

    ''' <summary>
    ''' Opens the language selector on the current culture and writes the choice to the settings
    ''' file only when the user confirms with OK.
    ''' </summary>
    Private Sub cambiaLingua(ByVal showRestartNotice As Boolean)
        Dim sel As New frmSelezioneLinguaggio(cult)

        If sel.ShowDialog() = DialogResult.OK Then
            clsINI.INI_SCRIVI(inifile, sezGenerale, keyLang, sel.cult)
            ' The language is saved either way; showRestartNotice only decides the notice.
            If showRestartNotice Then
                visualizzaMsg(My.Resources.avvertimentoRestart)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Packs a string into 16-bit register values from reply(pos) on, two characters per register
    ''' with the second character in the high byte; "AB" gives 66*256+65 = 16961.
    ''' </summary>
    Private Sub buildWord(ByRef reply() As Integer, ByVal pos As Integer, ByVal s As String)
        Dim i As Integer

        ' An odd length is padded with a null character so the last character still fills a whole
        ' register; "ABC" takes two registers.
        If s.Length Mod 2 <> 0 Then
            s = s & vbNullChar
        End If

        For i = 0 To (s.Length / 2 - 1)
            reply(pos + i) = Asc(s(2 * i + 1)) * 256 + Asc(s(2 * i))
        Next
    End Sub


    ''' <summary>
    ''' Shifts by dividing by a power of two, with integer division dropping the low bits;
    ''' &amp;H12345678 shifted by 16 gives &amp;H1234.
    ''' </summary>
    Private Function Right_Shift(ByVal valore As UInt32, ByVal nr_bit As Integer) As UInt32
        Return valore \ (2 ^ nr_bit)
    End Function
    ''' <summary>
    ''' Shifts by multiplying, so the product must fit in UInt32, otherwise CUInt raises an
    ''' OverflowException instead of dropping the high bits.
    ''' </summary>
    Private Function Left_Shift(ByVal valore As UInt32, ByVal nr_bit As Integer) As UInt32
        Return CUInt(valore * (2 ^ nr_bit))
    End Function

    ''' <summary>
    ''' Releases the serial port if a search or read left it open.
    ''' </summary>
    Private Sub Procedura_guidata_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If mCom.Serial_isOpen Then
            mCom.Serial_Close()
        End If
    End Sub

    ''' <summary>
    ''' Forward path is 0 -&gt; 1 -&gt; (3) -&gt; 4 -&gt; 5 -&gt; 12 -&gt; 15 -&gt; 6; any other
    ''' state keeps its value and nuovaTab shows the same page again.
    ''' </summary>
    Private Sub btnAvanti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAvanti.Click
        If stato = 0 Then
            stato = 1
            btnIndietro.Enabled = True
            btnAvanti.Enabled = False
            txtStato.Text = My.Resources.StNonConnesso
        ElseIf stato = 3 Then
            stato = 4
            btnIndietro.Enabled = True
            btnAvanti.Enabled = True
        ElseIf stato = 4 Then
            stato = 5
            ' stato5 and stato12 refresh the page controls from the current combo choices before
            ' the page is shown.
            stato5()
            btnAvanti.Enabled = True
            btnIndietro.Enabled = True
        ElseIf stato = 5 Then
            stato = 12
            stato12()
            btnAvanti.Enabled = True
            btnIndietro.Enabled = True
        ElseIf stato = 12 Then
            stato = 15
            btnAvanti.Enabled = True
            btnIndietro.Enabled = True
        ElseIf stato = 15 Then
            stato = 6
            btnAvanti.Enabled = True
            btnIndietro.Enabled = True
        End If

        nuovaTab()

    End Sub
    ''' <summary>
    ''' Mode index 0 enables the cell full-scale group, any other mode the known-weight group, and
    ''' the selected measure unit text is copied next to both inputs.
    ''' </summary>
    Private Sub stato3()
        If ComboBoxMode.SelectedIndex = 0 Then
            GroupBoxKnownWeight.Enabled = False
            DratefenGroupBoxCellFullScale.Enabled = True
        Else
            GroupBoxKnownWeight.Enabled = True
            DratefenGroupBoxCellFullScale.Enabled = False
        End If

        TextBoxUnitCellFullScale.Text = ComboBoxMeasureUnit.SelectedItem
        TextBoxKnonWeight.Text = ComboBoxMeasureUnit.SelectedItem
    End Sub
    Private Sub stato5()
        ' The digital output groups are enabled only for in/out selection index 1, and the
        ' threshold group further needs output mode index 1.
        If ComboBoxInOutSelect.SelectedIndex = 1 Then
            GroupBoxDigOutConf.Enabled = True
            GroupBoxNCNO.Enabled = True
        Else
            GroupBoxDigOutConf.Enabled = False
            GroupBoxNCNO.Enabled = False
        End If

        TextBoxThreshold.Text = ComboBoxMeasureUnit.SelectedItem

        If ComboBoxOutMode.SelectedIndex = 1 And ComboBoxInOutSelect.SelectedIndex = 1 Then
            GroupBoxThreshold.Enabled = True
        Else
            GroupBoxThreshold.Enabled = False
        End If
    End Sub
    Private Sub stato12()
        TextBox30000.Text = ComboBoxMeasureUnit.SelectedItem
        TextBox0.Text = ComboBoxMeasureUnit.SelectedItem
        TextBoxDPeso.Text = ComboBoxMeasureUnit.SelectedItem
    End Sub
    ''' <summary>
    ''' Timer4 is stopped while the blocking Modbus read runs so its ticks don't pile up, and it is
    ''' restarted even after an error because rcvModbusError handles the exception.
    ''' </summary>
    Private Sub stato14()
        Timer4.Stop()
        Try
            GetPesoNoto()
        Catch ex As Exception
            rcvModbusError(ex)
        End Try
        Timer4.Start()

    End Sub
    Private Sub GetPesoNoto()

        ' The port is reopened with the settings now shown on the form, which may differ from the
        ' ones left by the search.
        If (mCom.Serial_isOpen()) Then
            mCom.Serial_Close()
        End If

        Dim baud As String = cmbModbusBaud.Items(cmbModbusBaud.SelectedIndex)
        ' The baud rate is the combo item text up to its first space, so every item must contain a
        ' space; an item like "9600 baud" gives 9600.
        baud = baud.Substring(0, baud.IndexOf(" "))

        Dim parity As IO.Ports.Parity
        ' Parity index 0 maps to None, 2 to Even, and any other index to Odd, the same mapping
        ' checkConnected uses.
        If cmbModbusParity.SelectedIndex = 0 Then
            parity = IO.Ports.Parity.None
        ElseIf cmbModbusParity.SelectedIndex = 2 Then
            parity = IO.Ports.Parity.Even
        Else
            parity = IO.Ports.Parity.Odd
        End If
        mCom.Serial_Open(cmbModbusCom.Items(cmbModbusCom.SelectedIndex), CInt(baud), parity, 8, IO.Ports.StopBits.One, 300, IO.Ports.Handshake.None)
        mRtu.Modbus_setSerial(mCom)
        ' Allows more retries and a longer timeout than the search probe, since the device address
        ' is already known here.
        mRtu.nRetry = 3
        mRtu.Address = numModbusAddr.Value
        mRtu.Timeout = 1000
        Dim reply() As Int32 = {}
        ' Reads the two registers at 319 and converts them with getFloat into the known-weight
        ' value.
        reply = mRtu.Read_Holding_Registers(319, 2)
        NumericUpDownKnownWeight.Value = getFloat(reply, 0)
    End Sub
    Private Sub showStatoConnesso()
        txtStato.Text = My.Resources.StConnesso
        ' Adds fw, the firmware value set by the last successful checkConnected.
        txtStato.Text = txtStato.Text & String.Format("{0}", fw)
    End Sub
    Private Sub showStatoDisconnesso()
        txtStato.Text = My.Resources.StNonConnesso
    End Sub

    ''' <summary>
    ''' Assumes exactly one page is shown: it removes that page and shows tabs(stato) in its place.
    ''' </summary>
    Private Sub nuovaTab()
        TabControl1.TabPages.RemoveAt(0)
        TabControl1.TabPages.Add(tabs(stato))
        TabControl1.TabPages(0).Text = ""
    End Sub

    ''' <summary>
    ''' Fills the port list in descending name order, selects the first port and probes each one at
    ''' 2400 baud, no parity, address 1; both paths reset the status text and return False.
    ''' </summary>
    Private Function ricercaOffline() As Boolean
        Dim s() As String = mCom.Get_Serial
        Array.Sort(s)
        Array.Reverse(s)


        If s.Length > 0 Then
            Dim j As Integer

            cmbModbusCom.Items.Clear()
            cmbModbusCom.Items.AddRange(s)
            cmbModbusCom.SelectedIndex = 0

            For j = 0 To s.Length - 1
                If checkConnected(s(j), 2400, 0, 1) Then
                    txtStato.Text = My.Resources.StNonConnesso
                    Return False
                End If
            Next
        End If
        txtStato.Text = My.Resources.StNonConnesso
        Return False
    End Function


    Private Sub btnRicercaAut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRicercaAut.Click
        Dim i As Integer
        Dim nvalues As Integer = 0

        ' State 2 is the search page; both navigation buttons stay disabled until Timer3_Tick ends
        ' the search.
        stato = 2
        nuovaTab()
        setOffline(False)
        btnIndietro.Enabled = False
        btnAvanti.Enabled = False

        pBarRicercaAut.Value = 0
        ricautAddr = 1
        ricautBaud = 0
        ricautParity = 0


        ' Ports are sorted and then reversed, so the search tries them in descending name order.
        ricautComs = mCom.Get_Serial


        Array.Sort(ricautComs)
        Array.Reverse(ricautComs)
        If ricautComs.Length > 0 Then
            Dim r, t, st As String

            ricautIndCom = 0

            'per ogni stringa della lista di valori
            ra_index = 0
            ra_newAddr = False
            ' Each ra_values entry reads "baudIndex,parityIndex,first-last"; the address count
            ' adds last-first+1, so "0,0,1-3" adds 3.
            For i = 0 To ra_values.Length - 1
                'ricavo gli indirizzi
                r = ra_values(i)

                t = r.Substring(r.IndexOf(",") + 1)
                t = t.Substring(t.IndexOf(",") + 1)
                st = t.Substring(0, t.IndexOf("-"))
                t = t.Substring(t.IndexOf("-") + 1)
                nvalues = nvalues + CInt(t) - CInt(st) + 1
            Next

            ' ra_total is the number of probes in the whole search and drives the progress bar;
            ' ra_tent counts from 1.
            ra_total = ricautComs.Length * nvalues
            ra_tent = 1
            ' Each probe then runs in its own Timer3 tick, so the form stays responsive between
            ' probes.
            Timer3.Start()


        Else
            ' With no serial ports the search ends at once and the wizard goes back to state 1.
            stato = 1
            txtStato.Text = My.Resources.StNonConnesso
            nuovaTab()
            btnIndietro.Enabled = True
            btnAvanti.Enabled = False
        End If
    End Sub


    Private Function checkConnected(ByVal com As String, ByVal baud As Integer, ByVal p As Integer, ByVal addr As Integer) As Boolean


        Try
            ' Closes any port left open by an earlier probe or read, so the same port can be
            ' reopened with new settings.
            If (mCom.Serial_isOpen()) Then
                mCom.Serial_Close()
            End If

            Dim parity As IO.Ports.Parity
            If p = 0 Then
                parity = IO.Ports.Parity.None
            ElseIf p = 2 Then
                parity = IO.Ports.Parity.Even
            Else
                parity = IO.Ports.Parity.Odd
            End If
            mCom.Serial_Open(com, baud, parity, 8, IO.Ports.StopBits.One, 100, IO.Ports.Handshake.None)
            mRtu.Modbus_setSerial(mCom)
            ' One retry and a 300 ms timeout keep each probe short, because the search may try
            ' many address and setting combinations.
            mRtu.nRetry = 1
            mRtu.Timeout = 300
            mRtu.Address = addr
            Dim reply() As Integer = {}

            fw = 0

            ' A device counts as found only if reading the two registers from address 0 returns
            ' two values whose first one, divided by 256, equals &H1F.
            reply = mRtu.Read_Holding_Registers(&H0, 2)
            ' Because / is floating-point division, the test holds only when the first register is
            ' exactly &H1F00 (7936).
            If (reply.Length = 2) AndAlso (reply(0) / 256 = &H1F) Then
                ' The second register is kept in fw for showStatoConnesso; on success the port
                ' stays open for later reads.
                fw = reply(1)
                Return True
            Else
                mCom.Serial_Close()
            End If
            Return False
        Catch ex As Exception

            If (mCom.Serial_isOpen()) Then
                mCom.Serial_Close()
            End If

            Return False
        End Try

    End Function

    ''' <summary>
    ''' Back path mirrors Next: 1 -&gt; 0, 3 -&gt; 1, 4 -&gt; 3, 5 -&gt; 4, 12 -&gt; 5, 15 -&gt; 12,
    ''' 6 -&gt; 15, and the search, offline and load pages 7, 8, 9 and 10 step back as shown; state
    ''' 0 stays put.
    ''' </summary>
    Private Sub btnIndietro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIndietro.Click


        If stato = 0 Then
            stato = 0
            btnIndietro.Enabled = False
            btnAvanti.Enabled = True
        ElseIf stato = 1 Then
            stato = 0
            btnIndietro.Enabled = False
            btnAvanti.Enabled = True
            txtStato.Text = My.Resources.StNonConnesso
        ElseIf stato = 3 Then
            stato = 1
            btnIndietro.Enabled = True
            btnAvanti.Enabled = False
            txtStato.Text = My.Resources.StNonConnesso
        ElseIf stato = 4 Then
            stato = 3
            stato3()
            btnIndietro.Enabled = True
            btnAvanti.Enabled = True
        ElseIf stato = 5 Then
            stato = 4
            btnIndietro.Enabled = True
            btnAvanti.Enabled = True
        ElseIf stato = 7 Then
            stato = 1
            btnIndietro.Enabled = True
            btnAvanti.Enabled = True
            txtStato.Text = My.Resources.StNonConnesso
        ElseIf stato = 8 Then
            stato = 1
            btnIndietro.Enabled = True
            btnAvanti.Enabled = False
            txtStato.Text = My.Resources.StNonConnesso
        ElseIf stato = 9 Then
            stato = 8
            btnIndietro.Enabled = True
            btnAvanti.Enabled = False
        ElseIf stato = 10 Then
            stato = 7
            btnIndietro.Enabled = True
            btnAvanti.Enabled = False
            ' Leaving page 10 stops all three timers so no polling or search tick runs after going
            ' back.
            Timer2.Stop()
            Timer3.Stop()
            Timer4.Stop()
        ElseIf stato = 12 Then
            stato = 5
            stato5()
            btnIndietro.Enabled = True
            btnAvanti.Enabled = True
        ElseIf stato = 6 Then
            stato = 15
            btnAvanti.Enabled = True
            btnIndietro.Enabled = True
        ElseIf stato = 15 Then
            stato = 12
            stato12()
            btnIndietro.Enabled = True
            btnAvanti.Enabled = True
        End If

        nuovaTab()
    End Sub

    Private Sub btnOffline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOffline.Click
        stato = 7
        nuovaTab()
        btnIndietro.Enabled = True
        btnAvanti.Enabled = False

        setOffline(True)
    End Sub

    ''' <summary>
    ''' Offline mode disables the buttons that need the device and keeps btnSendStrum enabled;
    ''' online mode enables them all.
    ''' </summary>
    Private Sub setOffline(ByVal b As Boolean)
        offline = b
        If (b) Then
            btnTestCfg.Enabled = False
            btnLoadStrum.Enabled = False
            btnSendStrum.Enabled = True
            ButtonSendConfigurationAndCell.Enabled = False
            Btn_InviaCfg.Enabled = False
        Else
            Btn_InviaCfg.Enabled = True
            ButtonSendConfigurationAndCell.Enabled = True
            btnTestCfg.Enabled = True
            btnLoadStrum.Enabled = True
            btnSendStrum.Enabled = True
        End If
    End Sub

    Private Sub Timer3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        Dim vals As String
        Dim bindex As Integer
        Dim baud As String

        Dim indstr_p As String

        Dim ra_addr_str As String

        ' The timer is stopped during the probe and started again only if the search goes on, so
        ' ticks never overlap.
        Timer3.Stop()
        ' Gives the share of probes done; with ra_total 6 the first tick shows about 17 and the
        ' sixth 100.
        pBarRicercaAut.Value = ra_tent * 100 / ra_total
        ra_tent = ra_tent + 1

        ' Splits the current entry: the first field indexes the baud combo, the second is the
        ' parity index, and the last is the address range.
        vals = ra_values(ra_index)

        indstr_p = vals.Substring(0, vals.IndexOf(","))
        bindex = Integer.Parse(indstr_p)
        vals = vals.Substring(vals.IndexOf(",") + 1)


        baud = cmbModbusBaud.Items(bindex)
        baud = baud.Substring(0, baud.IndexOf(" "))

        indstr_p = vals.Substring(0, vals.IndexOf(","))
        vals = vals.Substring(vals.IndexOf(",") + 1)

        ra_addr_str = vals.Substring(0, vals.IndexOf("-"))
        vals = vals.Substring(vals.IndexOf("-") + 1)

        'se per la prima volta
        If (ra_newAddr = False) Then
            ra_addr = CInt(ra_addr_str)
            ra_addr_max = CInt(vals)
            ra_newAddr = True
        End If

        ' Addresses advance innermost, then ra_values entries, then ports.
        If (checkConnected(ricautComs(ricautIndCom), CInt(baud), CInt(indstr_p), ra_addr)) Then
            ' On success the found port, baud, parity and address are copied into the controls, so
            ' later reads such as GetPesoNoto use them.
            cmbModbusCom.Items.Clear()
            cmbModbusCom.Items.AddRange(ricautComs)
            cmbModbusCom.SelectedIndex = ricautIndCom

            cmbModbusBaud.SelectedIndex = bindex
            cmbModbusParity.SelectedIndex = CInt(indstr_p)
            numModbusAddr.Value = ra_addr

            stato = 7
            btnIndietro.Enabled = True
            btnAvanti.Enabled = True
            nuovaTab()
            visualizzaMsg(My.Resources.ConnessoaZCSG + " : " + cmbModbusCom.SelectedItem + " Addr : " + String.Format("{0}", numModbusAddr.Value) + " Baud : " + baud + " Parity : " + cmbModbusParity.SelectedItem)
            showStatoConnesso()

        Else

            ra_addr = ra_addr + 1
            ' After the last address, the next entry is tried; after the last entry, the next port
            ' starts again from entry 0; after the last port the search reports failure and
            ' returns to state 1 without restarting the timer.
            If ra_addr > ra_addr_max Then
                ra_index = ra_index + 1
                If ra_index = ra_values.Length Then
                    ricautIndCom = ricautIndCom + 1
                    If ricautIndCom = ricautComs.Length Then
                        visualizzaMsg(My.Resources.NonTrovatoZCSG)
                        txtStato.Text = My.Resources.StNonConnesso
                        stato = 1
                        nuovaTab()
                        btnIndietro.Enabled = True
                        btnAvanti.Enabled = False
                        Return
                    Else
                        ra_index = 0
                    End If
                End If
                ra_newAddr = False
            End If

            Timer3.Start()

        End If
    End Sub

    ''' <summary>
    ''' Goes to state 3, sets up its controls, and fills the values through loadCfgDefFromFile
    ''' before the page is shown.
    ''' </summary>
    Private Sub btnNuovaCfg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNuovaCfg.Click
        stato = 3
        stato3()
        btnIndietro.Enabled = True
        btnAvanti.Enabled = True

        loadCfgDefFromFile()

        nuovaTab()

    End Sub

    Private Sub btnSaveCfgFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveCfgFile.Click
        Try
            Dim saveFileDialog1 As New SaveFileDialog()


            saveFileDialog1.Title = My.Resources.SelSaveFile
            saveFileDialog1.InitialDirectory = wkdir

            saveFileDialog1.Filter = "(*.zcsg) | *.zcsg"

            If saveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Dim savefilename As String
                savefilename = saveFileDialog1.FileName
                ' The file is deleted and recreated empty so the INI writes start from a blank
                ' file and no keys from an older file remain.
                If File.Exists(savefilename) Then
                    File.Delete(savefilename)
                End If
                File.Create(savefilename).Close()

                ' Index 6 is used when no unit is chosen, because encodeCmb can't read the item at
                ' index -1.
                If ComboBoxMeasureUnit.SelectedIndex = -1 Then
                    ComboBoxMeasureUnit.SelectedIndex = 6
                End If


                clsINI.INI_SCRIVI(savefilename, sezMain, KeySampleNr, SampleNr.Value)


                clsINI.INI_SCRIVI(savefilename, sezMain, KeyMode, encodeCmb(ComboBoxMode))
                ' KeySenseInt is always written as 7, whatever the form shows.
                clsINI.INI_SCRIVI(savefilename, sezMain, KeySenseInt, 7)

                clsINI.INI_SCRIVI(savefilename, sezMain, KeyNoNcOut, encodeCmb(ComboBoxNoNcOut))
                clsINI.INI_SCRIVI(savefilename, sezMain, KeyOutMode, encodeCmb(ComboBoxOutMode))
                clsINI.INI_SCRIVI(savefilename, sezMain, KeyInOutSelect, encodeCmb(ComboBoxInOutSelect))
                clsINI.INI_SCRIVI(savefilename, sezMain, KeySenseRatio, SenseRatio.Value)
                clsINI.INI_SCRIVI(savefilename, sezMain, KeyCellFullScale, CellFullScale.Value)
                clsINI.INI_SCRIVI(savefilename, sezMain, KeyKnownWeight, KnownWeight.Value)
                clsINI.INI_SCRIVI(savefilename, sezMain, KeyMaxShortWeight, MaxShortWeight.Value)
                clsINI.INI_SCRIVI(savefilename, sezMain, KeyMinShortWeight, MinShortWeight.Value)
                clsINI.INI_SCRIVI(savefilename, sezMain, KeyThreshold, Threshold.Value)
                clsINI.INI_SCRIVI(savefilename, sezMain, KeyDWeight, DWeight.Value)
                clsINI.INI_SCRIVI(savefilename, sezMain, KeyDTime, DTime.Value)

                clsINI.INI_SCRIVI(savefilename, sezMain, KeyADCSpeed, encodeCmb(ComboBoxADCSpeed))
                clsINI.INI_SCRIVI(savefilename, sezMain, KeyHysteresis, encodeCmb(ComboBoxHysteresis))
                clsINI.INI_SCRIVI(savefilename, sezMain, keyCANAddr, CANAddr.Value)
                clsINI.INI_SCRIVI(savefilename, sezMain, keyCANBaud, encodeCmb(ComboBoxCANBaud))
                clsINI.INI_SCRIVI(savefilename, sezMain, KeyMeasureUnit, encodeCmb(ComboBoxMeasureUnit))

            End If
        Catch Ex As Exception
            visualizzaMsgErrore(My.Resources.ErrSaveFile, Ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores a combo as its item text, a comma and its index; item "kg" at index 2 gives "kg,2".
    ''' </summary>
    Private Function encodeCmb(ByRef c As ComboBox) As String
        Return CStr(c.Items(c.SelectedIndex)) & "," & String.Format("{0}", c.SelectedIndex)
    End Function

    ''' <summary>
    ''' Only the text after the first comma is used, so an item text containing a comma gives a
    ''' wrong index; a missing key makes CInt fail on an empty string.
    ''' </summary>
    Private Sub decodeCmb(ByRef c As ComboBox, ByVal s As String)
        Dim indstr As String

        indstr = s.Substring(s.IndexOf(",") + 1)

        c.SelectedIndex = CInt(indstr)
    End Sub
    Private Sub btnLoadFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadFile.Click
        Try
            Dim openFileDialog1 As New OpenFileDialog()

            openFileDialog1.CheckFileExists = True
            openFileDialog1.Multiselect = False
            openFileDialog1.Title = My.Resources.SelLoadFile
            openFileDialog1.InitialDirectory = wkdir

            openFileDialog1.Filter = "(*.zcsg) | *.zcsg"

            If openFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Dim filename As String
                filename = openFileDialog1.FileName

                ' A missing or non-numeric key makes CDec throw; the error is reported, and
                ' controls already set from the file keep their new values.
                SampleNr.Value = CDec(clsINI.INI_LEGGI(filename, sezMain, KeySampleNr, ""))
                decodeCmb(ComboBoxMode, clsINI.INI_LEGGI(filename, sezMain, KeyMode, ""))
                decodeCmb(ComboBoxNoNcOut, clsINI.INI_LEGGI(filename, sezMain, KeyNoNcOut, ""))
                decodeCmb(ComboBoxOutMode, clsINI.INI_LEGGI(filename, sezMain, KeyOutMode, ""))
                decodeCmb(ComboBoxInOutSelect, clsINI.INI_LEGGI(filename, sezMain, KeyInOutSelect, ""))

                SenseRatio.Value = CDec(clsINI.INI_LEGGI(filename, sezMain, KeySenseRatio, ""))
                CellFullScale.Value = CDec(clsINI.INI_LEGGI(filename, sezMain, KeyCellFullScale, ""))
                KnownWeight.Value = CDec(clsINI.INI_LEGGI(filename, sezMain, KeyKnownWeight, ""))


                MaxShortWeight.Value = CDec(clsINI.INI_LEGGI(filename, sezMain, KeyMaxShortWeight, ""))
                MinShortWeight.Value = CDec(clsINI.INI_LEGGI(filename, sezMain, KeyMinShortWeight, ""))
                Threshold.Value = CDec(clsINI.INI_LEGGI(filename, sezMain, KeyThreshold, ""))
                DWeight.Value = CDec(clsINI.INI_LEGGI(filename, sezMain, KeyDWeight, ""))
                DTime.Value = CDec(clsINI.INI_LEGGI(filename, sezMain, KeyDTime, ""))


                decodeCmb(ComboBoxADCSpeed, clsINI.INI_LEGGI(filename, sezMain, KeyADCSpeed, ""))
                decodeCmb(ComboBoxHysteresis, clsINI.INI_LEGGI(filename, sezMain, KeyHysteresis, ""))

                CANAddr.Value = CDec(clsINI.INI_LEGGI(filename, sezMain, keyCANAddr, ""))
                decodeCmb(ComboBoxCANBaud, clsINI.INI_LEGGI(filename, sezMain, keyCANBaud, ""))
                decodeCmb(ComboBoxMeasureUnit, clsINI.INI_LEGGI(filename, sezMain, KeyMeasureUnit, ""))

                ' After a full load the wizard moves to state 9, with Back leading to state 8.
                stato = 9
                nuovaTab()
                btnIndietro.Enabled = True
                btnAvanti.Enabled = False


            End If
        Catch Ex As Exception
            visualizzaMsgErrore(My.Resources.ErrLoadFile, Ex)
        End Try
    End Sub
End Class
