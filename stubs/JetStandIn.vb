' Stand-in for Microsoft Jet/Access through OleDb, which does not exist under Mono on Linux.
' The same database file path is opened as an SQLite database through Mono.Data.Sqlite, and the Access SQL
' that the site sends is made SQLite's: SELECT TOP n -> LIMIT n at the end of its own SELECT (subqueries too),
' ? and @name placeholders bound by position whatever name the caller gives, @@IDENTITY -> last_insert_rowid(),
' text + 'literal' -> ||, a date-time literal in the culture's general form (a Now written into the SQL) ->
' yyyy-MM-dd HH:mm:ss, the sortable form that Access keeps and the schema's defaults use.
' functionubb's system_conn/system_cmd/tables/scalar hand these objects to the pages.
Imports Mono.Data.Sqlite

Public Class JetConnection
    Friend Sqlite As SqliteConnection
    Private ReadOnly file As String

    Public Sub New(ByVal path As String)
        file = path
    End Sub

    Public Sub Open()
        Sqlite = New SqliteConnection("Data Source=" & file & ";Version=3;Default Timeout=30")
        Sqlite.Open()
    End Sub

    Public Sub Close()
        If Sqlite IsNot Nothing Then Sqlite.Close() : Sqlite = Nothing
    End Sub

    Public Function Fill(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
        Dim dt As New DataTable()
        Dim cmd As New JetCommand()
        cmd.Connection = Me
        cmd.CommandText = sql
        cmd.Parameters.Values.AddRange(values)
        Open()
        Try
            Using adapter As New SqliteDataAdapter(cmd.Prepare())
                adapter.Fill(dt)
            End Using
        Finally
            Close()
        End Try
        Return dt
    End Function

    Public Function Scalar(ByVal sql As String) As Object
        Dim cmd As New JetCommand()
        cmd.Connection = Me
        cmd.CommandText = sql
        Open()
        Try
            Return cmd.ExecuteScalar()
        Finally
            Close()
        End Try
    End Function
End Class

Public Class JetCommand
    Public Connection As Object
    Public CommandText As String = ""
    Public ReadOnly Parameters As New JetParameters()

    Friend Function Prepare() As SqliteCommand
        Dim cmd As New SqliteCommand(JetSql.Translate(CommandText, Parameters.Count > 0), CType(Connection, JetConnection).Sqlite)
        For Each v As Object In Parameters.Values
            Dim p As New SqliteParameter()
            If TypeOf v Is Boolean Then v = v.ToString()
            If TypeOf v Is Date Then v = CDate(v).ToString("yyyy-MM-dd HH:mm:ss")
            p.Value = If(v, DBNull.Value)
            cmd.Parameters.Add(p)
        Next
        Return cmd
    End Function

    Public Function ExecuteNonQuery() As Integer
        Using cmd As SqliteCommand = Prepare()
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Public Function ExecuteScalar() As Object
        Using cmd As SqliteCommand = Prepare()
            Return cmd.ExecuteScalar()
        End Using
    End Function
End Class

Public Class JetParameters
    Friend ReadOnly Values As New List(Of Object)

    Public ReadOnly Property Count As Integer
        Get
            Return Values.Count
        End Get
    End Property

    Public Sub Clear()
        Values.Clear()
    End Sub

    Public Sub AddWithValue(ByVal name As String, ByVal value As Object)
        Values.Add(value)
    End Sub
End Class

Public Module JetSql
    ' Rewrites the Access SQL outside string literals.
    Public Function Translate(ByVal sql As String, Optional ByVal positional As Boolean = False) As String
        Dim s As String = Regex.Replace(sql, "@@IDENTITY", "last_insert_rowid()", RegexOptions.IgnoreCase)
        Dim sb As New StringBuilder()
        Dim i As Integer = 0
        While i < s.Length
            Dim c As Char = s(i)
            If c = "'"c Then
                Dim j As Integer = i + 1
                While j < s.Length
                    If s(j) = "'"c Then
                        If j + 1 < s.Length AndAlso s(j + 1) = "'"c Then j += 2 : Continue While
                        Exit While
                    End If
                    j += 1
                End While
                Dim lit As String = s.Substring(i, Math.Min(j + 1, s.Length) - i), d As Date
                If lit.Length > 2 AndAlso Date.TryParseExact(lit.Substring(1, lit.Length - 2), "G", Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, d) Then lit = "'" & d.ToString("yyyy-MM-dd HH:mm:ss") & "'"
                sb.Append(lit)
                i = j + 1
            ElseIf c = "+"c AndAlso (s.Substring(i + 1).TrimStart().StartsWith("'") OrElse sb.ToString().TrimEnd().EndsWith("'")) Then
                sb.Append("||")
                i += 1
            ElseIf positional AndAlso c = "@"c Then
                Dim m As Match = Regex.Match(s.Substring(i), "^@\w+")
                sb.Append("?")
                i += Math.Max(m.Length, 1)
            Else
                sb.Append(c)
                i += 1
            End If
        End While
        Return LimitTop(sb.ToString())
    End Function

    ' SELECT TOP n ... -> SELECT ... LIMIT n, placed where that SELECT ends (its closing bracket or the end).
    Private Function LimitTop(ByVal s As String) As String
        Dim m As Match = Regex.Match(s, "\bselect\s+top\s+(\d+)\b", RegexOptions.IgnoreCase)
        While m.Success
            Dim start As Integer = m.Index + 6
            Dim rest As Integer = m.Index + m.Length
            Dim depth As Integer = 0, quoted As Boolean = False, e As Integer = s.Length
            For k As Integer = rest To s.Length - 1
                If s(k) = "'"c Then quoted = Not quoted
                If quoted Then Continue For
                If s(k) = "("c Then depth += 1
                If s(k) = ")"c Then
                    If depth = 0 Then e = k : Exit For
                    depth -= 1
                End If
            Next
            s = s.Substring(0, start) & " " & s.Substring(rest, e - rest) & " LIMIT " & m.Groups(1).Value & s.Substring(e)
            m = Regex.Match(s, "\bselect\s+top\s+(\d+)\b", RegexOptions.IgnoreCase)
        End While
        Return s
    End Function
End Module
