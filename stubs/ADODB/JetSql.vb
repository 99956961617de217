' ADODB stand-in (see ADODB.vbproj): turns the Jet SQL the callers send into SQLite SQL. SQLite already takes
' [bracketed] names, LIKE with % and _, IIf and TRUE/FALSE; what it lacks is changed here: a bare table name as the
' source, DELETE * FROM, "double-quoted" string literals, #date# literals and & joins of strings.
Imports System.Text
Imports System.Text.RegularExpressions

Friend Module JetSql

    Friend Function ToSqlite(ByVal jet As String) As String
        Dim s As String = jet.Trim()
        If s.EndsWith(";") Then s = s.Substring(0, s.Length - 1).TrimEnd()
        ' a bare table or saved query name opens the whole table
        If Regex.IsMatch(s, "^\[?[\w ]+\]?$") AndAlso Not Regex.IsMatch(s, "^(select|delete|update|insert|create|drop|alter)\s", RegexOptions.IgnoreCase) Then
            Return "SELECT * FROM [" & s.Trim("["c, "]"c) & "]"
        End If
        Dim sb As New StringBuilder(s.Length + 16)
        Dim i As Integer = 0
        Do While i < s.Length
            Dim c As Char = s(i)
            Select Case c
                Case "'"c, """"c
                    ' a string literal in either quote; written out in single quotes
                    Dim j As Integer = i + 1
                    Dim lit As New StringBuilder()
                    Do While j < s.Length
                        If s(j) = c Then
                            If j + 1 < s.Length AndAlso s(j + 1) = c Then
                                lit.Append(c) : j += 2 : Continue Do
                            End If
                            Exit Do
                        End If
                        lit.Append(s(j)) : j += 1
                    Loop
                    sb.Append("'").Append(lit.ToString().Replace("'", "''")).Append("'")
                    i = j + 1
                Case "["c
                    Dim j As Integer = s.IndexOf("]"c, i)
                    If j < 0 Then j = s.Length - 1
                    sb.Append(s, i, j - i + 1)
                    i = j + 1
                Case "&"c
                    sb.Append("||")
                    i += 1
                Case "#"c
                    Dim j As Integer = s.IndexOf("#"c, i + 1)
                    Dim d As Date
                    If j > i AndAlso Date.TryParse(s.Substring(i + 1, j - i - 1), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) Then
                        sb.Append("'").Append(d.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)).Append("'")
                        i = j + 1
                    Else
                        sb.Append(c) : i += 1
                    End If
                Case Else
                    sb.Append(c) : i += 1
            End Select
        Loop
        s = sb.ToString()
        s = Regex.Replace(s, "^\s*delete\s+(\[?\w+\]?\.)?\*\s+from\s", "DELETE FROM ", RegexOptions.IgnoreCase)
        Return s
    End Function

End Module
