' Reads and writes keys of an INI file: [section] lines, then key=value lines.
Public Class clsINI

    ' Returns the value of key in section, or def when the file, the section or the key is missing.
    Public Shared Function INI_LEGGI(ByVal file As String, ByVal section As String, ByVal key As String, ByVal def As String) As String
        If Not IO.File.Exists(file) Then
            Return def
        End If
        Dim inSection As Boolean = False
        For Each line As String In IO.File.ReadAllLines(file)
            Dim l As String = line.Trim()
            If IsSection(l) Then
                inSection = IsSection(l, section)
            ElseIf inSection AndAlso IsKey(l, key) Then
                Return l.Substring(l.IndexOf("=") + 1).Trim()
            End If
        Next
        Return def
    End Function

    ' Sets key in section to value, adding the section or the key when missing; creates the file's folder.
    Public Shared Sub INI_SCRIVI(ByVal file As String, ByVal section As String, ByVal key As String, ByVal value As String)
        Dim lines As New List(Of String)
        If IO.File.Exists(file) Then
            lines.AddRange(IO.File.ReadAllLines(file))
        Else
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(IO.Path.GetFullPath(file)))
        End If
        ' Where a new key goes: after the last line of the section that is not blank.
        Dim sectionEnd As Integer = -1
        Dim inSection As Boolean = False
        For i As Integer = 0 To lines.Count - 1
            Dim l As String = lines(i).Trim()
            If IsSection(l) Then
                inSection = IsSection(l, section)
                If inSection Then sectionEnd = i + 1
            ElseIf inSection AndAlso IsKey(l, key) Then
                lines(i) = key & "=" & value
                IO.File.WriteAllLines(file, lines)
                Return
            ElseIf inSection AndAlso l <> "" Then
                sectionEnd = i + 1
            End If
        Next
        If sectionEnd = -1 Then
            lines.Add("[" & section & "]")
            sectionEnd = lines.Count
        End If
        lines.Insert(sectionEnd, key & "=" & value)
        IO.File.WriteAllLines(file, lines)
    End Sub

    ' Whether the trimmed line l opens a section, or the section named, when one is given.
    Private Shared Function IsSection(ByVal l As String, Optional ByVal section As String = Nothing) As Boolean
        Return l.StartsWith("[") AndAlso l.EndsWith("]") AndAlso (section Is Nothing OrElse String.Equals(l.Substring(1, l.Length - 2).Trim(), section, StringComparison.OrdinalIgnoreCase))
    End Function

    Private Shared Function IsKey(ByVal l As String, ByVal key As String) As Boolean
        Return l.Contains("=") AndAlso String.Equals(l.Substring(0, l.IndexOf("=")).Trim(), key, StringComparison.OrdinalIgnoreCase)
    End Function
End Class
