' Stands in for the Jet and SQL Server SQL dialects behind OLE DB: turns the callers' SQL and values into SQLite's.
' Stored forms: a date is 'yyyy-MM-dd' at midnight, else 'yyyy-MM-dd HH:mm:ss'; a GUID is lower-case text without braces;
' Yes/No is -1/0. Date and GUID values are brought to these forms wherever written: Date/Guid/Boolean parameters,
' string parameters and quoted literals that look like a date or GUID, #date# literals and bare {guid} values.
Imports System.Globalization
Imports System.Text.RegularExpressions

Namespace Global.System.Data.OleDb
    Friend NotInheritable Class OleDbSql
        Private Shared ReadOnly DateRx As New Regex("^(\d{1,4}[-/.]\d{1,2}[-/.]\d{1,4}|[A-Za-z]{3,9}\.? \d{1,2},? \d{4}|\d{1,2}[- ][A-Za-z]{3,9}[- ]\d{2,4})( +\d{1,2}:\d{2}(:\d{2})?( *[AaPp][Mm])?)?$")
        Private Shared ReadOnly GuidRx As New Regex("^\{?[0-9A-Fa-f]{8}(-[0-9A-Fa-f]{4}){3}-[0-9A-Fa-f]{12}\}?$")

        ' A value as it is stored and compared.
        Public Shared Function Normalize(ByVal value As Object) As Object
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return DBNull.Value
            If TypeOf value Is DateTime Then Return DateText(CType(value, DateTime))
            If TypeOf value Is Guid Then Return value.ToString()
            If TypeOf value Is Boolean Then Return If(CBool(value), -1, 0)
            If TypeOf value Is String Then
                Dim s As String = CStr(value).Trim(), d As DateTime
                If DateRx.IsMatch(s) AndAlso (DateTime.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.None, d) OrElse
                    DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, d)) Then Return DateText(d)
                If GuidRx.IsMatch(s) Then Return New Guid(s).ToString()
            End If
            Return value
        End Function

        Private Shared Function DateText(ByVal d As DateTime) As String
            Return d.ToString(If(d.TimeOfDay = TimeSpan.Zero, "yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss"), CultureInfo.InvariantCulture)
        End Function

        Private Shared Function Quote(ByVal s As Object) As String
            Return "'" & CStr(s).Replace("'", "''") & "'"
        End Function

        ' SQLite text of a Jet or T-SQL statement: TOP n, & and string +, #date#, {guid} and literals as above.
        Public Shared Function Translate(ByVal sql As String) As String
            Dim t As New List(Of String), i As Integer = 0, n As Integer = sql.Length
            Do While i < n
                Dim c As Char = sql(i), j As Integer = i + 1
                If c = "'"c Then
                    Do While j < n AndAlso Not (sql(j) = "'"c AndAlso (j + 1 = n OrElse sql(j + 1) <> "'"c))
                        j += If(sql(j) = "'"c, 2, 1)
                    Loop
                    If j >= n Then Throw New InvalidOperationException("Unclosed quotation mark in query expression: " & sql.Substring(i))
                    t.Add(Quote(Normalize(sql.Substring(i + 1, j - i - 1).Replace("''", "'"))))
                    j += 1
                ElseIf c = "#"c OrElse c = "{"c Then
                    j = sql.IndexOf(If(c = "#"c, "#"c, "}"c), i + 1) + 1
                    If j = 0 Then Throw New InvalidOperationException("Syntax error in query expression: " & sql.Substring(i))
                    Dim v As Object = Normalize(sql.Substring(If(c = "#"c, i + 1, i), j - i - If(c = "#"c, 2, 0)))
                    If TypeOf v IsNot String Then Throw New InvalidOperationException("Syntax error in date or GUID: " & sql.Substring(i, j - i))
                    t.Add(Quote(v))
                ElseIf c = "["c Then
                    j = sql.IndexOf("]"c, i) + 1
                    If j = 0 Then j = n
                    t.Add(sql.Substring(i, j - i))
                ElseIf Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse Char.IsWhiteSpace(c) Then
                    Do While j < n AndAlso If(Char.IsWhiteSpace(c), Char.IsWhiteSpace(sql(j)), Char.IsLetterOrDigit(sql(j)) OrElse sql(j) = "_"c OrElse sql(j) = "."c)
                        j += 1
                    Loop
                    t.Add(sql.Substring(i, j - i))
                Else
                    t.Add(c.ToString())
                End If
                i = j
            Loop

            Dim limit As String = Nothing
            For k As Integer = 0 To t.Count - 1
                Dim p As Integer = Near(t, k, -1), q As Integer = Near(t, k, 1)
                If t(k) = "&" Then
                    ' Jet's & takes Null as "" and a whole number without ".0".
                    t(k) = "||"
                    If p >= 0 AndAlso IsName(t(p)) Then t(p) = JetText(t(p))
                    If q >= 0 AndAlso IsName(t(q)) Then t(q) = JetText(t(q))
                ElseIf t(k) = "+" AndAlso ((p >= 0 AndAlso t(p).StartsWith("'")) OrElse (q >= 0 AndAlso t(q).StartsWith("'"))) Then
                    t(k) = "||"
                ElseIf String.Equals(t(k), "TOP", StringComparison.OrdinalIgnoreCase) AndAlso p >= 0 AndAlso q >= 0 AndAlso
                    (String.Equals(t(p), "SELECT", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(t(p), "DISTINCT", StringComparison.OrdinalIgnoreCase)) AndAlso
                    Regex.IsMatch(t(q), "^\d+$") Then
                    limit = t(q)
                    t(k) = "" : t(q) = ""
                End If
            Next
            Dim r As String = String.Concat(t)
            If limit IsNot Nothing Then r = r.TrimEnd().TrimEnd(";"c) & " LIMIT " & limit
            Return r
        End Function

        ' Index of the nearest token before (d = -1) or after (d = 1) k that is not blank; -1 if none.
        Private Shared Function Near(ByVal t As List(Of String), ByVal k As Integer, ByVal d As Integer) As Integer
            k += d
            Do While k >= 0 AndAlso k < t.Count AndAlso t(k).Trim() = ""
                k += d
            Loop
            Return If(k >= 0 AndAlso k < t.Count, k, -1)
        End Function

        Private Shared Function IsName(ByVal s As String) As Boolean
            Return (Char.IsLetter(s(0)) OrElse s(0) = "_"c OrElse s(0) = "["c) AndAlso Not s.StartsWith("(CASE")
        End Function

        Private Shared Function JetText(ByVal name As String) As String
            Return "(CASE WHEN typeof(" & name & ")='real' THEN printf('%.15g'," & name & ") ELSE ifnull(" & name & ",'') END)"
        End Function
    End Class
End Namespace
