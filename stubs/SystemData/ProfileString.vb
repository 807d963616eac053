' Stand-in for the kernel32 functions GetPrivateProfileString and WritePrivateProfileString
' (a Windows DLL): managed functions of the same names and call shape that read and write the
' INI file as text, one "[section]" and then "key=value" lines.
Imports System.IO
Imports System.Text

Module ProfileString

    Private Function IniPath(lpFileName As String) As String
        Return lpFileName.Replace("\"c, Path.DirectorySeparatorChar)
    End Function

    Private Function ReadLines(lpFileName As String) As List(Of String)
        If Not File.Exists(IniPath(lpFileName)) Then Return New List(Of String)
        Return New List(Of String)(File.ReadAllLines(IniPath(lpFileName), Encoding.UTF8))
    End Function

    ''' <summary>Index of the section's header line, or -1.</summary>
    Private Function SectionLine(Lines As List(Of String), Section As String) As Integer
        Return Lines.FindIndex(Function(L) String.Equals(L.Trim, "[" & Section & "]", StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>Index of the key's line inside the section starting at Start, or -1.</summary>
    Private Function KeyLine(Lines As List(Of String), Start As Integer, Key As String) As Integer
        For I = Start + 1 To Lines.Count - 1
            If Lines(I).Trim.StartsWith("[") Then Exit For
            Dim Pos = Lines(I).IndexOf("="c)
            If Pos > 0 AndAlso String.Equals(Lines(I).Substring(0, Pos).Trim, Key, StringComparison.OrdinalIgnoreCase) Then Return I
        Next
        Return -1
    End Function

    ''' <summary>Copies the value, or lpDefault, into lpReturnedString followed by a null character; returns its length.</summary>
    Public Function GetPrivateProfileString(lpApplicationname As String, lpKeyName As String, lpDefault As String, ByRef lpReturnedString As String, nSize As Integer, lpFileName As String) As Integer
        Dim Lines = ReadLines(lpFileName)
        Dim Value = lpDefault
        Dim Section = SectionLine(Lines, lpApplicationname)
        If Section >= 0 Then
            Dim Key = KeyLine(Lines, Section, lpKeyName)
            If Key >= 0 Then Value = Lines(Key).Substring(Lines(Key).IndexOf("="c) + 1).Trim
        End If
        If Value.Length > nSize - 1 Then Value = Value.Substring(0, nSize - 1)
        lpReturnedString = Value & vbNullChar & lpReturnedString.Substring(Math.Min(lpReturnedString.Length, Value.Length + 1))
        Return Value.Length
    End Function

    ''' <summary>Writes or replaces the key in its section, adding either where missing.</summary>
    Public Function WritePrivateProfileString(lpApplicationname As String, lpKeyName As String, lsString As String, lplFilename As String) As Integer
        Dim Lines = ReadLines(lplFilename)
        Dim Section = SectionLine(Lines, lpApplicationname)
        If Section < 0 Then
            Lines.Add("[" & lpApplicationname & "]")
            Section = Lines.Count - 1
        End If
        Dim Key = KeyLine(Lines, Section, lpKeyName)
        If Key >= 0 Then
            Lines(Key) = lpKeyName & "=" & lsString
        Else
            Dim Last = Section
            While Last + 1 < Lines.Count AndAlso Not Lines(Last + 1).Trim.StartsWith("[")
                Last += 1
            End While
            Lines.Insert(Last + 1, lpKeyName & "=" & lsString)
        End If
        File.WriteAllLines(IniPath(lplFilename), Lines, New UTF8Encoding(False))
        Return 1
    End Function
End Module
