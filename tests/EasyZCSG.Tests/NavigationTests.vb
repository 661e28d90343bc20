''' <summary>
''' Walks the wizard's pages offline and checks which controls each choice enables. Page reads the
''' first tab of TabControl1, so each assertion checks which page the wizard has put at index 0.
''' Back and Forward are checked in both directions over the same page order.
''' </summary>
Public Class NavigationTests
    <Fact>
    Public Sub NewConfigurationWalksItsPagesForwardAndBack()
        Dim w As Procedura_guidata = Open()
        w.btnAvanti.PerformClick()
        Assert.Same(w.TabPage30, Page(w))
        ' A user's click leaves the button focused while its page is taken away.
        Assert.True(w.btnOffline.Focus())
        w.btnOffline.PerformClick()
        Assert.Same(w.TabPage27, Page(w))
        ' Offline there is no module to test, so the test button is off.
        Assert.False(w.btnTestCfg.Enabled)
        w.btnNuovaCfg.PerformClick()
        Assert.Empty(Shown)
        Assert.Same(w.TabPage7, Page(w))
        Assert.Equal(16D, w.SampleNr.Value)
        Assert.Equal("kg", w.TextBoxUnitCellFullScale.Text)
        ' This is the forward order of a new configuration from page 7; Back retraces it in
        ' reverse below.
        Dim forward() As TabPage = {w.TabPage2, w.TabPage3, w.TabPage4, w.TabPage26, w.TabPage8}
        For Each p As TabPage In forward
            w.btnAvanti.PerformClick()
            Assert.Same(p, Page(w))
        Next
        ' The unit chosen on page 7 also appears on the send page.
        Assert.Equal("kg", w.TextBox30000.Text)
        For Each p As TabPage In {w.TabPage26, w.TabPage4, w.TabPage3, w.TabPage2, w.TabPage7}
            Assert.True(w.btnIndietro.Enabled)
            w.btnIndietro.PerformClick()
            Assert.Same(p, Page(w))
        Next
        w.ButtonHome.PerformClick()
        Assert.Same(w.TabPage30, Page(w))
        w.Dispose()
    End Sub

    <Fact>
    Public Sub ModeAndOutputChoicesEnableTheirGroups()
        Dim w As Procedura_guidata = Open()
        Offline(w)
        w.btnNuovaCfg.PerformClick()
        Assert.True(w.DratefenGroupBoxCellFullScale.Enabled)
        Assert.False(w.GroupBoxKnownWeight.Enabled)
        w.ComboBoxMode.SelectedIndex = 1
        Assert.False(w.DratefenGroupBoxCellFullScale.Enabled)
        Assert.True(w.GroupBoxKnownWeight.Enabled)
        w.ComboBoxMeasureUnit.SelectedIndex = 1
        Assert.Equal("g", w.TextBoxKnonWeight.Text)
        ' Two clicks forward reach TabPage3, where the output groups are.
        w.btnAvanti.PerformClick()
        w.btnAvanti.PerformClick()
        Assert.False(w.GroupBoxDigOutConf.Enabled)
        Assert.False(w.GroupBoxThreshold.Enabled)
        ' Selecting output enables only the NC/NO group; the threshold group waits for output mode
        ' 1.
        w.ComboBoxInOutSelect.SelectedIndex = 1
        Assert.True(w.GroupBoxNCNO.Enabled)
        Assert.False(w.GroupBoxThreshold.Enabled)
        w.ComboBoxOutMode.SelectedIndex = 1
        Assert.True(w.GroupBoxThreshold.Enabled)
        Assert.Equal("g", w.TextBoxThreshold.Text)
        w.Dispose()
    End Sub

    <Fact>
    Public Sub ExitAsksForConfirmation()
        Dim w As Procedura_guidata = Open()
        Answers.Enqueue(False)
        w.ExitToolStripMenuItem.PerformClick()
        Assert.Equal({"Do you want to exit the program?"}, Shown)
        Assert.True(w.Visible)
        ' Answers is empty now, so the confirmation gets OK and the window is hidden.
        w.ExitToolStripMenuItem.PerformClick()
        Assert.False(w.Visible)
    End Sub

    <Fact>
    Public Sub EasySetupInitKeepsOnlyTheFileMenu()
        Dim w As Procedura_guidata = Open()
        w.EasySetupInit()
        ' Assert.Single also fails if any menu item besides the File menu remains.
        Assert.Same(w.FileToolStripMenuItem1, Assert.Single(w.MenuStrip1.Items.Cast(Of ToolStripItem)))
        w.Dispose()
    End Sub
End Class
