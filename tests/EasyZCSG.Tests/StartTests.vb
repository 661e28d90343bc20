<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartTests
    <Fact>
    Public Sub StartShowsWelcomeVersionAndNotConnected()
        Dim w As Procedura_guidata = Open()
        ' A new window starts on the welcome page with Back disabled, as there is no page before
        ' it.
        Assert.Same(w.TabPage35, Page(w))
        Assert.Equal("VER 1.00", w.Label_versione.Text)
        Assert.Equal("Not connected", w.txtStato.Text)
        Assert.False(w.btnIndietro.Enabled)
        w.Dispose()
    End Sub
End Class
