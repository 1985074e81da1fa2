''' <summary>Reads and writes plain ini files ([Section] lines and key=value lines).</summary>
Module Iniwork

    ''' <summary>
    ''' A missing file reads as no lines. Reads then return their defaults, and writeINI starts a
    ''' new file.
    ''' </summary>
    Private Function ReadLines(ByVal sFile As String) As List(Of String)
        If IO.File.Exists(sFile) Then Return New List(Of String)(IO.File.ReadAllLines(sFile))
        Return New List(Of String)
    End Function

    ''' <summary>Finds the line of a section's header, or -1.</summary>
    Private Function FindSection(ByVal Lines As List(Of String), ByVal Section As String) As Integer
        For i As Integer = 0 To Lines.Count - 1
            ' Headers are compared trimmed and without case, so "  [main]" matches section "Main".
            ' When a section appears twice, the first one wins.
            If String.Equals(Lines(i).Trim, "[" & Section & "]", StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

    ''' <summary>Finds a key's line inside the section that starts at iSection, or -1; iEnd gets the section's end.</summary>
    Private Function FindKey(ByVal Lines As List(Of String), ByVal iSection As Integer, ByVal Key As String, ByRef iEnd As Integer) As Integer
        ' The end starts at Lines.Count, so the last section ends at the end of the file.
        iEnd = Lines.Count
        For i As Integer = iSection + 1 To Lines.Count - 1
            Dim s As String = Lines(i).Trim
            If s.StartsWith("[") And s.EndsWith("]") Then iEnd = i : Exit For
            Dim p As Integer = s.IndexOf("="c)
            ' The test p > 0 skips lines with no "=" or with an empty key. The first line whose
            ' trimmed key matches without case wins.
            If p > 0 AndAlso String.Equals(s.Substring(0, p).Trim, Key, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

    Public Function sGetINI(ByVal sINIFile As String, ByVal sSection As String, ByVal sKey As String, ByVal sDefault As String) As String
        Dim Lines As List(Of String) = ReadLines(sINIFile)
        Dim iSection As Integer = FindSection(Lines, sSection)
        If iSection < 0 Then Return sDefault
        Dim iEnd As Integer
        Dim iKey As Integer = FindKey(Lines, iSection, sKey, iEnd)
        If iKey < 0 Then Return sDefault
        ' The value is everything after the first "=", trimmed: "Path = C:\a=b " gives "C:\a=b".
        Return Lines(iKey).Substring(Lines(iKey).IndexOf("="c) + 1).Trim
    End Function

    ''' <summary>Sets a key's value, making the file and section as needed; with bDelete the key is removed.</summary>
    Public Sub writeINI(ByVal sINIFile As String, ByVal sSection As String, ByVal sKey As String, ByVal sValue As String, ByVal bDelete As Boolean)
        Dim Lines As List(Of String) = ReadLines(sINIFile)
        Dim iSection As Integer = FindSection(Lines, sSection)
        If iSection < 0 Then
            ' Deleting from a missing section changes nothing and creates no file.
            If bDelete Then Exit Sub
            Lines.Add("[" & sSection & "]")
            iSection = Lines.Count - 1
        End If
        Dim iEnd As Integer
        Dim iKey As Integer = FindKey(Lines, iSection, sKey, iEnd)
        If bDelete Then
            If iKey >= 0 Then Lines.RemoveAt(iKey)
        ElseIf iKey >= 0 Then
            ' An existing line is rewritten as key=value with no spaces, using the caller's
            ' spelling of the key.
            Lines(iKey) = sKey & "=" & sValue
        Else
            ' A new key goes in at the section's end, just before the next header. For ["[A]",
            ' "x=1", "[B]"], adding y to A inserts it at index 2.
            Lines.Insert(iEnd, sKey & "=" & sValue)
        End If
        Dim sFolder As String = IO.Path.GetDirectoryName(sINIFile)
        ' A bare file name has no folder part, so no folder is made. "Data\Config.set" creates
        ' Data relative to the current directory.
        If sFolder <> "" AndAlso Not IO.Directory.Exists(sFolder) Then IO.Directory.CreateDirectory(sFolder)
        ' Every write rewrites the whole file from the edited lines.
        IO.File.WriteAllLines(sINIFile, Lines.ToArray)
    End Sub

    ''' <summary>The names of every key of a section (none when the section is absent).</summary>
    Public Function sGetINIAllKeyInSection(ByVal sINIFile As String, ByVal sSection As String) As String()
        Dim Lines As List(Of String) = ReadLines(sINIFile)
        Dim iSection As Integer = FindSection(Lines, sSection)
        If iSection < 0 Then Return New String() {}
        Dim Keys As New List(Of String)
        For i As Integer = iSection + 1 To Lines.Count - 1
            Dim s As String = Lines(i).Trim
            If s.StartsWith("[") And s.EndsWith("]") Then Exit For
            ' Keys are trimmed, and a name that appears twice is returned twice.
            If s.IndexOf("="c) > 0 Then Keys.Add(s.Substring(0, s.IndexOf("="c)).Trim)
        Next
        Return Keys.ToArray
    End Function
End Module
