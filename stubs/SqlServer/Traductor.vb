' Stand-in for SQL Server: turns the SQL Server forms the module sends into SQLite SQL and splits a
' batch into its statements. Outside string literals: INFORMATION_SCHEMA.TABLES -> the connection's
' temporary view, 0x... -> X'...', type size (MAX) -> (-1). String literals written 'dd/mm/yyyy[ hh:mm[:ss]]'
' (DATEFORMAT dmy, as the module writes dates under Spanish settings) -> 'yyyy-mm-dd hh:mm:ss', the
' form DATETIME values are stored in, so they compare and store as that date. In CREATE/ALTER TABLE a
' text column takes the server's default collation (COLLATION, case-insensitive), as on SQL Server.
Module Traductor

    Private ReadOnly rxFecha As New Text.RegularExpressions.Regex("^(\d{1,2})/(\d{1,2})/(\d{4})(?:\s+(\d{1,2}):(\d{2})(?::(\d{2}))?)?$")

    Private ReadOnly rxMax As New Text.RegularExpressions.Regex("\G\s*\(\s*MAX\s*\)", Text.RegularExpressions.RegexOptions.IgnoreCase)

    Private ReadOnly rxTamaño As New Text.RegularExpressions.Regex("\G\s*\(\s*(\d+|MAX)\s*\)", Text.RegularExpressions.RegexOptions.IgnoreCase)

    Private ReadOnly rxTexto As New Text.RegularExpressions.Regex("^N?(VAR)?CHAR$|^N?TEXT$", Text.RegularExpressions.RegexOptions.IgnoreCase)

    Private ReadOnly rxTabla As New Text.RegularExpressions.Regex("\b(CREATE|ALTER)\s+TABLE\b", Text.RegularExpressions.RegexOptions.IgnoreCase)

    ''' <summary>SQL Server's default collation: compares text ignoring case, not accents.</summary>
    Public Const COLLATION As String = "SQL_Latin1_General_CP1_CI_AS"

    Public Function Sentencias(sSql As String) As List(Of String)
        Dim lstSentencias As New List(Of String)
        Dim sb As New StringBuilder
        Dim i As Integer = 0
        Dim n As Integer = sSql.Length
        Do While i < n
            Dim c As Char = sSql(i)
            Dim j As Integer
            If c = "'"c Then
                j = i + 1
                Do While j < n
                    If sSql(j) = "'"c Then
                        If j + 1 < n AndAlso sSql(j + 1) = "'"c Then j += 1 Else Exit Do
                    End If
                    j += 1
                Loop
                Dim sLiteral As String = sSql.Substring(i, Math.Min(j, n - 1) - i + 1)
                Dim m = rxFecha.Match(sLiteral.Trim("'"c))
                If sLiteral.Length > 2 AndAlso m.Success Then
                    ' Any string literal of the form dd/mm/yyyy[ hh:mm[:ss]] is rewritten,
                    ' wherever it appears, so a value like '03/04/2024' sent to a text column is
                    ' stored as '2024-04-03 00:00:00', while SQL Server stores the string
                    ' unchanged.
                    sLiteral = String.Format("'{0}-{1:00}-{2:00} {3:00}:{4:00}:{5:00}'", m.Groups(3).Value, CInt(m.Groups(2).Value), CInt(m.Groups(1).Value),
                                             Val(m.Groups(4).Value), Val(m.Groups(5).Value), Val(m.Groups(6).Value))
                End If
                sb.Append(sLiteral)
                i = j + 1
            ElseIf c = "-"c AndAlso i + 1 < n AndAlso sSql(i + 1) = "-"c Then
                j = sSql.IndexOf(vbLf, i)
                If j < 0 Then j = n - 1
                sb.Append(sSql, i, j - i + 1)
                i = j + 1
            ElseIf c = "/"c AndAlso i + 1 < n AndAlso sSql(i + 1) = "*"c Then
                j = sSql.IndexOf("*/", i + 2)
                j = If(j < 0, n - 1, j + 1)
                sb.Append(sSql, i, j - i + 1)
                i = j + 1
            ElseIf c = "["c OrElse c = """"c Then
                ' A bracketed name ends at the first ], so an escaped ]] inside brackets (SQL
                ' Server's way to write ] in a name) is not kept together and splits the name
                ' early.
                j = sSql.IndexOf(If(c = "["c, "]"c, """"c), i + 1)
                If j < 0 Then j = n - 1
                sb.Append(sSql, i, j - i + 1)
                i = j + 1
            ElseIf c = "0"c AndAlso i + 1 < n AndAlso (sSql(i + 1) = "x"c OrElse sSql(i + 1) = "X"c) Then
                j = i + 2
                Do While j < n AndAlso Uri.IsHexDigit(sSql(j))
                    j += 1
                Loop
                sb.Append("X'").Append(sSql, i + 2, j - i - 2).Append("'")
                i = j
            ElseIf Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "@"c OrElse c = "#"c Then
                j = i
                Do While j < n AndAlso (Char.IsLetterOrDigit(sSql(j)) OrElse sSql(j) = "_"c OrElse sSql(j) = "@"c OrElse sSql(j) = "#"c OrElse sSql(j) = "$"c)
                    j += 1
                Loop
                Dim sPalabra As String = sSql.Substring(i, j - i)
                If String.Compare(sPalabra, "INFORMATION_SCHEMA", True) = 0 AndAlso String.Compare(Mid(sSql, j + 1, 7), ".TABLES", True) = 0 Then
                    sb.Append("INFORMATION_SCHEMA_TABLES")
                    j += 7
                ElseIf rxTexto.IsMatch(sPalabra) AndAlso rxTabla.IsMatch(sb.ToString()) Then
                    Dim sTamaño As String = rxTamaño.Match(sSql, j).Value
                    sb.Append(sPalabra).Append(If(rxMax.IsMatch(sTamaño), "(-1)", sTamaño)).Append(" COLLATE " & COLLATION)
                    j += sTamaño.Length
                ElseIf rxMax.Match(sSql, j).Success Then
                    sb.Append(sPalabra).Append("(-1)")
                    j += rxMax.Match(sSql, j).Length
                Else
                    sb.Append(sPalabra)
                End If
                i = j
            ElseIf c = ";"c Then
                If sb.ToString().Trim() <> "" Then lstSentencias.Add(sb.ToString().Trim())
                sb.Clear()
                i += 1
            Else
                sb.Append(c)
                i += 1
            End If
        Loop
        If sb.ToString().Trim() <> "" Then lstSentencias.Add(sb.ToString().Trim())
        Return lstSentencias
    End Function

End Module
