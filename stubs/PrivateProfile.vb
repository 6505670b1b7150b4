' Stand-in for Windows' INI calls GetPrivateProfileString and WritePrivateProfileString
' (kernel32), which this machine can't load: the same names and parameters, reading and writing
' a plain INI file of [Section] and Key=Value lines.
Imports System.IO

Module PrivateProfile

    ''' <summary>
    ''' Puts the key's value, or lpDefault when the key is missing, into lpReturnedString, at most
    ''' nSize - 1 characters, and returns how many characters it put there.
    ''' </summary>
    Public Function GetPrivateProfileString(ByVal lpApplicationName As String, _
             ByVal lpKeyName As String, ByVal lpDefault As String, _
             ByRef lpReturnedString As String, ByVal nSize As Integer, _
             ByVal lpFileName As String) As Integer
        Dim Lines As List(Of String) = ReadIni(lpFileName)
        Dim SectionEnd As Integer
        Dim i As Integer = FindKey(Lines, lpApplicationName, lpKeyName, SectionEnd)
        Dim Value As String = lpDefault

        If i >= 0 Then Value = Trim(Mid(Lines(i), InStr(Lines(i), "=") + 1))
        lpReturnedString = Left(Value, nSize - 1)
        Return Len(lpReturnedString)
    End Function

    ''' <summary>
    ''' Replaces the key's line, or adds it at the end of its section, making the section and the
    ''' file as needed.
    ''' </summary>
    Public Function WritePrivateProfileString(ByVal lpApplicationName As String, _
              ByVal lpKeyName As String, ByVal lpString As String, _
              ByVal lplFileName As String) As Long
        Dim Lines As List(Of String) = ReadIni(lplFileName)
        Dim SectionEnd As Integer
        Dim i As Integer = FindKey(Lines, lpApplicationName, lpKeyName, SectionEnd)

        If i >= 0 Then
            Lines(i) = lpKeyName & "=" & lpString
        ElseIf SectionEnd >= 0 Then
            Lines.Insert(SectionEnd, lpKeyName & "=" & lpString)
        Else
            Lines.Add("[" & lpApplicationName & "]")
            Lines.Add(lpKeyName & "=" & lpString)
        End If
        File.WriteAllLines(lplFileName, Lines)
        Return 1
    End Function

    Private Function ReadIni(ByVal FileName As String) As List(Of String)
        If File.Exists(FileName) Then Return New List(Of String)(File.ReadAllLines(FileName))
        Return New List(Of String)
    End Function

    ''' <summary>
    ''' Returns the index of the key's line in the section, or -1. SectionEnd is the index after
    ''' the section's last line, or -1 when there is no such section. Names match in any case.
    ''' </summary>
    Private Function FindKey(ByVal Lines As List(Of String), ByVal Section As String, ByVal Key As String, ByRef SectionEnd As Integer) As Integer
        Dim InSection As Boolean = False
        Dim i As Integer

        SectionEnd = -1
        For i = 0 To Lines.Count - 1
            Dim Line As String = Trim(Lines(i))
            If Line.StartsWith("[") Then
                InSection = String.Equals(Line, "[" & Section & "]", StringComparison.OrdinalIgnoreCase)
                If InSection Then SectionEnd = i + 1
            ElseIf InSection And Line <> "" Then
                If String.Equals(Trim(Split(Line, "=")(0)), Key, StringComparison.OrdinalIgnoreCase) Then Return i
                SectionEnd = i + 1
            End If
        Next
        Return -1
    End Function

End Module
