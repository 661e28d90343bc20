' A modal message over the main window: OK for tipo 1, OK and Cancel for tipo 2; OK closes it with DialogResult.OK.
Public Class frmVisualizzaMessaggio
    Inherits Form

    ''' <summary>
    ''' location and size describe the owner's area, with size.X as its width and size.Y as its
    ''' height.
    ''' </summary>
    Public Sub New(ByVal tipo As Integer, ByVal s As String, ByVal location As Point, ByVal size As Point)
        Dim text As New Label()
        Dim ok As New Button()
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.Manual
        Me.ShowInTaskbar = False
        ' Without a control box the title bar shows no close button, so the buttons close the
        ' dialog.
        Me.ControlBox = False
        Me.ClientSize = New Size(420, 170)
        ' Width and Height include the borders and follow from ClientSize, so this must come after
        ' it; location.X 100, size.X 800 and Width 440 give X = 100 + 360 \ 2 = 280.
        Me.Location = New Point(location.X + (size.X - Me.Width) \ 2, location.Y + (size.Y - Me.Height) \ 2)
        text.Text = s
        text.Location = New Point(12, 12)
        text.Size = New Size(396, 110)
        ok.Text = "OK"
        ok.DialogResult = DialogResult.OK
        ok.Location = New Point(333, 132)
        Me.AcceptButton = ok
        Me.Controls.Add(text)
        Me.Controls.Add(ok)
        ' Any tipo other than 2 shows only OK, and then Esc has no CancelButton to press.
        If tipo = 2 Then
            Dim cancel As New Button()
            cancel.Text = "Cancel"
            cancel.DialogResult = DialogResult.Cancel
            cancel.Location = New Point(246, 132)
            Me.CancelButton = cancel
            Me.Controls.Add(cancel)
        End If
    End Sub
End Class
