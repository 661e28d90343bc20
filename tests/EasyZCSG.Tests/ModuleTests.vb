''' <summary>
''' Runs the wizard against the module process that LoadCellModule starts, checking what the wizard
''' shows and which writes the module reports receiving. xUnit builds a new instance for each test
''' and disposes it afterwards, so Dispose stops any module a test left running. SendPage connects
''' and walks a new configuration to the send page, then clears Requests so later Received checks
''' see only writes made after it. Several tests stop the module midway to cover the wizard's error
''' path when the module stops answering.
''' </summary>
Public Class ModuleTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        StopModule()
    End Sub

    <Fact>
    Public Sub AutomaticSearchFindsTheModuleAtItsAddress()
        ' The module answers at address 3, which the search must find and put in numModbusAddr.
        StartModule(3)
        Dim w As Procedura_guidata = Connect(Open())
        Assert.Equal("Connected to the instrument : /dev/ttyUSB0 Addr : 3 Baud : 2400 Parity : None", Shown.Single())
        Assert.Equal("Connected - firmware 105", w.txtStato.Text)
        Assert.Equal(3D, w.numModbusAddr.Value)
        w.Dispose()
    End Sub

    <Fact>
    Public Sub SearchWithNoModuleEndsNotFoundAndStopEndsIt()
        Dim w As Procedura_guidata = Open()
        w.btnAvanti.PerformClick()
        w.btnRicercaAut.PerformClick()
        Assert.Same(w.TabPage31, Page(w))
        ' Waiting for progress makes sure Stop interrupts a search already under way.
        WaitFor(Function() w.pBarRicercaAut.Value > 0)
        w.btnStopRicAut.PerformClick()
        Assert.Same(w.TabPage30, Page(w))
        w.btnRicercaAut.PerformClick()
        ' A full search with no module runs long, hence the 180-second limit.
        WaitFor(Function() Page(w) Is w.TabPage30, 180)
        Assert.Equal({"No instrument found."}, Shown)
        Assert.Equal("Not connected", w.txtStato.Text)
        w.Dispose()
    End Sub

    ' Connects, walks a new configuration to the send page (6); mode 1 takes the known weight.
    Private Function SendPage(ByVal mode As Integer) As Procedura_guidata
        StartModule()
        Dim w As Procedura_guidata = Connect(Open())
        w.btnNuovaCfg.PerformClick()
        w.ComboBoxMode.SelectedIndex = mode
        For i As Integer = 1 To 5
            w.btnAvanti.PerformClick()
        Next
        Assert.Same(w.TabPage8, Page(w))
        Requests.Clear()
        Return w
    End Function

    <Fact>
    Public Sub SendConfigurationWritesTheRegistersAndReportsALostModule()
        Dim w As Procedura_guidata = SendPage(0)
        w.Btn_InviaCfg.PerformClick()
        Assert.Equal("Configuration sent to the instrument.", Shown.Last())
        ' Module output arrives on another thread, so each expected write is waited for separately
        ' instead of asserted at once.
        For Each r As String In {"write 309: 16", "write 310: 0 7 0 0 0", "write 315: 16384 0 17096 0 16672 0", "write 321: 17096 0 0 0",
                                 "write 325: 16968 0 16256 0", "write 329: 500 109 0", "write 10: 1 4", "write 200: 47792", "write 200: 43948"}
            WaitFor(Function() Received(r))
        Next
        ' With the module gone, the second send must fail and report it.
        StopModule()
        w.Btn_InviaCfg.PerformClick()
        Assert.Equal("Error sending the configuration to the instrument.", Shown.Last())
        w.Dispose()
    End Sub

    <Fact>
    Public Sub SendAndCalibrateWithoutKnownWeightTaresToFlash()
        Dim w As Procedura_guidata = SendPage(0)
        w.ButtonSendConfigurationAndCell.PerformClick()
        Assert.Same(w.TabPage5, Page(w))
        ' The calibration page fills from the module's readings; waiting for them makes sure
        ' polling has started before the tare.
        WaitFor(Function() w.TextBoxNetWithout.Text = "-1.5")
        ' Cleared so only the writes made by the tare button are checked.
        Requests.Clear()
        w.ButtonGetTareFLASHUNKNOWN.PerformClick()
        WaitFor(Function() Received("write 306: 49914") AndAlso Received("write 306: 47792"))
        w.ButtonEndCalWithout.PerformClick()
        Assert.Same(w.TabPage8, Page(w))
        w.Dispose()
    End Sub

    <Fact>
    Public Sub SendAndCalibrateWithKnownWeightSetsItTaresAndAcquiresFullScale()
        Dim w As Procedura_guidata = SendPage(1)
        w.ButtonSendConfigurationAndCell.PerformClick()
        Assert.Same(w.TabPage6, Page(w))
        ' The known-weight page starts at 10 before the user edits it.
        Assert.Equal(10D, w.NumericUpDownKnownWeight.Value)
        w.NumericUpDownKnownWeight.Value = 12.5D
        w.ButtonSetKnown.PerformClick()
        ' Setting the weight writes register 319, and the entry keeps 12.5 afterwards.
        Assert.True(Received("write 319: 16712 0"))
        Assert.Equal(12.5D, w.NumericUpDownKnownWeight.Value)
        w.ButtonGetTareKnown.PerformClick()
        w.ButtonGetKnown.PerformClick()
        WaitFor(Function() Received("write 306: 49914") AndAlso Received("write 306: 50700"))
        w.ButtonEndCalWith.PerformClick()
        Assert.Same(w.TabPage8, Page(w))
        w.Dispose()
    End Sub

    <Fact>
    Public Sub ReadFromTheInstrumentFillsTheControlsAndSendsThemBack()
        StartModule()
        Dim w As Procedura_guidata = Connect(Open())
        w.btnModCfg.PerformClick()
        w.btnLoadStrum.PerformClick()
        Assert.Equal("Configuration read from the instrument.", Shown.Last())
        Assert.Same(w.TabPage29, Page(w))
        ' The read fills every listed numeric control from the module's answers, in the order
        ' given.
        Assert.Equal({16D, 2D, 50D, 10D, 40D, 0D, 25D, 0.5D, 100D, 1D}, {w.SampleNr.Value, w.SenseRatio.Value, w.CellFullScale.Value, w.KnownWeight.Value,
                     w.MaxShortWeight.Value, w.MinShortWeight.Value, w.Threshold.Value, w.DWeight.Value, w.DTime.Value, w.CANAddr.Value})
        Assert.Equal({1, 1, 1, 1, 2, 1, 2}, {w.ComboBoxMode.SelectedIndex, w.ComboBoxNoNcOut.SelectedIndex, w.ComboBoxOutMode.SelectedIndex,
                     w.ComboBoxInOutSelect.SelectedIndex, w.ComboBoxADCSpeed.SelectedIndex, w.ComboBoxHysteresis.SelectedIndex, w.ComboBoxCANBaud.SelectedIndex})
        Requests.Clear()
        w.btnSendStrum.PerformClick()
        Assert.Equal("Configuration sent to the instrument.", Shown.Last())
        ' Sending back writes the values just read, so the registers match what came from the
        ' module.
        WaitFor(Function() Received("write 310: 1 7 1 1 1") AndAlso Received("write 329: 100 82 128") AndAlso Received("write 10: 1 3"))
        StopModule()
        ' Back from the configuration page returns to menu page 28, where the read is tried again
        ' with the module stopped.
        w.btnIndietro.PerformClick()
        Assert.Same(w.TabPage28, Page(w))
        w.btnLoadStrum.PerformClick()
        Assert.Equal("Error reading the configuration from the instrument.", Shown.Last())
        ' A failed read leaves the menu for page 30.
        Assert.Same(w.TabPage30, Page(w))
        w.Dispose()
    End Sub

    <Fact>
    Public Sub TestShowsTheReadingsTaresCalibratesAndEndsWhenTheModuleIsGone()
        StartModule()
        Dim w As Procedura_guidata = Connect(Open())
        w.btnTestCfg.PerformClick()
        Assert.Same(w.TabPage33, Page(w))
        WaitFor(Function() w.TextBoxFuncMode.Text <> "")
        Assert.Equal({"12345", "-150", "-1.5", "Known weight"}, {w.TextBoxADCVAL.Text, w.TextBoxInteger.Text, w.TextBoxNETWeight.Text, w.TextBoxFuncMode.Text})
        ' A lamp counts as lit when the green channel of the pixel at (8, 8) of its image is above
        ' 150.
        Dim lit As Func(Of PictureBox, Boolean) = Function(p) CType(p.BackgroundImage, Drawing.Bitmap).GetPixel(8, 8).G > 150
        Assert.Equal({True, True, False, False}, {lit(w.PictureBoxStable), lit(w.PictureBoxNegative), lit(w.PictureBoxOverweight), lit(w.PictureBoxThreshold)})
        w.ButtonGetTareRAM.PerformClick()
        WaitFor(Function() Received("write 306: 49594"))
        w.ButtonCellCalibration.PerformClick()
        Assert.Same(w.TabPage6, Page(w))
        w.ButtonEndCalWith.PerformClick()
        Assert.Same(w.TabPage33, Page(w))
        StopModule()
        ' No button is clicked: the test page notices on its own that the module stopped and
        ' returns to page 30.
        WaitFor(Function() Page(w) Is w.TabPage30)
        Assert.Equal("The instrument does not answer any more: the connection parameters have changed or it was disconnected.", Shown.Last())
        w.Dispose()
    End Sub
End Class
