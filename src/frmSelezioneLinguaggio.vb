' The language choice: the cultures the program ships; cult holds the chosen one after OK.
Public Class frmSelezioneLinguaggio
    Inherits Form

    ''' <summary>
    ''' Set from the constructor argument and replaced by the chosen culture only when the dialog
    ''' closes with OK.
    ''' </summary>
    Public cult As String
    ''' <summary>
    ''' Parallel to the list items: item i of lista stands for cultures(i), so both must keep the
    ''' same order.
    ''' </summary>
    Private ReadOnly cultures() As String = {"en", "it"}
    Private ReadOnly lista As New ListBox()

    Public Sub New(ByVal cult As String)
        Dim ok As New Button()
        Dim cancel As New Button()
        Me.cult = cult
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ShowInTaskbar = False
        Me.ClientSize = New Size(260, 150)
        lista.Items.AddRange(New Object() {"English", "Italiano"})
        ' An unknown cult gives IndexOf -1, which Math.Max turns into index 0 (English); "it"
        ' selects index 1.
        lista.SelectedIndex = Math.Max(0, Array.IndexOf(cultures, cult))
        lista.Location = New Point(12, 12)
        lista.Size = New Size(236, 90)
        ok.Text = "OK"
        ok.DialogResult = DialogResult.OK
        ok.Location = New Point(173, 115)
        cancel.Text = "Cancel"
        cancel.DialogResult = DialogResult.Cancel
        cancel.Location = New Point(86, 115)
        Me.AcceptButton = ok
        Me.CancelButton = cancel
        Me.Controls.AddRange(New Control() {lista, ok, cancel})
    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        ' Cancel or any other close leaves cult at the value passed to New.
        If Me.DialogResult = DialogResult.OK Then
            cult = cultures(lista.SelectedIndex)
        End If
        MyBase.OnFormClosing(e)
    End Sub
End Class
