' Drives the wizard window as a user does: clicks, answers each message, waits for timers.
Module Wizard
    ' Texts of the messages shown, in order.
    Public Shown As New List(Of String)
    ' The answers to the next confirmation messages: True for OK, False for Cancel; OK when empty.
    Public Answers As New Queue(Of Boolean)
    ' Runs on each modal dialog that is not a message (file and folder dialogs).
    Public OnDialog As Action(Of Form)
    Private WithEvents Clicker As New Timer With {.Interval = 50}

    Private Sub Clicker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Clicker.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If TypeOf f Is frmVisualizzaMessaggio AndAlso f.Visible Then
                Shown.Add(f.Controls(0).Text)
                Dim ok As Boolean = Answers.Count = 0 OrElse Answers.Dequeue()
                CType(If(ok, f.AcceptButton, f.CancelButton), Button).PerformClick()
            ElseIf f.Modal AndAlso OnDialog IsNot Nothing Then
                Dim act As Action(Of Form) = OnDialog
                OnDialog = Nothing
                act(f)
            End If
        Next
    End Sub

    ' The settings ini: the README's test command gives the test process a home folder of its own.
    Public ReadOnly Ini As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "Dratefen", "Easy_ZC_SG", "Easy_ZC_SG.ini")

    ' A new main window shown on the welcome page; its settings are new unless kept from the window before.
    Public Function Open(Optional ByVal keep As Boolean = False) As Procedura_guidata
        If Not keep Then File.Delete(Ini)
        ' The test host is not the program: default.zcsg lies beside the program's assembly.
        Procedura_guidata.default_ini = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "default.zcsg")
        Shown.Clear()
        Answers.Clear()
        Clicker.Start()
        Dim w As New Procedura_guidata()
        w.Show()
        Application.DoEvents()
        Return w
    End Function

    Public Function NewFolder() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(d)
        Return d
    End Function

    ' Processes window messages until done holds, failing after the seconds given.
    Public Sub WaitFor(ByVal done As Func(Of Boolean), Optional ByVal seconds As Integer = 20)
        Dim limit As Date = Date.Now.AddSeconds(seconds)
        Do Until done()
            Assert.True(Date.Now < limit, "timed out")
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ' From the welcome page to the configuration menu (page 7), offline.
    Public Sub Offline(ByVal w As Procedura_guidata)
        w.btnAvanti.PerformClick()
        w.btnOffline.PerformClick()
    End Sub

    Public Function Page(ByVal w As Procedura_guidata) As TabPage
        Return w.TabControl1.TabPages(0)
    End Function
End Module
