' The module stand-in (stubs/device) on the line that stubs/serial-line.sh made; it prints the requests it answers.
Module LoadCellModule
    Public Requests As New List(Of String)
    Private device As Process

    Public Sub StartModule(Optional ByVal address As Integer = 1)
        StopModule()
        Requests.Clear()
        Dim info As New ProcessStartInfo("mono", String.Format("""{0}"" ""{1}"" {2}", Environment.GetEnvironmentVariable("DEVICE_EXE"), Environment.GetEnvironmentVariable("DEVICE_LINE"), address))
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        device = Process.Start(info)
        AddHandler device.OutputDataReceived, Sub(s, e)
                                                  SyncLock Requests
                                                      If e.Data IsNot Nothing Then Requests.Add(e.Data)
                                                  End SyncLock
                                              End Sub
        device.BeginOutputReadLine()
        Threading.Thread.Sleep(1000)
    End Sub

    Public Sub StopModule()
        If device IsNot Nothing AndAlso Not device.HasExited Then
            device.Kill()
            device.WaitForExit()
        End If
    End Sub

    ' Whether the module answered the request, as "write 306: 49594" (its line, after the function code).
    Public Function Received(ByVal request As String) As Boolean
        SyncLock Requests
            Return Requests.Any(Function(r) r.EndsWith(" " & request))
        End SyncLock
    End Function

    ' Searches the module from the welcome page; returns on the configuration menu (page 7).
    Public Function Connect(ByVal w As Procedura_guidata) As Procedura_guidata
        w.btnAvanti.PerformClick()
        w.btnRicercaAut.PerformClick()
        WaitFor(Function() Page(w) Is w.TabPage27)
        Return w
    End Function
End Module
