''' <summary>
''' Reads and writes keys of an INI file: "[section]" lines, each followed by its "key=value" lines.
''' Section and key names are compared case-insensitively.
''' </summary>
Public Class CIniAccess

    ''' <summary>Returns the value of key in [section] of the file at path, or "" when the file, section or key is missing.</summary>
    Public Function INIRead(ByVal path As String, ByVal section As String, ByVal key As String) As String
        If Not IO.File.Exists(path) Then Return ""
        Dim lines As New List(Of String)(IO.File.ReadAllLines(path))
        Dim sectionEnd As Integer
        Dim keyLine As Integer = FindKey(lines, section, key, sectionEnd)
        If keyLine < 0 Then Return ""
        Return lines(keyLine).Substring(lines(keyLine).IndexOf("="c) + 1).Trim()
    End Function

    ''' <summary>Sets key in [section]: its line is replaced, or added at the end of the section, which is added when missing.</summary>
    Public Sub INIWrite(ByVal path As String, ByVal section As String, ByVal key As String, ByVal value As String)
        Dim lines As New List(Of String)
        If IO.File.Exists(path) Then lines.AddRange(IO.File.ReadAllLines(path))
        Dim sectionEnd As Integer
        Dim keyLine As Integer = FindKey(lines, section, key, sectionEnd)
        If keyLine >= 0 Then
            lines(keyLine) = key & "=" & value
        Else
            If sectionEnd < 0 Then
                lines.Add("[" & section & "]")
                sectionEnd = lines.Count
            End If
            lines.Insert(sectionEnd, key & "=" & value)
        End If
        IO.File.WriteAllLines(path, lines.ToArray())
    End Sub

    ' Returns the index of key's line in [section], or -1. sectionEnd is set to the index after the
    ' section's last non-blank line, or -1 when the section is missing.
    Private Function FindKey(ByVal lines As List(Of String), ByVal section As String, ByVal key As String, ByRef sectionEnd As Integer) As Integer
        Dim inSection As Boolean = False
        sectionEnd = -1
        For i As Integer = 0 To lines.Count - 1
            Dim text As String = lines(i).Trim()
            If text.StartsWith("[") Then
                inSection = String.Equals(text, "[" & section & "]", StringComparison.OrdinalIgnoreCase)
                If inSection Then sectionEnd = i + 1
            ElseIf inSection AndAlso text <> "" Then
                sectionEnd = i + 1
                If text.Contains("=") AndAlso String.Equals(text.Substring(0, text.IndexOf("="c)).Trim(), key, StringComparison.OrdinalIgnoreCase) Then Return i
            End If
        Next
        Return -1
    End Function
End Class
