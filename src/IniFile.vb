Imports System.IO

''' <summary>
''' Reads and writes "key=value" lines under "[section]" headers of an INI file, in managed code.
''' A missing file, section or key gives the default; a write changes the key in place, or adds it
''' (and its section), and keeps every other line.
''' </summary>
Public Class IniFile
    ''' <summary>
    ''' Only the path is kept; ReadLines rereads the file on every call, so each Get sees the file
    ''' as it is now and edits made elsewhere between calls are not lost.
    ''' </summary>
    Private ReadOnly FilePath As String

    Public Sub New(ByVal path As String)
        FilePath = path
    End Sub

    Public Function GetString(ByVal section As String, ByVal key As String, ByVal defaultValue As String) As String
        Dim lines As List(Of String) = ReadLines()
        Dim index As Integer = FindKey(lines, section, key)
        If index < 0 Then Return defaultValue
        ' FindKey only returns lines that contain '=', so this is everything after the first '=',
        ' trimmed; for example "a = b=c " gives "b=c".
        Return lines(index).Substring(lines(index).IndexOf("="c) + 1).Trim()
    End Function

    Public Function GetInteger(ByVal section As String, ByVal key As String, ByVal defaultValue As Integer) As Integer
        Dim value As Integer
        ' A missing key gives "", which fails TryParse just as text that is not a number does, so
        ' both give defaultValue.
        If Integer.TryParse(GetString(section, key, ""), value) Then Return value
        Return defaultValue
    End Function

    Public Sub WriteString(ByVal section As String, ByVal key As String, ByVal value As String)
        Dim lines As List(Of String) = ReadLines()
        Dim index As Integer = FindKey(lines, section, key)
        If index >= 0 Then
            ' The whole line is rebuilt, so any spaces around '=' or indentation in the old line
            ' are dropped.
            lines(index) = key & "=" & value
        Else
            Dim sectionIndex As Integer = lines.FindIndex(Function(l) IsSection(l, section))
            If sectionIndex < 0 Then
                lines.Add("[" & section & "]")
                sectionIndex = lines.Count - 1
            End If
            ' Steps to the next header, so the new key goes after everything already in the
            ' section, including trailing blank lines. For example, in "[a]", "x=1", "[b]", it
            ' lands at index 2, just before "[b]".
            Dim insertAt As Integer = sectionIndex + 1
            While insertAt < lines.Count AndAlso Not lines(insertAt).Trim().StartsWith("[")
                insertAt += 1
            End While
            lines.Insert(insertAt, key & "=" & value)
        End If
        File.WriteAllLines(FilePath, lines)
    End Sub

    Public Sub WriteInteger(ByVal section As String, ByVal key As String, ByVal value As Integer)
        WriteString(section, key, CStr(value))
    End Sub

    Private Function ReadLines() As List(Of String)
        ' A missing file reads as no lines, so the first write creates it holding only the new
        ' section and key.
        If Not File.Exists(FilePath) Then Return New List(Of String)
        Return File.ReadAllLines(FilePath).ToList()
    End Function

    Private Shared Function IsSection(ByVal line As String, ByVal section As String) As Boolean
        Return String.Equals(line.Trim(), "[" & section & "]", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>The line index of key inside section, or -1.</summary>
    Private Shared Function FindKey(ByVal lines As List(Of String), ByVal section As String, ByVal key As String) As Integer
        Dim inSection As Boolean = False
        For i As Integer = 0 To lines.Count - 1
            ' Lines without '=' are skipped. Otherwise the part before the first '=' is trimmed
            ' and compared to key ignoring case. The first match wins, even when the section
            ' header appears twice.
            Dim line As String = lines(i).Trim()
            If line.StartsWith("[") Then
                inSection = IsSection(line, section)
            ElseIf inSection AndAlso line.Contains("=") AndAlso
                String.Equals(line.Substring(0, line.IndexOf("="c)).Trim(), key, StringComparison.OrdinalIgnoreCase) Then
                Return i
            End If
        Next
        Return -1
    End Function
End Class
