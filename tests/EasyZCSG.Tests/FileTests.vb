''' <summary>
''' Checks that configurations saved and loaded through the wizard's file dialogs come back
''' unchanged, and that cancelled or incomplete loads leave the wizard where it was. Each dialog is
''' answered by a handler put in OnDialog before the click that opens it. The Wizard module's timer
''' clears OnDialog before it runs the handler, so each handler answers one dialog and must be set
''' again for the next. Owner reaches the dialog object behind the form by reflection, and the tests
''' read or set its folder.
''' </summary>
Public Class FileTests
    ' The CommonDialog behind a dialog form that Mono shows.
    Private Shared Function Owner(ByVal f As Form) As Object
        Return f.GetType().GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
    End Function

    ' Answers the next file dialog with a file name typed in; returns the folder it opened in.
    Private Shared Function Choose(ByVal file As String, ByVal click As Action) As String
        Dim folder As String = Nothing
        OnDialog = Sub(f)
                       ' This is read before accepting, so the value is the folder the dialog
                       ' opened in, which the tests compare with the working folder chosen
                       ' earlier.
                       folder = CType(Owner(f), FileDialog).InitialDirectory
                       ' Only a ComboBox of exactly that type whose text does not begin with "("
                       ' takes the name; a full path is typed, so the folder shown does not
                       ' matter.
                       f.Controls.OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso Not c.Text.StartsWith("(")).Text = file
                       CType(f.AcceptButton, Button).PerformClick()
                   End Sub
        ' The click shows the dialog modally and the timer handler runs inside that modal loop, so
        ' when click returns the dialog has been answered and folder is set.
        click()
        Return folder
    End Function

    <Fact>
    Public Sub SavedConfigurationLoadsBackFromTheWorkingFolderKept()
        Dim folder As String = NewFolder()
        Dim w As Procedura_guidata = Open()
        OnDialog = Sub(f)
                       CType(Owner(f), FolderBrowserDialog).SelectedPath = folder
                       CType(f.AcceptButton, Button).PerformClick()
                   End Sub
        w.ToolStripMenuItem1.PerformClick()
        Offline(w)
        w.btnNuovaCfg.PerformClick()
        w.ComboBoxMode.SelectedIndex = 1
        w.KnownWeight.Value = 12.5D
        w.ComboBoxMeasureUnit.SelectedIndex = 1
        w.ComboBoxCANBaud.SelectedIndex = 7
        For i As Integer = 1 To 5
            w.btnAvanti.PerformClick()
        Next
        Dim file As String = Path.Combine(folder, "cell.zcsg")
        Assert.Equal(folder, Choose(file, AddressOf w.btnSaveCfgFile.PerformClick))
        w.Dispose()

        ' keep:=True leaves the ini from the first window, so the working folder chosen in the
        ' folder dialog still applies.
        w = Open(keep:=True)
        Offline(w)
        w.btnModCfg.PerformClick()
        Assert.Equal(folder, Choose(file, AddressOf w.btnLoadFile.PerformClick))
        Assert.Same(w.TabPage29, Page(w))
        ' {1, 1, 7, 0} are the indexes set before saving; InOutSelect was left at 0.
        Assert.Equal({1, 1, 7, 0}, {w.ComboBoxMode.SelectedIndex, w.ComboBoxMeasureUnit.SelectedIndex, w.ComboBoxCANBaud.SelectedIndex, w.ComboBoxInOutSelect.SelectedIndex})
        Assert.Equal(12.5D, w.KnownWeight.Value)
        ' Offline, Send to the instrument probes the ports, sends nothing and goes back to page 1.
        w.btnSendStrum.PerformClick()
        Assert.Same(w.TabPage30, Page(w))
        Assert.Empty(Shown)
        w.Dispose()
    End Sub

    <Fact>
    Public Sub CancelledDialogsChangeNothingAndAFileMissingAKeyIsAnError()
        Dim w As Procedura_guidata = Open()
        OnDialog = Sub(f) CType(f.CancelButton, Button).PerformClick()
        w.ToolStripMenuItem1.PerformClick()
        Assert.False(IO.File.Exists(Ini))
        Offline(w)
        w.btnModCfg.PerformClick()
        OnDialog = Sub(f) CType(f.CancelButton, Button).PerformClick()
        w.btnLoadFile.PerformClick()
        Assert.Same(w.TabPage28, Page(w))
        Dim file As String = Path.Combine(NewFolder(), "nounit.zcsg")
        IO.File.WriteAllLines(file, IO.File.ReadAllLines(Procedura_guidata.default_ini).Where(Function(l) Not l.StartsWith("MEASURE UNIT")))
        Choose(file, AddressOf w.btnLoadFile.PerformClick)
        Assert.Equal("Error loading the configuration file.", Shown.First())
        Assert.Same(w.TabPage28, Page(w))
        ' A whole file loads, and Change configuration takes it to the load-cell page.
        Choose(Procedura_guidata.default_ini, AddressOf w.btnLoadFile.PerformClick)
        w.btnChangeCfg.PerformClick()
        Assert.Same(w.TabPage7, Page(w))
        Assert.False(w.GroupBoxKnownWeight.Enabled)
        w.Dispose()
    End Sub
End Class
