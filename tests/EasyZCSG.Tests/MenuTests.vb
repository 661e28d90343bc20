''' <summary>
''' Drives the menus: the language choice written to the settings ini and applied by the next
''' window, the help file lookup, and the update check read from the feed the ini names.
''' </summary>
Public Class MenuTests
    <Fact>
    Public Sub ChosenLanguageIsWrittenAndUsedAtTheNextStart()
        Dim w As Procedura_guidata = Open()
        OnDialog = Sub(f) CType(f.CancelButton, Button).PerformClick()
        w.LinguaToolStripMenuItem1.PerformClick()
        ' Cancelling the language dialog writes no settings ini.
        Assert.False(File.Exists(Ini))
        OnDialog = Sub(f)
                       f.Controls.OfType(Of ListBox).Single().SelectedIndex = 1
                       CType(f.AcceptButton, Button).PerformClick()
                   End Sub
        w.LinguaToolStripMenuItem1.PerformClick()
        ' The notice is still in English; the new language applies only to a window opened with
        ' keep:=True.
        Assert.Equal({"The new language is used when the program starts again."}, Shown)
        Assert.Equal("it", clsINI.INI_LEGGI(Ini, "GENERAL", "LANGUAGE", ""))
        w.Dispose()
        w = Open(keep:=True)
        Assert.Equal("Non connesso", w.txtStato.Text)
        ' Answering Cancel keeps the window open so it is disposed normally.
        Answers.Enqueue(False)
        w.ExitToolStripMenuItem.PerformClick()
        Assert.Equal({"Vuoi uscire dal programma?"}, Shown)
        w.Dispose()
    End Sub

    <Fact>
    Public Sub HelpFileShipsBesideTheProgram()
        Dim w As Procedura_guidata = Open()
        w.btnHelp.PerformClick()
        Assert.True(File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, EasyZCSG.My.Resources.HelpFile)))
        w.Dispose()
    End Sub

    <Fact>
    Public Sub UpdateCheckOffersANewerVersionOrSaysUpToDateOrReportsAnError()
        Dim w As Procedura_guidata = Open()
        w.ControllaAggiornamentoToolStripMenuItem1.PerformClick()
        ' With no UPDATE key written yet, the check reports an error.
        Assert.Equal("Error while checking for updates.", Shown.First())
        Dim feed As String = Path.Combine(NewFolder(), "update.xml")
        clsINI.INI_SCRIVI(Ini, "GENERAL", "UPDATE", feed)
        clsINI.INI_SCRIVI(Ini, "GENERAL", "UPDATE-NAME", "update")
        ' V100 is reported as up to date, and V101 below as newer.
        File.WriteAllText(feed, "<update><version>V100</version><url>http://localhost/</url></update>")
        Shown.Clear()
        w.ControllaAggiornamentoToolStripMenuItem1.PerformClick()
        Assert.Equal({"The program is up to date."}, Shown)
        File.WriteAllText(feed, "<update><version>V101</version><url>http://localhost/</url></update>")
        Shown.Clear()
        ' Cancel declines the offer to open the page.
        Answers.Enqueue(False)
        w.ControllaAggiornamentoToolStripMenuItem1.PerformClick()
        Assert.Equal({"A new version is available. Open its page?"}, Shown)
        w.Dispose()
    End Sub
End Class
