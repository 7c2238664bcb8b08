' The SQLite side of one client connection: the current database file, the databases ATTACHed
' for three-part names, and the translation of the few T-SQL constructs the project sends:
'   IF [NOT] EXISTS (subquery) stmt | BEGIN stmts END [ELSE stmt | BEGIN stmts END]
'   ISNULL( -> IFNULL(, GETDATE() -> (datetime('now','localtime')), SELECT [DISTINCT] TOP n -> LIMIT n
'   dbo.T -> T, DB.dbo.T / DB..T -> T (current DB) or "DB".T (ATTACHed), sys.databases, sys.tables
'   CREATE DATABASE, USE, INT IDENTITY(1,1) [NOT NULL] PRIMARY KEY -> INTEGER PRIMARY KEY
'   AUTOINCREMENT, (MAX) removed, [a]]b] -> "a]b", @Param names matched without case.
' Everything else goes to SQLite unchanged, one statement per SQLiteCommand.
Imports System.Data.SQLite
Imports System.Globalization
Imports System.IO
Imports System.Text

Friend Class Database
    Implements IDisposable

    Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Private ReadOnly folder As String
    Private ReadOnly attached As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    Private conn As SQLiteConnection
    Private current As String
    ' Set for the batch being run.
    Private out As TokenWriter
    Private doneToken As Integer
    Private params As Dictionary(Of String, Object)

    Public Sub New(folder As String)
        Me.folder = folder
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If conn IsNot Nothing Then conn.Dispose()
    End Sub

    ' ---- databases: one <name>.db file each; names compare without case ----

    Private Function DatabaseFiles() As String()
        Return Directory.GetFiles(folder, "*.db").Where(Function(f) Path.GetExtension(f) = ".db").ToArray()
    End Function

    Private Function FileOf(name As String) As String
        Dim found = DatabaseFiles().FirstOrDefault(Function(f) Path.GetFileNameWithoutExtension(f).Equals(name, StringComparison.OrdinalIgnoreCase))
        Return If(found, Path.Combine(folder, name & ".db"))
    End Function

    Public Function Exists(name As String) As Boolean
        If name = "" OrElse name.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 Then Return False
        Return name.ToLowerInvariant() = "master" OrElse File.Exists(FileOf(name))
    End Function

    ''' Makes name the current database (master.db is created on demand).
    Public Sub Open(name As String)
        Dim dbFile = FileOf(name)
        If Not File.Exists(dbFile) Then File.WriteAllBytes(dbFile, New Byte() {}) ' an empty file is an empty database
        If conn IsNot Nothing Then conn.Dispose()
        attached.Clear()
        conn = New SQLiteConnection(New SQLiteConnectionStringBuilder With {.DataSource = dbFile}.ToString())
        conn.Open()
        Exec("PRAGMA busy_timeout = 10000")
        Exec("ATTACH DATABASE ':memory:' AS sys")
        Exec("CREATE TABLE sys.databases (name TEXT COLLATE NOCASE)")
        Exec("CREATE TABLE sys.tables (name TEXT COLLATE NOCASE)")
        current = name
    End Sub

    ''' Packet status 0x09: back to the login database, no open transaction.
    Public Sub Reset(loginDb As String)
        Rollback()
        If current.ToLowerInvariant() <> loginDb.ToLowerInvariant() Then Open(loginDb)
    End Sub

    Public Sub Rollback()
        If Not conn.AutoCommit Then Exec("ROLLBACK")
    End Sub

    Public Sub Exec(sql As String, Optional n As Object = Nothing)
        Using cmd = conn.CreateCommand()
            cmd.CommandText = sql
            If n IsNot Nothing Then cmd.Parameters.AddWithValue("@n", n)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Sub Attach(name As String)
        If attached.Contains(name) Then Return
        If Not Exists(name) Then Throw New Exception("Database '" & name & "' does not exist.")
        Exec("ATTACH DATABASE @n AS " & Quote(name), FileOf(name))
        attached.Add(name)
    End Sub

    ' sys.databases and sys.tables live in an in-memory database ATTACHed as sys; they are
    ' refilled before each statement that names them.
    Private Sub RefreshSys()
        ' sys.databases and sys.tables here have only a name column, unlike SQL Server's views,
        ' which also carry columns such as database_id and object_id; a query on any other column
        ' fails.
        Exec("DELETE FROM sys.databases")
        Dim names = {"master", "tempdb", "model", "msdb"}.Concat(DatabaseFiles().Select(Function(f) Path.GetFileNameWithoutExtension(f)))
        For Each n In names.Distinct(StringComparer.OrdinalIgnoreCase)
            Exec("INSERT INTO sys.databases (name) VALUES (@n)", n)
        Next
        Exec("DELETE FROM sys.tables")
        Exec("INSERT INTO sys.tables (name) SELECT name FROM main.sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite%'")
    End Sub

    ' ---- running a batch ----

    ''' Runs one T-SQL batch, writing its results to w (each statement ends with doneToken). On
    ''' the first failure it writes an ERROR token, stops and returns False.
    Public Function Run(sql As String, ps As Dictionary(Of String, Object), w As TokenWriter, done As Integer) As Boolean
        out = w
        doneToken = done
        params = If(ps, New Dictionary(Of String, Object))
        Try
            RunList(ParseList(Tokenize(sql), 0, False))
            Return True
        Catch ex As Exception
            ' Every failure goes out as error 50000, severity 16, and ends the batch. SQL Server
            ' sends each error with its own number, such as 208 for an invalid object name, and by
            ' default runs on after many statement-level errors, such as a constraint violation.
            w.Error(50000, 16, ex.Message.Replace(vbCrLf, vbLf).Trim().Replace(vbLf, ": "))
            Return False
        End Try
    End Function

    Private Sub RunList(list As List(Of Stmt))
        For Each s In list
            If s.Cond Is Nothing Then
                RunStatement(s.Toks)
                Continue For
            End If
            Dim found As Boolean
            Using cmd = NewCommand("SELECT EXISTS(" & Translate(s.Cond) & vbLf & ")")
                found = CLng(cmd.ExecuteScalar()) <> 0
            End Using
            If found Xor s.Negate Then
                RunList(s.Body)
            ElseIf s.Other IsNot Nothing Then
                RunList(s.Other)
            End If
        Next
    End Sub

    Private Sub RunStatement(toks As List(Of Tok))
        Dim words = toks.Where(Function(t) t.Kind <> "s"c).ToList()
        Dim first = Up(words(0))
        If first = "USE" AndAlso words.Count = 2 Then
            Dim name = Unquote(words(1).Text), old = current
            If Not Exists(name) Then Throw New Exception("Database '" & name & "' does not exist.")
            Open(name)
            out.EnvChange(1, name, old)
            out.Done(doneToken, 1, 0, 0)
        ElseIf first = "CREATE" AndAlso words.Count >= 3 AndAlso Up(words(1)) = "DATABASE" Then
            Dim name = Unquote(words(2).Text)
            If Exists(name) Then Throw New Exception("Database '" & name & "' already exists. Choose a different database name.")
            ' Only an empty file is written and any words after the name are ignored, whereas SQL
            ' Server applies options such as COLLATE.
            File.WriteAllBytes(Path.Combine(folder, name & ".db"), New Byte() {})
            out.Done(doneToken, 1, 0, 0)
        Else
            Using cmd = NewCommand(Translate(toks)), r = cmd.ExecuteReader()
                Dim results = False
                Do
                    If r.FieldCount > 0 Then WriteResult(r) : results = True
                Loop While r.NextResult()
                If {"INSERT", "UPDATE", "DELETE"}.Contains(first) AndAlso Not results Then
                    out.Done(doneToken, &H11, &HC3, r.RecordsAffected)
                ElseIf Not results Then
                    out.Done(doneToken, 1, 0, 0)
                End If
            End Using
        End If
    End Sub

    Private Function NewCommand(sql As String) As SQLiteCommand
        Dim cmd = conn.CreateCommand()
        cmd.CommandText = sql
        For Each p In params
            Dim v = If(p.Value, DBNull.Value)
            If TypeOf v Is DateTime Then v = CDate(v).ToString("yyyy-MM-dd HH:mm:ss.fff", Inv)
            If TypeOf v Is Boolean Then v = If(CBool(v), 1L, 0L)
            cmd.Parameters.AddWithValue(p.Key, v)
        Next
        Return cmd
    End Function

    ' ---- results: buffer the rows, pick one TDS type per column, write COLMETADATA + ROWs ----

    Private Sub WriteResult(r As SQLiteDataReader)
        Dim n = r.FieldCount
        Dim names = Enumerable.Range(0, n).Select(Function(k) r.GetName(k)).ToArray()
        Dim decls = Enumerable.Range(0, n).Select(Function(k) r.GetDataTypeName(k)).ToArray()
        Dim rows As New List(Of Object())
        While r.Read()
            rows.Add(Enumerable.Range(0, n).Select(Function(k) RawValue(r, k)).ToArray())
        End While
        Dim kinds = Enumerable.Range(0, n).Select(Function(k) KindOf(decls(k), rows.Select(Function(row) row(k)).ToList())).ToArray()
        out.U8(&H81) : out.U16(n)
        For k = 0 To n - 1
            out.Write(0) : out.U16(1) ' user type, flags: nullable
            out.TypeInfo(kinds(k))
            out.BValue(If(names(k), ""))
        Next
        For Each row In rows
            out.U8(&HD1)
            For k = 0 To n - 1
                out.Value(kinds(k), ConvertTo(kinds(k), row(k)))
            Next
        Next
        out.Done(doneToken, &H11, &HC1, rows.Count)
    End Sub

    ' The stored value as it is: Long, Double, String, Byte() or Nothing.
    Private Shared Function RawValue(r As SQLiteDataReader, k As Integer) As Object
        Select Case r.GetFieldAffinity(k)
            Case TypeAffinity.Int64 : Return r.GetInt64(k)
            Case TypeAffinity.Double : Return r.GetDouble(k)
            Case TypeAffinity.Text : Return r.GetString(k)
            Case TypeAffinity.Blob
                Try
                    Return TryCast(r.GetValue(k), Byte())
                Catch ex As InvalidCastException ' a blob in a column declared otherwise
                    Return Nothing
                End Try
        End Select
        Return Nothing
    End Function

    ' From the declared type when there is one, else from the values.
    Private Shared Function KindOf(decl As String, column As List(Of Object)) As Integer
        Dim d = If(decl, "").ToUpperInvariant()
        Dim values = column.Where(Function(v) v IsNot Nothing).ToList()
        Dim big = values.Any(Function(v) TypeOf v Is Long AndAlso (CLng(v) > Integer.MaxValue OrElse CLng(v) < Integer.MinValue))
        If d = "" Then
            If values.Count > 0 AndAlso values.All(Function(v) TypeOf v Is Long) Then Return If(big, TokenWriter.KBig, TokenWriter.KInt)
            If values.Count > 0 AndAlso values.All(Function(v) TypeOf v Is Long OrElse TypeOf v Is Double) Then Return TokenWriter.KFloat
            If values.Count > 0 AndAlso values.All(Function(v) TypeOf v Is Byte()) Then Return TokenWriter.KBin
            Return TokenWriter.KText
        End If
        If d.Contains("BIGINT") Then Return TokenWriter.KBig
        If d.Contains("INT") Then Return If(big, TokenWriter.KBig, TokenWriter.KInt)
        If d.Contains("BIT") Then Return TokenWriter.KBit
        If d.Contains("DATE") OrElse d.Contains("TIME") Then Return TokenWriter.KDate
        ' DECIMAL, NUMERIC and MONEY columns come back as float here, where SQL Server returns
        ' exact decimal or money values.
        If {"FLOAT", "REAL", "DOUBLE", "DECIMAL", "NUMERIC", "MONEY"}.Any(Function(x) d.Contains(x)) Then Return TokenWriter.KFloat
        If {"BINARY", "BLOB", "IMAGE"}.Any(Function(x) d.Contains(x)) Then Return TokenWriter.KBin
        Return TokenWriter.KText
    End Function

    ' A stored value as the column's .NET type; Nothing when it does not convert.
    Private Shared Function ConvertTo(kind As Integer, v As Object) As Object
        If v Is Nothing Then Return Nothing
        Dim text = If(TypeOf v Is Double, CDbl(v).ToString("R", Inv), If(TypeOf v Is Byte(), Encoding.UTF8.GetString(CType(v, Byte())), CStr(v)))
        Dim num As Double, dt As DateTime, flag As Boolean
        Dim isNum = TypeOf v Is Long OrElse Double.TryParse(text, NumberStyles.Float, Inv, num)
        If TypeOf v Is Long Then num = CLng(v)
        Select Case kind
            Case TokenWriter.KInt
                Return If(isNum AndAlso Math.Abs(num) <= Integer.MaxValue, CObj(CInt(Math.Truncate(num))), Nothing)
            Case TokenWriter.KBig
                If TypeOf v Is Long Then Return v
                Return If(isNum AndAlso Math.Abs(num) < 9.2E+18, CObj(CLng(Math.Truncate(num))), Nothing)
            Case TokenWriter.KBit
                If Boolean.TryParse(text, flag) Then Return flag
                Return If(isNum, CObj(num <> 0), Nothing)
            Case TokenWriter.KFloat
                Return If(isNum, CObj(num), Nothing)
            Case TokenWriter.KDate ' text as stored, or .NET ticks
                If TypeOf v Is Long AndAlso CLng(v) >= New DateTime(1753, 1, 1).Ticks Then Return New DateTime(CLng(v))
                Return If(DateTime.TryParse(text, Inv, DateTimeStyles.None, dt) AndAlso dt.Year >= 1753, CObj(dt), Nothing)
            Case TokenWriter.KBin
                Return If(TypeOf v Is Byte(), v, Encoding.UTF8.GetBytes(text))
        End Select
        Return text
    End Function

    ' ---- T-SQL: tokens, statements, translation ----

    Private Class Tok
        Public Kind As Char ' w word/number/@var, q 'string', b [name] or "name", p punctuation, s space/comment
        Public Text As String
    End Class

    ''' A plain statement (Toks), or IF [NOT] EXISTS (Cond) Body [ELSE Other].
    Private Class Stmt
        Public Toks, Cond As List(Of Tok)
        Public Negate As Boolean
        Public Body, Other As List(Of Stmt)
    End Class

    Private Shared Function Tokenize(s As String) As List(Of Tok)
        Dim list As New List(Of Tok)
        Dim i = 0
        While i < s.Length
            Dim c = s(i), j = i + 1, kind = "p"c
            Dim two = If(j < s.Length, s.Substring(i, 2), "")
            If Char.IsWhiteSpace(c) Then
                kind = "s"c
                j = Scan(s, j, AddressOf Char.IsWhiteSpace)
            ElseIf two = "--" OrElse two = "/*" Then
                kind = "s"c
                j = If(two = "--", s.IndexOf(vbLf, j), s.IndexOf("*/", j + 1) + 2)
                If j < 2 Then j = s.Length
            ElseIf c = "'"c OrElse c = """"c OrElse c = "["c Then
                kind = If(c = "'"c, "q"c, "b"c)
                Dim close = If(c = "["c, "]"c, c)
                Do ' a doubled closing character stays inside
                    j = s.IndexOf(close, j) + 1
                    If j = 0 Then j = s.Length : Exit Do
                    If j < s.Length AndAlso s(j) = close Then j += 1 Else Exit Do
                Loop
            ElseIf IsWordChar(c) Then
                kind = "w"c
                j = Scan(s, j, AddressOf IsWordChar)
            End If
            list.Add(New Tok With {.Kind = kind, .Text = s.Substring(i, j - i)})
            i = j
        End While
        Return list
    End Function

    Private Shared Function Scan(s As String, j As Integer, test As Func(Of Char, Boolean)) As Integer
        While j < s.Length AndAlso test(s(j))
            j += 1
        End While
        Return j
    End Function

    Private Shared Function IsWordChar(c As Char) As Boolean
        Return Char.IsLetterOrDigit(c) OrElse "_@#$".IndexOf(c) >= 0
    End Function

    ' Upper-case text of a word, the text of punctuation, "" for strings, names and spaces.
    Private Shared Function Up(t As Tok) As String
        Return If(t.Kind = "w"c, t.Text.ToUpperInvariant(), If(t.Kind = "p"c, t.Text, ""))
    End Function

    Private Shared Function UpAt(toks As List(Of Tok), i As Integer) As String
        Return If(i < toks.Count, Up(toks(i)), "")
    End Function

    ' Index of the next token after i that is not space (nor ';' if asked), or the count.
    Private Shared Function NextSig(toks As List(Of Tok), i As Integer, Optional semicolons As Boolean = False) As Integer
        Do
            i += 1
        Loop While i < toks.Count AndAlso (toks(i).Kind = "s"c OrElse (semicolons AndAlso toks(i).Text = ";"))
        Return i
    End Function

    Private Shared Function Matching(toks As List(Of Tok), open As Integer) As Integer
        Dim depth = 0
        For i = open To toks.Count - 1
            If toks(i).Text = "(" Then depth += 1
            If toks(i).Text = ")" Then depth -= 1
            If depth = 0 Then Return i
        Next
        Throw New Exception("Incorrect syntax: missing ')'.")
    End Function

    Private Shared Function Unquote(s As String) As String
        If s.StartsWith("[") Then Return s.Substring(1, s.Length - 2).Replace("]]", "]")
        If s.StartsWith("""") Then Return s.Substring(1, s.Length - 2).Replace("""""", """")
        Return s
    End Function

    Private Shared Function Quote(name As String) As String
        Return """" & name.Replace("""", """""") & """"
    End Function

    ' SQLite takes [name] as it is, but not the ]] escape inside it: such a name becomes "name".
    Private Shared Function Name(t As Tok) As String
        Return If(t.Kind = "b"c AndAlso t.Text.Contains("]]"), Quote(Unquote(t.Text)), t.Text)
    End Function

    ' Statements until the end, or until END when inside BEGIN ... END.
    Private Function ParseList(toks As List(Of Tok), ByRef i As Integer, untilEnd As Boolean) As List(Of Stmt)
        Dim list As New List(Of Stmt)
        Do
            i = NextSig(toks, i - 1, True)
            If i >= toks.Count AndAlso untilEnd Then Throw New Exception("Incorrect syntax: END expected.")
            If i >= toks.Count Then Return list
            If untilEnd AndAlso Up(toks(i)) = "END" Then i += 1 : Return list
            list.AddRange(ParseOne(toks, i))
        Loop
    End Function

    ' One statement, IF or BEGIN ... END block.
    Private Function ParseOne(toks As List(Of Tok), ByRef i As Integer) As List(Of Stmt)
        i = NextSig(toks, i - 1)
        Dim w = UpAt(toks, i), after = UpAt(toks, NextSig(toks, i))
        If w = "BEGIN" AndAlso after <> "TRAN" AndAlso after <> "TRANSACTION" Then
            i += 1
            Return ParseList(toks, i, True)
        End If
        If w = "" OrElse w = "ELSE" OrElse w = "END" Then Throw New Exception("Incorrect syntax near '" & w & "'.")
        If w <> "IF" Then Return New List(Of Stmt) From {ParseStatement(toks, i)}
        Dim s As New Stmt With {.Negate = after = "NOT"}
        i = NextSig(toks, i)
        If s.Negate Then i = NextSig(toks, i)
        ' SQL Server accepts any Boolean condition after IF; here anything other than IF [NOT]
        ' EXISTS (...) is rejected.
        If UpAt(toks, i) <> "EXISTS" OrElse UpAt(toks, NextSig(toks, i)) <> "(" Then Throw New Exception("Only IF [NOT] EXISTS (...) is supported.")
        i = NextSig(toks, i)
        Dim close = Matching(toks, i)
        s.Cond = toks.GetRange(i + 1, close - i - 1)
        i = close + 1
        s.Body = ParseOne(toks, i)
        Dim e = NextSig(toks, i - 1, True)
        If UpAt(toks, e) = "ELSE" Then
            i = e + 1
            s.Other = ParseOne(toks, i)
        End If
        Return New List(Of Stmt) From {s}
    End Function

    ' A plain statement: up to ';' or the first word at parenthesis depth 0 that starts another one.
    Private Shared Function ParseStatement(toks As List(Of Tok), ByRef i As Integer) As Stmt
        Dim own As New List(Of Tok)
        Dim first = Up(toks(i)), prev = "", depth = 0, caseDepth = 0, seenSelect = False
        While i < toks.Count
            Dim t = toks(i), w = Up(t)
            If w = "(" Then depth += 1
            If w = ")" Then depth -= 1
            If w = ";" AndAlso depth <= 0 Then i += 1 : Exit While
            If t.Kind = "w"c AndAlso depth = 0 AndAlso own.Count > 0 Then
                If w = "CASE" Then
                    caseDepth += 1
                ElseIf w = "END" AndAlso caseDepth > 0 Then
                    caseDepth -= 1
                ElseIf caseDepth = 0 AndAlso StartsStatement(w, first, prev, seenSelect) Then
                    Exit While
                End If
                If w = "SELECT" OrElse w = "VALUES" Then seenSelect = True
            End If
            If t.Kind <> "s"c Then prev = w
            own.Add(t)
            i += 1
        End While
        Return New Stmt With {.Toks = own}
    End Function

    Private Shared Function StartsStatement(w As String, first As String, prev As String, seenSelect As Boolean) As Boolean
        Select Case w
            Case "ELSE", "END", "BEGIN", "USE", "CREATE", "INSERT", "ALTER", "DECLARE", "EXEC", "EXECUTE", "TRUNCATE", "COMMIT", "ROLLBACK"
                Return True
            Case "IF" ' not in DROP TABLE IF EXISTS
                Return Not {"TABLE", "INDEX", "VIEW", "TRIGGER"}.Contains(prev)
            Case "DROP"
                Return first <> "ALTER"
            Case "UPDATE", "DELETE" ' not in ON DELETE / ON UPDATE
                Return prev <> "ON"
            Case "SELECT" ' not in UNION SELECT, INSERT ... SELECT, CREATE VIEW ... AS SELECT
                If {"UNION", "ALL", "EXCEPT", "INTERSECT", "AS"}.Contains(prev) Then Return False
                Return Not ((first = "INSERT" OrElse first = "WITH") AndAlso Not seenSelect)
        End Select
        Return False
    End Function

    ''' One statement's tokens as SQLite text (see the list at the top of this file).
    Private Function Translate(toks As List(Of Tok)) As String
        Dim o As New List(Of String)
        Dim limits As New Dictionary(Of Integer, String) ' TOP n waiting for the end of its query, by depth
        Dim depth = 0, prev = "", useSys = False, i = 0
        While i < toks.Count
            Dim t = toks(i), u = Up(t), nx = NextSig(toks, i)
            If t.Kind = "s"c Then
                o.Add(t.Text)
                i += 1
                Continue While
            End If
            If u = "ISNULL" AndAlso UpAt(toks, nx) = "(" Then
                o.Add("IFNULL")
            ElseIf u = "GETDATE" AndAlso UpAt(toks, nx) = "(" AndAlso UpAt(toks, NextSig(toks, nx)) = ")" Then
                ' This yields local time as text to the whole second. A bare SELECT GETDATE() has
                ' no declared type, so it comes back as a text column, where SQL Server returns a
                ' datetime with fractions of a second.
                o.Add("(datetime('now','localtime'))")
                i = NextSig(toks, nx)
            ElseIf u = "TOP" AndAlso (prev = "SELECT" OrElse prev = "DISTINCT") AndAlso nx < toks.Count Then
                i = If(UpAt(toks, nx) = "(", Matching(toks, nx), nx)
                limits(depth) = String.Concat(toks.GetRange(nx, i - nx + 1).Select(Function(x) x.Text))
                u = prev
            ElseIf u = "IDENTITY" AndAlso UpAt(toks, nx) = "(" Then
                ' <int type> IDENTITY(s,i) [NOT NULL | NULL] [PRIMARY KEY]
                While o.Count > 0 AndAlso o(o.Count - 1).Trim() = ""
                    o.RemoveAt(o.Count - 1)
                End While
                If o.Count > 0 AndAlso o(o.Count - 1).ToUpperInvariant().Contains("INT") Then o.RemoveAt(o.Count - 1)
                i = Matching(toks, nx)
                For Each word In {"NOT", "NULL", "PRIMARY", "KEY"}
                    If UpAt(toks, NextSig(toks, i)) = word Then i = NextSig(toks, i)
                Next
                ' The seed and increment of IDENTITY are dropped and the column always becomes the
                ' primary key; ids start at 1 and step by 1 as SQLite assigns them, unlike SQL
                ' Server's IDENTITY(s,i).
                o.Add(" INTEGER PRIMARY KEY AUTOINCREMENT")
            ElseIf u = "(" AndAlso UpAt(toks, nx) = "MAX" AndAlso UpAt(toks, NextSig(toks, nx)) = ")" Then
                i = NextSig(toks, nx) ' NVARCHAR(MAX) -> NVARCHAR
            ElseIf (t.Kind = "w"c OrElse t.Kind = "b"c) AndAlso prev <> "." AndAlso UpAt(toks, i + 1) = "." AndAlso i + 2 < toks.Count Then
                Dim first = Unquote(t.Text), middle = Unquote(toks(i + 2).Text).ToLowerInvariant()
                Dim last = If(middle = ".", i + 3, If(middle = "dbo" AndAlso UpAt(toks, i + 3) = ".", i + 4, -1)) ' DB..T, DB.dbo.T
                If last > 0 AndAlso last < toks.Count Then
                    If first.ToLowerInvariant() <> current.ToLowerInvariant() Then
                        Attach(first)
                        o.Add(Quote(first) & ".")
                    End If
                    o.Add(Name(toks(last)))
                    i = last
                ElseIf first.ToLowerInvariant() = "dbo" Then
                    i += 2 ' dbo.T -> T
                    prev = ""
                    Continue While
                Else
                    useSys = useSys OrElse first.ToLowerInvariant() = "sys"
                    o.Add(Name(t))
                End If
            ElseIf u.StartsWith("@") AndAlso Not u.StartsWith("@@") Then ' parameter names compare without case
                o.Add(If(params.Keys.FirstOrDefault(Function(key) key.ToUpperInvariant() = u), t.Text))
            Else
                If u = "(" Then depth += 1
                If u = ")" AndAlso limits.ContainsKey(depth) Then o.Add(vbLf & "LIMIT " & limits(depth)) : limits.Remove(depth)
                If u = ")" Then depth -= 1
                o.Add(Name(t))
            End If
            prev = u
            i += 1
        End While
        If limits.ContainsKey(0) Then o.Add(vbLf & "LIMIT " & limits(0))
        If useSys Then RefreshSys()
        Return String.Concat(o)
    End Function
End Class
