' T-SQL -> SQLite rewriting for the SQL Server stand-in (see Program.vb).
' Only the T-SQL forms Padrón and its db/Padron.sql use are handled. String literals are masked
' (replaced by ChrW(1) & index & ChrW(1)) before any rewrite, so rewrites never touch quoted text.
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite

Module SqlRewrite
    Const RO As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline
    ' Declared column types: "table.col" and "col" (lower case) -> declared type as written.
    Private ReadOnly ColTypes As New Dictionary(Of String, String)
    Private ReadOnly TypesLock As New Object

    Sub RefreshSchema(cn As SqliteConnection)
        Dim map As New Dictionary(Of String, String)
        Dim tables As New List(Of String)
        Using cmd = cn.CreateCommand()
            cmd.CommandText = "SELECT name FROM sqlite_master WHERE type IN ('table','view')"
            Using rd = cmd.ExecuteReader()
                While rd.Read() : tables.Add(rd.GetString(0)) : End While
            End Using
            For Each t In tables
                cmd.CommandText = "SELECT name, type FROM pragma_table_info(@t)"
                cmd.Parameters.Clear() : cmd.Parameters.AddWithValue("@t", t)
                Using rd = cmd.ExecuteReader()
                    While rd.Read()
                        Dim c = rd.GetString(0).ToLowerInvariant(), ty = rd.GetString(1)
                        map(t.ToLowerInvariant() & "." & c) = ty
                        If Not map.ContainsKey(c) OrElse IsTextType(ty) Then map(c) = ty
                    End While
                End Using
            Next
        End Using
        SyncLock TypesLock
            ColTypes.Clear()
            For Each kv In map : ColTypes(kv.Key) = kv.Value : Next
        End SyncLock
    End Sub

    ' Declared type of a column, by "table.col" or by bare column name ("" when unknown).
    Function DeclaredType(table As String, col As String) As String
        Dim key = If(table = "", "", table.ToLowerInvariant() & ".") & col.Trim("["c, "]"c).ToLowerInvariant()
        SyncLock TypesLock
            Dim t As String = Nothing
            Return If(ColTypes.TryGetValue(key, t), t, "")
        End SyncLock
    End Function

    Function IsTextType(t As String) As Boolean
        Return Regex.IsMatch(t, "CHAR|TEXT|CLOB", RegexOptions.IgnoreCase)
    End Function

    Function Mask(sql As String, lits As List(Of String)) As String
        Dim sb As New StringBuilder, i = 0
        While i < sql.Length
            Dim c = sql(i), nx = If(i + 1 < sql.Length, sql(i + 1), ChrW(0))
            If c = "'"c Then
                Dim j = i + 1
                While j < sql.Length
                    If sql(j) = "'"c Then
                        If j + 1 < sql.Length AndAlso sql(j + 1) = "'"c Then j += 2 : Continue While
                        Exit While
                    End If
                    j += 1
                End While
                j = Math.Min(j, sql.Length - 1)
                ' N'...' -> '...'
                If sb.Length > 0 AndAlso Char.ToUpperInvariant(sb(sb.Length - 1)) = "N"c AndAlso
                   (sb.Length = 1 OrElse Not IsWord(sb(sb.Length - 2))) Then sb.Length -= 1
                lits.Add(sql.Substring(i, j - i + 1))
                sb.Append(ChrW(1)).Append(lits.Count - 1).Append(ChrW(1))
                i = j + 1
            ElseIf c = "-"c AndAlso nx = "-"c Then
                While i < sql.Length AndAlso sql(i) <> ChrW(10) : i += 1 : End While
            ElseIf c = "/"c AndAlso nx = "*"c Then
                Dim e = sql.IndexOf("*/", i + 2, StringComparison.Ordinal)
                i = If(e < 0, sql.Length, e + 2) : sb.Append(" "c)
            Else
                sb.Append(c) : i += 1
            End If
        End While
        Return sb.ToString()
    End Function

    Function Unmask(code As String, lits As List(Of String)) As String
        Return Regex.Replace(code, "\x01(\d+)\x01", Function(m) lits(CInt(m.Groups(1).Value)))
    End Function

    Function IsWord(c As Char) As Boolean
        Return Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "@"c OrElse c = "#"c
    End Function

    ' Index of keyword kw at parenthesis depth 0, searching from start; -1 if absent.
    Function TopLevelIndex(code As String, kw As String, start As Integer) As Integer
        Dim depth = 0
        For k = start To code.Length - kw.Length
            Dim c = code(k)
            If c = "("c Then depth += 1
            If c = ")"c Then depth -= 1
            If depth = 0 AndAlso String.Compare(code, k, kw, 0, kw.Length, StringComparison.OrdinalIgnoreCase) = 0 AndAlso
               (k = 0 OrElse Not IsWord(code(k - 1))) AndAlso (k + kw.Length >= code.Length OrElse Not IsWord(code(k + kw.Length))) Then Return k
        Next
        Return -1
    End Function

    Function SplitTop(code As String, sep As Char) As List(Of String)
        Dim parts As New List(Of String), depth = 0, last = 0
        For k = 0 To code.Length - 1
            If code(k) = "("c Then depth += 1
            If code(k) = ")"c Then depth -= 1
            If code(k) = sep AndAlso depth = 0 Then parts.Add(code.Substring(last, k - last)) : last = k + 1
        Next
        parts.Add(code.Substring(last))
        Return parts
    End Function

    ' Splits a batch into statements: at top-level semicolons, and in scripts also before lines
    ' that start a new statement (T-SQL needs no semicolons between statements).
    Function SplitBatch(sql As String, script As Boolean) As List(Of String)
        Dim lits As New List(Of String), result As New List(Of String)
        Const setOpt = "SET\s+(?:IDENTITY_INSERT|NOCOUNT|ANSI_\w+|QUOTED_IDENTIFIER|DATEFORMAT|XACT_ABORT|ARITHABORT|LANGUAGE|CONCAT_NULL_YIELDS_NULL|FMTONLY|NO_BROWSETABLE|TEXTSIZE|TRANSACTION\s+ISOLATION)\b"
        For Each top In SplitTop(Mask(sql, lits), ";"c)
            ' SqlClient itself appends e.g. " SET FMTONLY OFF" without a semicolon.
            For Each piece In Regex.Split(top, "(?=\b" & setOpt & ")", RegexOptions.IgnoreCase)
                Dim cur As New StringBuilder, depth = 0
                For Each line In piece.Split(ChrW(10))
                    If script AndAlso depth = 0 AndAlso Regex.IsMatch(line, "^\s*(?:(?:CREATE|INSERT|UPDATE|DELETE|ALTER|DROP|USE|IF|PRINT|EXEC|EXECUTE|GRANT|DECLARE)\b|(?:BEGIN|END)\s*$)", RegexOptions.IgnoreCase) Then
                        If cur.ToString().Trim() <> "" Then result.Add(Unmask(cur.ToString().Trim(), lits))
                        cur.Clear()
                    End If
                    cur.Append(line).Append(ChrW(10))
                    depth += line.Count(Function(ch) ch = "("c) - line.Count(Function(ch) ch = ")"c)
                Next
                If cur.ToString().Trim() <> "" Then result.Add(Unmask(cur.ToString().Trim(), lits))
            Next
        Next
        Return result
    End Function

    ' Script batches: split at lines holding only GO.
    Function ScriptStatements(text As String) As List(Of String)
        Dim all As New List(Of String)
        For Each batch In Regex.Split(text.Replace(vbCr, ""), "^\s*GO\s*;?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Multiline)
            Dim first = Mask(batch, New List(Of String)).Trim()
            ' Procedures, functions and triggers are never created: the batch is dropped with a
            ' note on standard error, where SQL Server would create the object.
            If Regex.IsMatch(first, "^CREATE\s+(OR\s+ALTER\s+)?(PROC|PROCEDURE|FUNCTION|TRIGGER)\b", RO) Then
                Console.Error.WriteLine("script: skipped (not supported): " & first.Split(ChrW(10))(0))
            ElseIf Regex.IsMatch(first, "^CREATE\s+VIEW\b", RO) Then
                all.Add(batch.Trim())
            Else
                all.AddRange(SplitBatch(batch, True))
            End If
        Next
        Return all
    End Function

    ' Rewrites one T-SQL statement for SQLite. Returns Nothing when the statement is a no-op here.
    ' hints: for a SELECT without '*', the declared type suggested for each select item (MAX(col) -> col's type).
    Function Translate(stmt As String, ByRef hints As String()) As String
        hints = Nothing
        Dim lits As New List(Of String)
        Dim s = Mask(stmt, lits).Trim().TrimEnd(";"c).Trim()
        If s = "" Then Return Nothing
        ' These statements do nothing here: SET options, IF and DECLARE logic, EXEC calls, grants
        ' and added constraints have no effect, where SQL Server would carry them out.
        If Regex.IsMatch(s, "^(SET|USE|PRINT|IF|GRANT|DECLARE|EXEC|EXECUTE|DENY|BEGIN$|END$|CREATE\s+(DATABASE|LOGIN|USER|SCHEMA|PROC|PROCEDURE|FUNCTION|TRIGGER)|ALTER\s+(DATABASE|AUTHORIZATION|TABLE\s+\S+\s+(ADD\s+CONSTRAINT|WITH\s+(NO)?CHECK|(NO)?CHECK\s+CONSTRAINT)))\b", RO) Then Return Nothing
        Dim m = Regex.Match(s, "^(BEGIN|COMMIT|ROLLBACK)(\s+TRAN(SACTION)?)?(\s+\w+)?$", RO)
        If m.Success Then Return m.Groups(1).Value.ToUpperInvariant()
        s = Regex.Replace(s, "(\[?\w+\]?)?\.(\[?dbo\]?)?\.(?=[\w\[])", "", RO)          ' db..tbl, db.dbo.tbl
        s = Regex.Replace(s, "(?<![\w.\]])\[?dbo\]?\.", "", RO)                      ' dbo.tbl
        s = Regex.Replace(s, "\bISNULL\s*\(", "IFNULL(", RO)
        s = Regex.Replace(s, "@@IDENTITY\b|\bSCOPE_IDENTITY\s*\(\s*\)", "last_insert_rowid()", RO)
        s = Regex.Replace(s, "\bLEN\s*\(", "LENGTH(", RO)
        If Regex.IsMatch(s, "^CREATE\s+((UNIQUE\s+)?((NON)?CLUSTERED\s+)?INDEX|TABLE)\b", RO) Then s = TranslateDdl(s)
        s = Regex.Replace(s, "^INSERT\s+(?!INTO\b)", "INSERT INTO ", RO)
        ' Adding IF EXISTS makes dropping a missing table, view or index a silent success; SQL
        ' Server raises an error for it.
        s = Regex.Replace(s, "^DROP\s+(TABLE|VIEW|INDEX)\s+(?!IF\b)", "DROP $1 IF EXISTS ", RO)
        ' TOP n -> LIMIT n at the end of the (sub)query holding it.
        Do
            m = Regex.Match(s, "\bTOP\s*(?:\(\s*(\d+)\s*\)|(\d+)\b)", RO)
            If Not m.Success Then Exit Do
            s = s.Remove(m.Index, m.Length)
            Dim depth = 0, e = s.Length
            For k = m.Index To s.Length - 1
                If s(k) = "("c Then depth += 1
                If s(k) = ")"c Then
                    If depth = 0 Then e = k : Exit For
                    depth -= 1
                End If
            Next
            s = s.Substring(0, e).TrimEnd() & " LIMIT " & m.Groups(1).Value & m.Groups(2).Value & If(e < s.Length, " ", "") & s.Substring(e)
        Loop
        ' UPDATE alias SET alias.c=v FROM tbl alias JOIN ... -> UPDATE tbl SET c=v WHERE rowid IN (SELECT alias.rowid FROM ...)
        m = Regex.Match(s, "^(UPDATE|DELETE(?:\s+FROM)?)\s+(\[?\w+\]?)\s+(SET\s+|(?=FROM\b))", RO)
        If m.Success Then
            Dim f = TopLevelIndex(s, "FROM", m.Index + m.Length)
            If f >= 0 Then
                Dim al = m.Groups(2).Value, rest = s.Substring(f + 4)
                Dim tm = Regex.Match(rest, "(?:^|,|\bJOIN)\s*(\[?\w+\]?)\s+(?:AS\s+)?" & Regex.Escape(al) & "(?![\w\]])", RO)
                Dim tbl = If(tm.Success, tm.Groups(1).Value, al)
                Dim where = " WHERE rowid IN (SELECT " & al & ".rowid FROM" & rest & ")"
                If m.Groups(1).Value.ToUpperInvariant().StartsWith("UPDATE") Then
                    Dim setPart = s.Substring(m.Index + m.Length, f - m.Index - m.Length)
                    setPart = Regex.Replace(setPart, "(?<![\w.\]])" & Regex.Escape(al) & "\.", "", RO)
                    s = "UPDATE " & tbl & " SET " & setPart.Trim() & where
                Else
                    s = "DELETE FROM " & tbl & where
                End If
            End If
        End If
        ' a + b where an operand is a string literal or a text column -> a || b
        s = Regex.Replace(s, "(?<=(?<l>[\w.\[\]]+|\x01\d+\x01|\)))(\s*)\+(\s*)(?=(?<r>[\w.\[\]@]+|\x01\d+\x01|\())",
            Function(x) If(IsTextOperand(x.Groups("l").Value) OrElse IsTextOperand(x.Groups("r").Value), x.Groups(1).Value & "||" & x.Groups(2).Value, x.Value))
        hints = SelectHints(s)
        ' datetime('now','localtime') yields text to whole seconds, while GETDATE() in SQL Server
        ' returns a datetime value with fractions of a second.
        s = Regex.Replace(s, "\bGETDATE\s*\(\s*\)", "datetime('now','localtime')", RO)
        Return Unmask(s, lits)
    End Function

    Private Function IsTextOperand(op As String) As Boolean
        If op.StartsWith(ChrW(1)) Then Return True
        Dim name = op.Substring(op.LastIndexOf("."c) + 1)
        Return name <> "" AndAlso Not Char.IsDigit(name(0)) AndAlso IsTextType(DeclaredType("", name))
    End Function

    Private Function SelectHints(code As String) As String()
        Dim m = Regex.Match(code, "^SELECT\s+(DISTINCT\s+)?", RO)
        If Not m.Success Then Return Nothing
        Dim f = TopLevelIndex(code, "FROM", m.Length)
        Dim items = SplitTop(code.Substring(m.Length, If(f < 0, code.Length, f) - m.Length), ","c)
        If items.Any(Function(it) it.Trim().EndsWith("*")) Then Return Nothing
        Return items.Select(Function(it)
                                If Regex.IsMatch(it, "\|\||^\s*\x01\d+\x01\s*(AS\s+\w+)?\s*$", RO) Then Return "NVARCHAR"
                                Dim cm = Regex.Match(it, "^\s*CAST\s*\(.*\bAS\s+(\w+(\s*\([\d\s,]+\))?)\s*\)", RO)
                                If cm.Success Then Return cm.Groups(1).Value
                                If Regex.IsMatch(it, "^\s*COUNT\s*\(", RO) Then Return "INT"
                                If Regex.IsMatch(it, "^\s*GETDATE\s*\(", RO) Then Return "DATETIME"
                                If Regex.IsMatch(it, "^\s*last_insert_rowid\(\)", RO) Then Return "NUMERIC(38,0)"
                                Dim a = Regex.Match(it, "\b(?:MAX|MIN|SUM|IFNULL|COALESCE)\s*\(\s*(?:DISTINCT\s+)?([A-Za-z_\[][\w.\[\]]*)\s*[,)]", RO)
                                If Not a.Success Then Return ""
                                Dim n = a.Groups(1).Value
                                Return DeclaredType("", n.Substring(n.LastIndexOf("."c) + 1))
                            End Function).ToArray()
    End Function

    ' CREATE TABLE / CREATE INDEX: IDENTITY, DEFAULT GETDATE(), (MAX), SQL Server options, case-insensitive text.
    Private Function TranslateDdl(s As String) As String
        ' A named COLLATE is dropped, and the NOCASE step below gives every text column SQLite's
        ' case-insensitive collation instead of the one SQL Server was told.
        s = Regex.Replace(s, "\b(NON)?CLUSTERED\b|\bON\s+\[PRIMARY\]|\bON\s+PRIMARY\b(?!\s+KEY)|\bTEXTIMAGE_ON\s+\[?\w+\]?|\bWITH\s*\(\s*(PAD_INDEX|STATISTICS_NORECOMPUTE|IGNORE_DUP_KEY|ALLOW_\w+|OPTIMIZE_\w+|FILLFACTOR|DATA_COMPRESSION)[^)]*\)|\bCOLLATE\s+\w+", "", RO)
        ' SQLite does not enforce declared lengths, so values longer than a VARCHAR(n) are stored,
        ' where SQL Server rejects them by default.
        s = Regex.Replace(s, "\(\s*MAX\s*\)", "", RO)
        s = Regex.Replace(s, "\bFOREIGN\s+KEY\s+REFERENCES\b", "REFERENCES", RO)
        s = Regex.Replace(s, "DEFAULT\s*(?<o>\(\s*)*GETDATE\s*\(\s*\)(?<-o>\s*\))*(?(o)(?!))", "DEFAULT (datetime('now','localtime'))", RO)
        If Not Regex.IsMatch(s, "^CREATE\s+TABLE", RO) Then Return s
        s = Regex.Replace(s, "(?<=[,(]\s*\[?\w+\]?\s+)\[(\w+)\]", "$1", RO)     ' [int] -> int
        Dim idRx As New Regex("(\[?\w+\]?)\s+\w+(\s*\([\d\s,]+\))?\s+(NOT\s+NULL\s+)?IDENTITY(\s*\(\s*\d+\s*,\s*\d+\s*\))?(\s+NOT\s+NULL|\s+NULL)?(?<pk>\s+PRIMARY\s+KEY)?", RO)
        Dim m = idRx.Match(s)
        If m.Success Then
            ' The IDENTITY seed and increment are discarded: AUTOINCREMENT starts at 1 and steps
            ' by 1 whatever IDENTITY(s, i) said.
            s = s.Remove(m.Index, m.Length).Insert(m.Index, m.Groups(1).Value & " INTEGER PRIMARY KEY AUTOINCREMENT")
            If Not m.Groups("pk").Success Then   ' drop the table-level PRIMARY KEY (id) constraint
                s = Regex.Replace(s, ",\s*(CONSTRAINT\s+\[?\w+\]?\s+)?PRIMARY\s+KEY\s*\([^)]*\)", "", RO)
            End If
        End If
        s = Regex.Replace(s, "(?<=[,(]\s*\[?\w+\]?\s+)(N?VARCHAR|N?CHAR|N?TEXT)\b(\s*\(\s*\d+\s*\))?", "$0 COLLATE NOCASE", RO)
        Return s
    End Function
End Module
