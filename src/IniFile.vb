Imports System.IO

''' <summary>
''' Reads and writes a Windows INI file: [Section] lines and key=value lines. Section and key names
''' match without regard to case. A missing file, section or key gives the default; a write creates
''' what is missing and keeps every other line of the file as it was.
''' </summary>
Public Class IniFile

    ''' <summary>
    ''' Path of the INI file. No content is held between calls: each read loads the file anew, and
    ''' each write replaces the whole file.
    ''' </summary>
    Private c_strPath As String

    Public Sub New(ByVal strPath As String)
        c_strPath = strPath
    End Sub

    Private Function ReadLines() As List(Of String)
        ' A missing file reads as no lines, so Find reports no section, and the first write
        ' creates the file.
        If File.Exists(c_strPath) Then Return New List(Of String)(File.ReadAllLines(c_strPath))
        Return New List(Of String)
    End Function

    Private Shared Function IsSection(ByVal strLine As String, ByRef strName As String) As Boolean
        strLine = strLine.Trim()
        ' The trimmed line must both start with [ and end with ], and the name inside is trimmed
        ' too, so "[ Email ]" gives the name "Email".
        If strLine.StartsWith("[") And strLine.EndsWith("]") Then
            strName = strLine.Substring(1, strLine.Length - 2).Trim()
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Finds the section's header line and the key's line in it; -1 where either is missing.
    ''' intEnd is the index after the section's last key=value line.
    ''' </summary>
    Private Shared Sub Find(ByVal lines As List(Of String), ByVal strSection As String, ByVal strKey As String, _
                            ByRef intSection As Integer, ByRef intKey As Integer, ByRef intEnd As Integer)
        Dim strName As String = ""
        Dim intPos As Integer
        intSection = -1
        intKey = -1
        intEnd = -1
        For i As Integer = 0 To lines.Count - 1
            If IsSection(lines(i), strName) Then
                ' Once the wanted section is found, the next header ends the scan, so a later
                ' section with the same name is never searched.
                If intSection >= 0 Then Exit For
                If String.Equals(strName, strSection, StringComparison.OrdinalIgnoreCase) Then
                    intSection = i
                    intEnd = i + 1
                End If
            ElseIf intSection >= 0 Then
                intPos = lines(i).IndexOf("="c)
                ' Lines without '=' or starting with it (intPos 0) are skipped and never move
                ' intEnd. For "[A]", "x=1", "", "[B]", intEnd stays 2, before the blank line.
                If intPos > 0 Then
                    intEnd = i + 1
                    ' intKey < 0 keeps the first match when a key appears twice in the section.
                    If intKey < 0 AndAlso String.Equals(lines(i).Substring(0, intPos).Trim(), strKey, StringComparison.OrdinalIgnoreCase) Then
                        intKey = i
                    End If
                End If
            End If
        Next
    End Sub

    Public Function GetString(ByVal strSection As String, ByVal strKey As String, ByVal strDefault As String) As String
        Dim lines As List(Of String) = ReadLines()
        Dim intSection, intKey, intEnd As Integer
        Find(lines, strSection, strKey, intSection, intKey, intEnd)
        If intKey < 0 Then Return strDefault
        ' The value is everything after the first '=', trimmed, so "Name = a=b " gives "a=b".
        Return lines(intKey).Substring(lines(intKey).IndexOf("="c) + 1).Trim()
    End Function

    Public Function GetInteger(ByVal strSection As String, ByVal strKey As String, ByVal intDefault As Integer) As Integer
        Dim intValue As Integer
        ' A missing key gives "", which TryParse rejects, so a missing value and one such as "12x"
        ' both return the default.
        If Integer.TryParse(GetString(strSection, strKey, ""), intValue) Then Return intValue
        Return intDefault
    End Function

    Public Function GetBoolean(ByVal strSection As String, ByVal strKey As String, ByVal blnDefault As Boolean) As Boolean
        Dim blnValue As Boolean
        ' Boolean.TryParse accepts only "True" or "False" (any case), so "1" or "yes" gives the
        ' default.
        If Boolean.TryParse(GetString(strSection, strKey, ""), blnValue) Then Return blnValue
        Return blnDefault
    End Function

    Public Sub WriteString(ByVal strSection As String, ByVal strKey As String, ByVal strValue As String)
        Dim lines As List(Of String) = ReadLines()
        Dim intSection, intKey, intEnd As Integer
        ' The written line has no spaces around '=' and uses the key's spelling as passed, even
        ' when it replaces a line with a different case.
        Dim strLine As String = strKey & "=" & strValue
        Find(lines, strSection, strKey, intSection, intKey, intEnd)
        If intKey >= 0 Then
            lines(intKey) = strLine
        ElseIf intSection >= 0 Then
            ' intEnd puts the new key after the section's last key=value line, or right after the
            ' header when the section has no keys.
            lines.Insert(intEnd, strLine)
        Else
            ' A missing section is appended at the end of the file, with the key under it.
            lines.Add("[" & strSection & "]")
            lines.Add(strLine)
        End If
        File.WriteAllLines(c_strPath, lines)
    End Sub

    Public Sub WriteInteger(ByVal strSection As String, ByVal strKey As String, ByVal intValue As Integer)
        WriteString(strSection, strKey, CStr(intValue))
    End Sub

    Public Sub WriteBoolean(ByVal strSection As String, ByVal strKey As String, ByVal blnValue As Boolean)
        ' ToString gives "True" or "False", which GetBoolean reads back.
        WriteString(strSection, strKey, blnValue.ToString())
    End Sub

End Class
