' Stands in for kernel32's GetPrivateProfileString/WritePrivateProfileString: reads and writes the INI file, the text handed back through lpReturnedString.
Imports System.IO

Module PrivateProfile
    ' Line index of "key=" in section (or of "[section]" when key is Nothing); -1 when absent.
    Private Function FindLine(ByVal lines As List(Of String), ByVal section As String, ByVal key As String) As Integer
        Dim inSection As Boolean = False
        For i As Integer = 0 To lines.Count - 1
            Dim t As String = lines(i).Trim()
            If t.StartsWith("[") AndAlso t.EndsWith("]") Then
                inSection = String.Equals(t.Substring(1, t.Length - 2).Trim(), section, StringComparison.OrdinalIgnoreCase)
                If inSection AndAlso key Is Nothing Then Return i
            ElseIf inSection AndAlso key IsNot Nothing AndAlso t.Contains("=") Then
                If String.Equals(t.Substring(0, t.IndexOf("=")).Trim(), key, StringComparison.OrdinalIgnoreCase) Then Return i
            End If
        Next
        Return -1
    End Function

    Private Function ReadLines(ByVal lpFileName As String) As List(Of String)
        If File.Exists(lpFileName) Then Return New List(Of String)(File.ReadAllLines(lpFileName))
        Return New List(Of String)
    End Function

    ''' <summary>
    ''' A null key name returns the section's header line, where Windows returns the section's key
    ''' names; enclosing quotes are kept, which Windows drops.
    ''' </summary>
    Public Function GetPrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByRef lpReturnedString As String, ByVal nSize As Int32, ByVal lpFileName As String) As Int32
        Dim lines As List(Of String) = ReadLines(lpFileName)
        Dim i As Integer = FindLine(lines, lpApplicationName, lpKeyName)
        Dim value As String = lpDefault
        If i >= 0 Then value = lines(i).Substring(lines(i).IndexOf("=") + 1).Trim()
        If value.Length > nSize - 1 Then value = value.Substring(0, nSize - 1)
        lpReturnedString = value
        Return value.Length
    End Function

    ''' <summary>
    ''' A null string leaves "key=" and a null key overwrites the section header, where Windows
    ''' deletes the key or the section.
    ''' </summary>
    Public Function WritePrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Int32
        Try
            Dim lines As List(Of String) = ReadLines(lpFileName)
            Dim i As Integer = FindLine(lines, lpApplicationName, lpKeyName)
            If i >= 0 Then
                lines(i) = lpKeyName & "=" & lpString
            Else
                i = FindLine(lines, lpApplicationName, Nothing)
                If i < 0 Then
                    lines.Add("[" & lpApplicationName & "]")
                    i = lines.Count - 1
                End If
                ' after the section's last entry
                Dim j As Integer = i + 1
                Do While j < lines.Count AndAlso Not lines(j).Trim().StartsWith("[")
                    If lines(j).Trim() <> "" Then i = j
                    j += 1
                Loop
                lines.Insert(i + 1, lpKeyName & "=" & lpString)
            End If
            File.WriteAllLines(lpFileName, lines.ToArray())
            Return 1
        Catch ex As Exception
            Return 0
        End Try
    End Function
End Module
