' Stands in for SQL Server: turns the program's T-SQL into SQLite's dialect, only where SQLite
' lacks what T-SQL has. Everything else is run as written.
Imports System.Text.RegularExpressions

Public Module SqlText
    Private Const Literal As String = "('(?:[^']|'')*')"

    Public Function Translate(sql As String, Optional paramNames As IEnumerable(Of String) = Nothing) As String
        Dim s As String = Regex.Replace(sql, "\bdbo\.", "", RegexOptions.IgnoreCase)
        ' LEFT is a keyword in SQLite; LEFT(x, n) becomes the function _LEFT.
        s = Regex.Replace(s, "\bLEFT\s*\(", "_LEFT(", RegexOptions.IgnoreCase)
        ' DDL: (max) lengths and getdate() defaults.
        s = Regex.Replace(s, "\(\s*max\s*\)", "", RegexOptions.IgnoreCase)
        s = Regex.Replace(s, "\bgetdate\(\)", "datetime('now','localtime')", RegexOptions.IgnoreCase)
        ' + beside a quoted string is string concatenation.
        s = Regex.Replace(s, Literal & "\s*\+", "$1 ||")
        s = Regex.Replace(s, "\+\s*" & Literal, "|| $1")
        ' TOP n becomes LIMIT n at the end of the statement.
        Dim top As Match = Regex.Match(s, "\bSELECT\s+TOP\s*\(?\s*(\d+)\s*\)?", RegexOptions.IgnoreCase)
        If top.Success Then
            s = s.Remove(top.Index, top.Length).Insert(top.Index, "SELECT ")
            s = s.TrimEnd().TrimEnd(";"c) & " LIMIT " & top.Groups(1).Value
        End If
        ' Parameter names are matched without case, as SQL Server does.
        If paramNames IsNot Nothing Then
            Dim names As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each n As String In paramNames
                names(n) = n
            Next
            s = Regex.Replace(s, "@\w+", Function(m) If(names.ContainsKey(m.Value), names(m.Value), m.Value))
        End If
        Return s
    End Function
End Module
