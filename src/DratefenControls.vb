' The program's own control types that the designer fields use, on the WinForms controls.
Public Class DratefenTabControl
    Inherits TabControl

    ' nuovaTab removes the only page before it adds the next; under Mono, taking away the page that holds
    ' the focused control enters this control while it has no page, where SelectedTab throws.
    Protected Overrides Sub OnEnter(ByVal e As EventArgs)
        If TabCount > 0 Then
            MyBase.OnEnter(e)
        End If
    End Sub
End Class

Public Class DratefenTabPage
    Inherits TabPage
End Class

Public Class DratefenGroupBox
    Inherits GroupBox
End Class

Public Class DratefenTrackBar
    Inherits TrackBar
End Class
