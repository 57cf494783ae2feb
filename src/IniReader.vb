''' <summary>
''' Reads and writes a plain INI file ([SECTION] lines, key=value lines). Section and key names
''' compare without regard to case. Every call reads or writes the file itself, so two readers on
''' one file see each other's changes.
''' </summary>
Public Class IniReader

    ''' <summary>
    ''' Path given to the constructor; nothing is opened here, only on each read or write.
    ''' </summary>
    Private ReadOnly FileName As String

    Public Sub New(ByVal file As String)
        FileName = file
    End Sub

    Public Function ReadString(ByVal section As String, ByVal key As String, ByVal defaultValue As String) As String
        Dim lines As List(Of String) = ReadLines()
        Dim index As Integer = FindKey(lines, section, key)
        If index < 0 Then Return defaultValue
        ' The value is the text after the line's first "=", trimmed, so "Path = /music " gives
        ' "/music". A key with nothing after "=" gives "" rather than defaultValue.
        Return lines(index).Substring(lines(index).IndexOf("="c) + 1).Trim
    End Function

    Public Function ReadInteger(ByVal section As String, ByVal key As String, ByVal defaultValue As Integer) As Integer
        Dim value As Integer
        ' Anything Integer.TryParse rejects, such as "MP3" or an empty value, gives defaultValue.
        If Integer.TryParse(ReadString(section, key, ""), value) Then Return value
        Return defaultValue
    End Function

    Public Function ReadBoolean(ByVal section As String, ByVal key As String, ByVal defaultValue As Boolean) As Boolean
        Dim value As Boolean
        ' Boolean.TryParse takes "True" or "false" in any case but not "1", so only such text
        ' overrides defaultValue.
        If Boolean.TryParse(ReadString(section, key, ""), value) Then Return value
        Return defaultValue
    End Function

    Public Sub Write(ByVal section As String, ByVal key As String, ByVal value As Object)
        Dim lines As List(Of String) = ReadLines()
        Dim entry As String = key & "=" & value.ToString
        Dim index As Integer = FindKey(lines, section, key)
        If index >= 0 Then
            lines(index) = entry
        Else
            ' A new key goes straight under its section's header, ahead of the keys already there.
            ' A missing section is appended, with the key, at the end of the file.
            Dim start As Integer = FindSection(lines, section)
            If start < 0 Then
                lines.Add("[" & section & "]")
                lines.Add(entry)
            Else
                lines.Insert(start + 1, entry)
            End If
        End If
        ' The whole file is rewritten on every write, and a missing file is created here.
        IO.File.WriteAllLines(FileName, lines)
    End Sub

    Private Function ReadLines() As List(Of String)
        If Not IO.File.Exists(FileName) Then Return New List(Of String)
        Return New List(Of String)(IO.File.ReadAllLines(FileName))
    End Function

    Private Function FindSection(ByVal lines As List(Of String), ByVal section As String) As Integer
        For i As Integer = 0 To lines.Count - 1
            ' The first matching header wins, so a repeated section further down is never read.
            If String.Equals(lines(i).Trim, "[" & section & "]", StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

    Private Function FindKey(ByVal lines As List(Of String), ByVal section As String, ByVal key As String) As Integer
        Dim start As Integer = FindSection(lines, section)
        If start < 0 Then Return -1
        For i As Integer = start + 1 To lines.Count - 1
            Dim line As String = lines(i).Trim
            ' The section ends at the next line that starts with "[".
            If line.StartsWith("[") Then Exit For
            Dim equals As Integer = line.IndexOf("="c)
            ' equals > 0 skips lines with no "=" or nothing before it. The first match in the
            ' section is the one both read and overwritten.
            If equals > 0 AndAlso String.Equals(line.Substring(0, equals).Trim, key, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

End Class
