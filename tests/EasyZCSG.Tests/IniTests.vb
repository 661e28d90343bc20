''' <summary>
''' Exercises clsINI on a file in a subfolder that does not exist yet: a read before any write
''' returns the default, writes create the file, and rewriting a key replaces its value in place.
''' </summary>
Public Class IniTests
    <Fact>
    Public Sub WritesReadsAndReplacesKeysBySection()
        Dim file As String = Path.Combine(NewFolder(), "a", "b.ini")
        Assert.Equal("none", clsINI.INI_LEGGI(file, "S", "K", "none"))
        clsINI.INI_SCRIVI(file, "S", "K", "1")
        clsINI.INI_SCRIVI(file, "T", "K", "2")
        clsINI.INI_SCRIVI(file, "S", "L", "3")
        clsINI.INI_SCRIVI(file, "S", "K", "4")
        Assert.Equal("4", clsINI.INI_LEGGI(file, "S", "K", ""))
        Assert.Equal("3", clsINI.INI_LEGGI(file, "S", "L", ""))
        Assert.Equal("2", clsINI.INI_LEGGI(file, "T", "K", ""))
        Assert.Equal("none", clsINI.INI_LEGGI(file, "T", "L", "none"))
        Assert.Equal("none", clsINI.INI_LEGGI(file, "U", "K", "none"))
        ' Sections keep first-write order, and L joins [S] rather than starting a new section.
        Assert.Equal({"[S]", "K=4", "L=3", "[T]", "K=2"}, IO.File.ReadAllLines(file))
    End Sub
End Class
