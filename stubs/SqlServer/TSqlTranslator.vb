' Stand-in for SQL Server: translates the T-SQL the program sends into MariaDB statements (the server
' runs with sql_mode MSSQL, so [bracketed] names and || concatenation are MariaDB's own), by rules:
' TOP, dbo qualifiers, ISNULL, GETDATE, CONVERT/CAST, DATEADD/DATEDIFF/DATEPART/DATENAME, + between
' strings, DELETE without FROM, EXEC, INFORMATION_SCHEMA, the DDL types and CREATE PROCEDURE.
Imports System.Text.RegularExpressions

Public Enum TokKind
    Word
    Ident      ' [bracketed] or "quoted"
    Str
    Num
    Var        ' @name, @@name
    Op
    Punct      ' ( ) , . ;
End Enum

Public Class Tok
    Public Kind As TokKind
    Public Text As String
    Public Sub New(k As TokKind, s As String)
        Kind = k : Text = s
    End Sub
    Public Function IsWord(ParamArray arrWords As String()) As Boolean
        Return Kind = TokKind.Word AndAlso arrWords.Any(Function(w) String.Equals(w, Text, StringComparison.OrdinalIgnoreCase))
    End Function
    Public Function IsP(s As String) As Boolean
        Return (Kind = TokKind.Punct OrElse Kind = TokKind.Op) AndAlso Text = s
    End Function
    Public Overrides Function ToString() As String
        Return Text
    End Function
End Class

''' <summary>A translated statement, and what the session must do with it.</summary>
Public Class MariaStatement
    Public Sql As String
    ''' <summary>SET options of SQL Server that MariaDB has no use for: answered with DONE only.</summary>
    Public NoOp As Boolean
    Public FmtOnly As Boolean?
    Public Sub New(s As String)
        Sql = s
    End Sub
End Class

Public NotInheritable Class TSqlTranslator

    ''' <summary>
    ''' Millisecond maps to MICROSECOND here, unlike SQL Server. DATEADD(ms, 5, x) adds 5
    ''' microseconds, not 5 milliseconds, and DATEPART(ms, x) at .250 seconds gives 250000 instead
    ''' of 250.
    ''' </summary>
    Private Shared ReadOnly m_dicUnits As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
        {"year", "YEAR"}, {"yy", "YEAR"}, {"yyyy", "YEAR"}, {"quarter", "QUARTER"}, {"qq", "QUARTER"}, {"q", "QUARTER"},
        {"month", "MONTH"}, {"mm", "MONTH"}, {"m", "MONTH"}, {"week", "WEEK"}, {"wk", "WEEK"}, {"ww", "WEEK"},
        {"day", "DAY"}, {"dd", "DAY"}, {"d", "DAY"}, {"dayofyear", "DAY"}, {"dy", "DAY"}, {"y", "DAY"}, {"weekday", "DAY"}, {"dw", "DAY"},
        {"hour", "HOUR"}, {"hh", "HOUR"}, {"minute", "MINUTE"}, {"mi", "MINUTE"}, {"n", "MINUTE"},
        {"second", "SECOND"}, {"ss", "SECOND"}, {"s", "SECOND"}, {"millisecond", "MICROSECOND"}, {"ms", "MICROSECOND"}}

    ''' <summary>
    ''' Style 121 becomes %f, which gives six fractional digits. SQL Server prints three, so .250
    ''' comes out as .250000. Century-less styles such as 1 or 3 have no entry.
    ''' </summary>
    Private Shared ReadOnly m_dicStyles As New Dictionary(Of Integer, String) From {
        {101, "%m/%d/%Y"}, {102, "%Y.%m.%d"}, {103, "%d/%m/%Y"}, {104, "%d.%m.%Y"}, {105, "%d-%m-%Y"}, {106, "%d %b %Y"},
        {108, "%H:%i:%s"}, {110, "%m-%d-%Y"}, {111, "%Y/%m/%d"}, {112, "%Y%m%d"}, {120, "%Y-%m-%d %H:%i:%s"}, {121, "%Y-%m-%d %H:%i:%s.%f"}}

    ' Words after which a SELECT at statement level starts a new statement of the batch.
    Private Shared ReadOnly m_arrStatementStarts As String() = {"INSERT", "UPDATE", "DELETE", "EXEC", "EXECUTE", "CREATE", "ALTER", "DROP", "TRUNCATE", "DECLARE", "PRINT"}

#Region "Tokens"
    Public Shared Function Tokenize(strSql As String) As List(Of Tok)
        Dim lst As New List(Of Tok)
        Dim i = 0
        Dim n = strSql.Length
        While i < n
            Dim c = strSql(i)
            If Char.IsWhiteSpace(c) Then
                i += 1
            ElseIf c = "-"c AndAlso i + 1 < n AndAlso strSql(i + 1) = "-"c Then
                While i < n AndAlso strSql(i) <> vbLf
                    i += 1
                End While
            ElseIf c = "/"c AndAlso i + 1 < n AndAlso strSql(i + 1) = "*"c Then
                Dim e = strSql.IndexOf("*/", i + 2)
                i = If(e < 0, n, e + 2)
            ElseIf c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso i + 1 < n AndAlso strSql(i + 1) = "'"c) Then
                If c <> "'"c Then i += 1
                Dim sb As New StringBuilder("'")
                i += 1
                While i < n
                    If strSql(i) = "'"c Then
                        If i + 1 < n AndAlso strSql(i + 1) = "'"c Then
                            sb.Append("''") : i += 2 : Continue While
                        End If
                        Exit While
                    End If
                    ' MariaDB reads a backslash in a string as an escape; SQL Server does not.
                    sb.Append(If(strSql(i) = "\"c, "\\", strSql(i).ToString()))
                    i += 1
                End While
                i += 1
                lst.Add(New Tok(TokKind.Str, sb.Append("'").ToString()))
            ElseIf c = "["c Then
                Dim e = strSql.IndexOf("]"c, i)
                If e < 0 Then e = n - 1
                lst.Add(New Tok(TokKind.Ident, strSql.Substring(i, e - i + 1)))
                i = e + 1
            ElseIf c = """"c Then
                Dim e = strSql.IndexOf(""""c, i + 1)
                If e < 0 Then e = n - 1
                lst.Add(New Tok(TokKind.Ident, "[" & strSql.Substring(i + 1, e - i - 1) & "]"))
                i = e + 1
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso i + 1 < n AndAlso Char.IsDigit(strSql(i + 1))) Then
                Dim s = i
                While i < n AndAlso (Char.IsLetterOrDigit(strSql(i)) OrElse strSql(i) = "."c)
                    i += 1
                End While
                lst.Add(New Tok(TokKind.Num, strSql.Substring(s, i - s)))
            ElseIf c = "@"c Then
                Dim s = i
                i += 1
                If i < n AndAlso strSql(i) = "@"c Then i += 1
                While i < n AndAlso (Char.IsLetterOrDigit(strSql(i)) OrElse strSql(i) = "_"c OrElse strSql(i) = "$"c OrElse strSql(i) = "#"c)
                    i += 1
                End While
                lst.Add(New Tok(TokKind.Var, strSql.Substring(s, i - s)))
            ElseIf Char.IsLetter(c) OrElse c = "_"c OrElse c = "#"c Then
                Dim s = i
                While i < n AndAlso (Char.IsLetterOrDigit(strSql(i)) OrElse strSql(i) = "_"c OrElse strSql(i) = "$"c OrElse strSql(i) = "#"c)
                    i += 1
                End While
                lst.Add(New Tok(TokKind.Word, strSql.Substring(s, i - s)))
            ElseIf "(),.;".IndexOf(c) >= 0 Then
                lst.Add(New Tok(TokKind.Punct, c.ToString()))
                i += 1
            Else
                Dim two = If(i + 1 < n, strSql.Substring(i, 2), "")
                If two = "<=" OrElse two = ">=" OrElse two = "<>" OrElse two = "!=" OrElse two = "||" Then
                    lst.Add(New Tok(TokKind.Op, two)) : i += 2
                Else
                    lst.Add(New Tok(TokKind.Op, c.ToString())) : i += 1
                End If
            End If
        End While
        Return lst
    End Function

    Public Shared Function Render(lst As List(Of Tok)) As String
        Dim sb As New StringBuilder()
        For k = 0 To lst.Count - 1
            Dim t = lst(k)
            If k > 0 AndAlso Not t.IsP(".") AndAlso Not lst(k - 1).IsP(".") AndAlso Not t.IsP(",") AndAlso Not t.IsP(")") AndAlso Not lst(k - 1).IsP("(") Then sb.Append(" "c)
            sb.Append(t.Text)
        Next
        Return sb.ToString()
    End Function

    ''' <summary>Index of the parenthesis that closes the one at intOpen.</summary>
    Private Shared Function CloseOf(lst As List(Of Tok), intOpen As Integer) As Integer
        Dim d = 0
        For k = intOpen To lst.Count - 1
            If lst(k).IsP("(") Then d += 1
            If lst(k).IsP(")") Then
                d -= 1
                If d = 0 Then Return k
            End If
        Next
        Return lst.Count - 1
    End Function

    ''' <summary>The arguments of a call whose "(" is at intOpen, split at top-level commas.</summary>
    Private Shared Function Args(lst As List(Of Tok), intOpen As Integer) As List(Of List(Of Tok))
        Dim res As New List(Of List(Of Tok))
        Dim cur As New List(Of Tok)
        Dim intClose = CloseOf(lst, intOpen)
        Dim d = 0
        For k = intOpen + 1 To intClose - 1
            Dim t = lst(k)
            If t.IsP("(") Then d += 1
            If t.IsP(")") Then d -= 1
            If d = 0 AndAlso t.IsP(",") Then
                res.Add(cur) : cur = New List(Of Tok)
            Else
                cur.Add(t)
            End If
        Next
        If cur.Count > 0 OrElse res.Count > 0 Then res.Add(cur)
        Return res
    End Function

    Private Shared Function Words(s As String) As List(Of Tok)
        Return Tokenize(s)
    End Function
#End Region

#Region "Batches and statements"
    ''' <summary>Splits a batch into statements and translates each.</summary>
    Public Shared Function TranslateBatch(strSql As String) As List(Of MariaStatement)
        Dim res As New List(Of MariaStatement)
        For Each st In SplitStatements(Tokenize(strSql))
            Dim ms = TranslateStatement(st)
            If ms IsNot Nothing Then res.Add(ms)
        Next
        Return res
    End Function

    Public Shared Function SplitStatements(lst As List(Of Tok)) As List(Of List(Of Tok))
        Dim res As New List(Of List(Of Tok))
        Dim cur As New List(Of Tok)
        Dim d = 0
        Dim intBeginEnd = 0
        For k = 0 To lst.Count - 1
            Dim t = lst(k)
            If t.IsP("(") Then d += 1
            If t.IsP(")") Then d -= 1
            If d = 0 AndAlso t.IsP(";") AndAlso intBeginEnd = 0 Then
                If cur.Count > 0 Then res.Add(cur)
                cur = New List(Of Tok)
                Continue For
            End If
            If d = 0 AndAlso intBeginEnd = 0 AndAlso cur.Count > 0 AndAlso StartsNewStatement(cur, t) Then
                res.Add(cur) : cur = New List(Of Tok)
            End If
            If t.IsWord("BEGIN") AndAlso cur.Count > 0 AndAlso IsProcedure(cur) Then intBeginEnd += 1
            If t.IsWord("END") AndAlso intBeginEnd > 0 Then intBeginEnd -= 1
            cur.Add(t)
        Next
        If cur.Count > 0 Then res.Add(cur)
        Return res
    End Function

    Private Shared Function IsProcedure(cur As List(Of Tok)) As Boolean
        Return cur.Count > 1 AndAlso cur(0).IsWord("CREATE", "ALTER") AndAlso cur(1).IsWord("PROCEDURE", "PROC")
    End Function

    ''' <summary>T-SQL needs no separator between statements: a statement keyword at the top level starts one.</summary>
    Private Shared Function StartsNewStatement(cur As List(Of Tok), t As Tok) As Boolean
        If IsProcedure(cur) Then Return False
        Dim first = cur(0)
        ' CREATE / ALTER / DROP statements run to their ";" (ALTER TABLE ... ALTER COLUMN is one).
        If first.IsWord("CREATE", "ALTER", "DROP") Then Return False
        If t.IsWord(m_arrStatementStarts) Then
            If t.IsWord("UPDATE") AndAlso cur(cur.Count - 1).IsWord("FOR", "ON") Then Return False
            If t.IsWord("DELETE") AndAlso cur(cur.Count - 1).IsWord("ON") Then Return False
            Return True
        End If
        If t.IsWord("SET") Then
            Return Not first.IsWord("UPDATE") AndAlso Not cur(cur.Count - 1).IsWord("ON", "NULL", "DEFAULT")
        End If
        If t.IsWord("SELECT") Then
            ' INSERT ... SELECT is one statement; a SELECT after a finished INSERT ... VALUES (...),
            ' UPDATE or DELETE starts the next.
            If first.IsWord("INSERT") Then Return cur.Any(Function(x) x.IsWord("VALUES")) AndAlso cur(cur.Count - 1).IsP(")")
            Return first.IsWord("UPDATE", "DELETE", "SET", "EXEC", "EXECUTE", "CREATE", "ALTER", "DROP") OrElse (first.IsWord("SELECT") AndAlso Not cur(cur.Count - 1).IsWord("UNION", "ALL", "EXCEPT", "INTERSECT"))
        End If
        Return False
    End Function

    Public Shared Function TranslateStatement(lst As List(Of Tok)) As MariaStatement
        If lst.Count = 0 Then Return Nothing
        Dim first = lst(0)
        If first.IsWord("GO") AndAlso lst.Count = 1 Then Return Nothing
        If first.IsWord("SET") AndAlso lst.Count > 1 AndAlso lst(1).Kind = TokKind.Word Then
            If lst(1).IsWord("FMTONLY") Then Return New MariaStatement("") With {.NoOp = True, .FmtOnly = lst.Count > 2 AndAlso lst(2).IsWord("ON")}
            If Not lst(1).IsWord("TRANSACTION") Then Return New MariaStatement("") With {.NoOp = True}
        End If
        If first.IsWord("BEGIN") AndAlso lst.Count <= 3 AndAlso lst.Count > 1 AndAlso lst(1).IsWord("TRAN", "TRANSACTION") Then Return New MariaStatement("START TRANSACTION")
        If first.IsWord("COMMIT", "ROLLBACK") Then Return New MariaStatement(first.Text.ToUpper())
        If IsProcedure(lst) Then Return New MariaStatement(TranslateProcedure(lst))

        Dim t = New List(Of Tok)(lst)
        RemoveDbo(t)
        If first.IsWord("EXEC", "EXECUTE") Then t = TranslateExec(t)
        If first.IsWord("DELETE") AndAlso t.Count > 1 AndAlso Not t(1).IsWord("FROM") Then t.Insert(1, New Tok(TokKind.Word, "FROM"))
        If first.IsWord("CREATE", "ALTER") Then TranslateDdl(t)
        TranslateExpressions(t)
        InformationSchema(t)
        Return New MariaStatement(Render(t))
    End Function

    ''' <summary>db.dbo.table gives db.table, dbo.table gives table.</summary>
    Private Shared Sub RemoveDbo(t As List(Of Tok))
        For k = t.Count - 2 To 0 Step -1
            If (t(k).IsWord("dbo") OrElse t(k).Text.Equals("[dbo]", StringComparison.OrdinalIgnoreCase)) AndAlso t(k + 1).IsP(".") Then
                t.RemoveRange(k, 2)
            End If
        Next
    End Sub

    ''' <summary>EXEC proc a, b gives CALL proc(a, b); sp_rename gives RENAME TABLE.</summary>
    Private Shared Function TranslateExec(t As List(Of Tok)) As List(Of Tok)
        Dim strName = t(1).Text
        Dim lstArgs = t.Skip(2).ToList()
        ' Every sp_rename becomes RENAME TABLE. SQL Server also renames columns and indexes with
        ' it, for example sp_rename 'T.a', 'b', 'COLUMN', which this does not handle.
        If strName.Equals("sp_rename", StringComparison.OrdinalIgnoreCase) Then
            Dim a = Args(Join("(", lstArgs, ")"), 0)
            Return Words("RENAME TABLE [" & a(0)(0).Text.Trim("'"c) & "] TO [" & a(1)(0).Text.Trim("'"c) & "]")
        End If
        Dim res As New List(Of Tok) From {New Tok(TokKind.Word, "CALL"), t(1), New Tok(TokKind.Punct, "(")}
        res.AddRange(lstArgs)
        res.Add(New Tok(TokKind.Punct, ")"))
        Return res
    End Function
#End Region

#Region "Expressions"
    Private Shared Sub TranslateExpressions(t As List(Of Tok))
        ' Inner calls first, so that an argument is already translated when its call is.
        Dim k = t.Count - 1
        While k >= 0
            If t(k).Kind = TokKind.Word AndAlso k + 1 < t.Count AndAlso t(k + 1).IsP("(") Then
                TranslateCall(t, k)
            ElseIf t(k).IsWord("TOP") AndAlso k > 0 AndAlso t(k - 1).IsWord("SELECT", "DISTINCT") Then
                TranslateTop(t, k)
            End If
            k -= 1
        End While
        Concatenation(t)
    End Sub

    Private Shared Sub Replace(t As List(Of Tok), intStart As Integer, intEnd As Integer, lstNew As List(Of Tok))
        t.RemoveRange(intStart, intEnd - intStart + 1)
        t.InsertRange(intStart, lstNew)
    End Sub

    Private Shared Function Join(ParamArray parts As Object()) As List(Of Tok)
        Dim res As New List(Of Tok)
        For Each p In parts
            If TypeOf p Is String Then
                res.AddRange(Tokenize(CStr(p)))
            Else
                res.AddRange(CType(p, IEnumerable(Of Tok)))
            End If
        Next
        Return res
    End Function

    Private Shared Function Unit(a As List(Of Tok)) As String
        Dim strPart = Render(a).Trim("'"c)
        Return If(m_dicUnits.ContainsKey(strPart), m_dicUnits(strPart), strPart.ToUpper())
    End Function

    Private Shared Sub TranslateCall(t As List(Of Tok), k As Integer)
        Dim strName = t(k).Text.ToUpper()
        Dim intOpen = k + 1
        Dim intClose = CloseOf(t, intOpen)
        Dim a = Args(t, intOpen)
        Select Case strName
            Case "ISNULL" : t(k) = New Tok(TokKind.Word, "IFNULL")
            ' CHAR_LENGTH counts trailing spaces, while SQL Server's LEN ignores them. LEN('ab  ')
            ' gives 2 there but 4 here.
            Case "LEN" : t(k) = New Tok(TokKind.Word, "CHAR_LENGTH")
            Case "DATALENGTH" : t(k) = New Tok(TokKind.Word, "LENGTH")
            Case "IIF" : t(k) = New Tok(TokKind.Word, "IF")
            Case "CHARINDEX" : t(k) = New Tok(TokKind.Word, "LOCATE")
            ' NOW() without a precision returns whole seconds, whereas GETDATE carries
            ' milliseconds.
            Case "GETDATE" : Replace(t, k, intClose, Tokenize("NOW()"))
            Case "GETUTCDATE" : Replace(t, k, intClose, Tokenize("UTC_TIMESTAMP()"))
            Case "NEWID" : Replace(t, k, intClose, Tokenize("UUID()"))
            ' After a multi-row INSERT, LAST_INSERT_ID gives the first generated id, while
            ' SCOPE_IDENTITY in SQL Server gives the last.
            Case "SCOPE_IDENTITY" : Replace(t, k, intClose, Tokenize("LAST_INSERT_ID()"))
            Case "DATEADD"
                Replace(t, k, intClose, Join("TIMESTAMPADD(" & Unit(a(0)) & ",", a(1), ",", a(2), ")"))
            Case "DATEDIFF"
                Dim strUnit = Unit(a(0))
                If strUnit = "DAY" Then
                    Replace(t, k, intClose, Join("TIMESTAMPDIFF(DAY, DATE(", a(1), "), DATE(", a(2), "))"))
                Else
                    ' TIMESTAMPDIFF counts whole units elapsed, while SQL Server's DATEDIFF counts
                    ' boundaries crossed. DATEDIFF(year, '2020-12-31', '2021-01-01') gives 1 in
                    ' SQL Server but 0 here. Only DAY is evened out, by truncating both sides to
                    ' DATE.
                    Replace(t, k, intClose, Join("TIMESTAMPDIFF(" & strUnit & ",", a(1), ",", a(2), ")"))
                End If
            Case "DATEPART"
                Dim strPart = Render(a(0)).ToLower()
                Dim arg = UnwrapDateCast(a(1))
                If strPart = "weekday" OrElse strPart = "dw" Then
                    Replace(t, k, intClose, Join("DAYOFWEEK(", arg, ")"))
                ElseIf strPart = "dayofyear" OrElse strPart = "dy" OrElse strPart = "y" Then
                    Replace(t, k, intClose, Join("DAYOFYEAR(", arg, ")"))
                Else
                    Replace(t, k, intClose, Join("EXTRACT(" & Unit(a(0)) & " FROM", arg, ")"))
                End If
            Case "DATENAME"
                Dim strPart = Render(a(0)).ToLower()
                If strPart = "weekday" OrElse strPart = "dw" Then
                    Replace(t, k, intClose, Join("DAYNAME(", a(1), ")"))
                ElseIf strPart = "month" OrElse strPart = "mm" OrElse strPart = "m" Then
                    Replace(t, k, intClose, Join("MONTHNAME(", a(1), ")"))
                Else
                    Replace(t, k, intClose, Join("CAST(EXTRACT(" & Unit(a(0)) & " FROM", a(1), ") AS CHAR)"))
                End If
            Case "CONVERT"
                ' A style missing from m_dicStyles, such as 113, is ignored and gives a plain
                ' CAST. SQL Server would format or parse by that style.
                Dim intStyle = If(a.Count > 2, CInt(Val(Render(a(2)))), 0)
                Replace(t, k, intClose, CastTo(a(0), a(1), intStyle))
            Case "CAST"
                Dim intAs = a(0).FindLastIndex(Function(x) x.IsWord("AS"))
                If intAs > 0 Then Replace(t, k, intClose, CastTo(a(0).Skip(intAs + 1).ToList(), a(0).Take(intAs).ToList(), 0))
        End Select
    End Sub

    ''' <summary>CONVERT(datetime, x) inside DATEPART: MariaDB reads the parts of a time or date text itself.</summary>
    Private Shared Function UnwrapDateCast(a As List(Of Tok)) As List(Of Tok)
        If a.Count > 4 AndAlso a(0).IsWord("CAST") AndAlso a(a.Count - 2).IsWord("DATETIME") AndAlso a(a.Count - 3).IsWord("AS") Then
            Return a.Skip(2).Take(a.Count - 5).ToList()
        End If
        Return a
    End Function

    ''' <summary>CONVERT(type, expr, style) and CAST(expr AS type) in MariaDB terms.</summary>
    Private Shared Function CastTo(lstType As List(Of Tok), lstExpr As List(Of Tok), intStyle As Integer) As List(Of Tok)
        Dim strType = lstType(0).Text.Trim("["c, "]"c).ToUpper()
        Dim strArgs = If(lstType.Count > 1, Render(lstType.Skip(1).ToList()), "")
        Select Case strType
            Case "DATETIME", "SMALLDATETIME", "DATETIME2", "DATE"
                Dim strTarget = If(strType = "DATE", "DATE", "DATETIME")
                If intStyle > 0 AndAlso m_dicStyles.ContainsKey(intStyle) AndAlso intStyle <> 102 AndAlso intStyle <> 120 AndAlso intStyle <> 121 AndAlso intStyle <> 111 Then
                    Return Join("STR_TO_DATE(", lstExpr, ", '" & m_dicStyles(intStyle) & "')")
                End If
                Return Join("CAST(", lstExpr, " AS " & strTarget & ")")
            Case "INT", "INTEGER", "BIGINT", "SMALLINT", "TINYINT"
                Return Join("CAST(", lstExpr, " AS SIGNED)")
            Case "DECIMAL", "NUMERIC"
                Return Join("CAST(", lstExpr, " AS DECIMAL" & If(strArgs = "", "(18,0)", strArgs) & ")")
            Case "MONEY", "SMALLMONEY"
                Return Join("CAST(", lstExpr, " AS DECIMAL(19,4))")
            Case "FLOAT", "REAL"
                Return Join("CAST(", lstExpr, " AS DOUBLE)")
            Case "BIT"
                Return Join("(", lstExpr, " <> 0)")
            Case "VARCHAR", "NVARCHAR", "CHAR", "NCHAR", "TEXT", "NTEXT"
                Dim strLen = If(strArgs = "" OrElse strArgs.ToUpper().Contains("MAX"), "", strArgs)
                If intStyle > 0 AndAlso m_dicStyles.ContainsKey(intStyle) Then
                    Return Join("CAST(DATE_FORMAT(", lstExpr, ", '" & m_dicStyles(intStyle) & "') AS CHAR" & strLen & ")")
                End If
                Return Join("CAST(", lstExpr, " AS CHAR" & strLen & ")")
            Case "UNIQUEIDENTIFIER"
                Return Join("CAST(", lstExpr, " AS CHAR(36))")
            Case Else
                Return Join("CAST(", lstExpr, " AS " & Render(lstType) & ")")
        End Select
    End Function

    ''' <summary>TOP n gives LIMIT n at the end of that SELECT; TOP 100 PERCENT is dropped.</summary>
    Private Shared Sub TranslateTop(t As List(Of Tok), k As Integer)
        Dim intEndTop As Integer
        Dim strLimit As String = Nothing
        If t(k + 1).IsP("(") Then
            intEndTop = CloseOf(t, k + 1)
            strLimit = Render(t.Skip(k + 2).Take(intEndTop - k - 2).ToList())
        Else
            intEndTop = k + 1
            strLimit = t(k + 1).Text
        End If
        If intEndTop + 1 < t.Count AndAlso t(intEndTop + 1).IsWord("PERCENT") Then
            intEndTop += 1
            ' Under 100 PERCENT, the number is kept as a row count, so TOP 10 PERCENT becomes
            ' LIMIT 10 rows rather than a tenth of the rows as in SQL Server.
            strLimit = If(Val(strLimit) >= 100, Nothing, strLimit)
        End If
        t.RemoveRange(k, intEndTop - k + 1)
        If strLimit Is Nothing Then Return
        ' The SELECT ends where its parenthesis closes or at the end of the statement.
        Dim d = 0
        Dim intEnd = t.Count
        For j = k To t.Count - 1
            If t(j).IsP("(") Then d += 1
            If t(j).IsP(")") Then
                If d = 0 Then intEnd = j : Exit For
                d -= 1
            End If
            If d = 0 AndAlso t(j).IsWord("UNION") Then intEnd = j : Exit For
        Next
        t.InsertRange(intEnd, Tokenize("LIMIT " & strLimit))
    End Sub

    ''' <summary>
    ''' + joins text where one of the joined operands is text (a string, a cast to text, a text
    ''' function): the whole chain of + then becomes ||, as T-SQL evaluates it left to right.
    ''' </summary>
    Private Shared Sub Concatenation(t As List(Of Tok))
        Dim arrTextFunctions = {"LTRIM", "RTRIM", "UPPER", "LOWER", "SUBSTRING", "LEFT", "RIGHT", "REPLACE", "CONCAT", "CHAR", "DATE_FORMAT", "DAYNAME", "MONTHNAME", "SPACE", "REPLICATE", "STR"}
        ' operand boundaries: a list of (start, end) of operands in a chain at one depth
        Dim k = 0
        While k < t.Count
            If Not t(k).IsP("+") Then k += 1 : Continue While
            ' the chain around this +
            Dim lstPlus As New List(Of Integer)
            Dim lstOperands As New List(Of Tuple(Of Integer, Integer))
            Dim intStart = OperandStart(t, k - 1)
            Dim j = intStart
            Do
                Dim intEnd = OperandEnd(t, j)
                lstOperands.Add(Tuple.Create(j, intEnd))
                If intEnd + 1 < t.Count AndAlso t(intEnd + 1).IsP("+") Then
                    lstPlus.Add(intEnd + 1)
                    j = intEnd + 2
                    If j >= t.Count Then Exit Do
                Else
                    Exit Do
                End If
            Loop
            Dim blnText = lstOperands.Any(Function(o)
                                              Dim f = t(o.Item1)
                                              If f.Kind = TokKind.Str Then Return True
                                              If f.Kind = TokKind.Word AndAlso arrTextFunctions.Contains(f.Text.ToUpper()) Then Return True
                                              If f.IsWord("CAST") Then
                                                  Dim strInner = Render(t.Skip(o.Item1).Take(o.Item2 - o.Item1 + 1).ToList()).ToUpper()
                                                  Return strInner.Contains(" AS CHAR")
                                              End If
                                              Return False
                                          End Function)
            ' A chain is turned into || only when a literal, a listed text function or a cast to
            ' CHAR is among its operands. col1 + col2 on two varchar columns therefore stays
            ' numeric addition, where SQL Server would join the text.
            If blnText Then
                For Each p In lstPlus
                    t(p) = New Tok(TokKind.Op, "||")
                Next
            End If
            k = If(lstPlus.Count > 0, lstPlus.Last() + 1, k + 1)
        End While
    End Sub

    Private Shared Function OperandEnd(t As List(Of Tok), j As Integer) As Integer
        If j >= t.Count Then Return t.Count - 1
        If t(j).IsP("-") AndAlso j + 1 < t.Count Then j += 1
        If t(j).IsP("(") Then Return CloseOf(t, j)
        If t(j).IsWord("CASE") Then
            Dim d = 0
            For x = j To t.Count - 1
                If t(x).IsWord("CASE") Then d += 1
                If t(x).IsWord("END") Then d -= 1 : If d = 0 Then Return x
            Next
            Return t.Count - 1
        End If
        Dim e = j
        While e + 2 < t.Count AndAlso t(e + 1).IsP(".")
            e += 2
        End While
        If e + 1 < t.Count AndAlso t(e + 1).IsP("(") AndAlso t(e).Kind = TokKind.Word Then Return CloseOf(t, e + 1)
        Return e
    End Function

    Private Shared Function OperandStart(t As List(Of Tok), j As Integer) As Integer
        If j < 0 Then Return 0
        If t(j).IsP(")") Then
            Dim d = 0
            For x = j To 0 Step -1
                If t(x).IsP(")") Then d += 1
                If t(x).IsP("(") Then d -= 1 : If d = 0 Then j = x : Exit For
            Next
            If j > 0 AndAlso t(j - 1).Kind = TokKind.Word AndAlso Not t(j - 1).IsWord("AND", "OR", "NOT", "IN", "SELECT", "WHERE", "ON", "VALUES", "SET", "THEN", "ELSE", "WHEN") Then j -= 1
        ElseIf t(j).IsWord("END") Then
            Dim d = 0
            For x = j To 0 Step -1
                If t(x).IsWord("END") Then d += 1
                If t(x).IsWord("CASE") Then d -= 1 : If d = 0 Then Return x
            Next
        End If
        While j >= 2 AndAlso t(j - 1).IsP(".")
            j -= 2
        End While
        Return j
    End Function

    ''' <summary>INFORMATION_SCHEMA lists every database in MariaDB: keep to the current one.</summary>
    Private Shared Sub InformationSchema(t As List(Of Tok))
        Dim k = t.FindIndex(Function(x) x.IsWord("INFORMATION_SCHEMA"))
        If k < 0 Then Return
        Dim w = t.FindIndex(k, Function(x) x.IsWord("WHERE"))
        If w >= 0 Then
            t.InsertRange(w + 1, Tokenize("TABLE_SCHEMA = DATABASE() AND"))
        Else
            Dim intEnd = t.FindIndex(k, Function(x) x.IsWord("ORDER", "GROUP"))
            t.InsertRange(If(intEnd < 0, t.Count, intEnd), Tokenize("WHERE TABLE_SCHEMA = DATABASE()"))
        End If
    End Sub
#End Region

#Region "DDL"
    ''' <summary>Column types and options of CREATE TABLE / ALTER TABLE in MariaDB terms.</summary>
    Private Shared Sub TranslateDdl(t As List(Of Tok))
        For k = t.Count - 1 To 0 Step -1
            Dim x = t(k)
            If x.Kind <> TokKind.Word AndAlso x.Kind <> TokKind.Ident Then Continue For
            Dim s = x.Text.Trim("["c, "]"c).ToUpper()
            Dim blnArgs = k + 1 < t.Count AndAlso t(k + 1).IsP("(")
            Select Case s
                Case "IDENTITY"
                    If blnArgs Then Replace(t, k, CloseOf(t, k + 1), Tokenize("AUTO_INCREMENT")) Else t(k) = New Tok(TokKind.Word, "AUTO_INCREMENT")
                Case "NVARCHAR", "VARCHAR", "NCHAR", "CHAR"
                    If blnArgs AndAlso t(k + 2).IsWord("MAX") Then
                        Replace(t, k, CloseOf(t, k + 1), Tokenize("LONGTEXT"))
                    ElseIf s.StartsWith("N") Then
                        t(k) = New Tok(TokKind.Word, s.Substring(1))
                    End If
                Case "NTEXT", "TEXT" : t(k) = New Tok(TokKind.Word, "LONGTEXT")
                Case "BIT" : t(k) = New Tok(TokKind.Word, "TINYINT(1)")
                Case "UNIQUEIDENTIFIER" : t(k) = New Tok(TokKind.Word, "UUID")
                Case "MONEY" : t(k) = New Tok(TokKind.Word, "DECIMAL(19,4)")
                Case "SMALLMONEY" : t(k) = New Tok(TokKind.Word, "DECIMAL(10,4)")
                Case "DATETIME2" : If blnArgs Then Replace(t, k, CloseOf(t, k + 1), Tokenize("DATETIME(6)")) Else t(k) = New Tok(TokKind.Word, "DATETIME(6)")
                Case "SMALLDATETIME" : t(k) = New Tok(TokKind.Word, "DATETIME")
                Case "FLOAT" : If blnArgs Then Replace(t, k, CloseOf(t, k + 1), Tokenize("DOUBLE")) Else t(k) = New Tok(TokKind.Word, "DOUBLE")
                Case "IMAGE" : t(k) = New Tok(TokKind.Word, "LONGBLOB")
                Case "VARBINARY" : If blnArgs AndAlso t(k + 2).IsWord("MAX") Then Replace(t, k, CloseOf(t, k + 1), Tokenize("LONGBLOB"))
                Case "CLUSTERED", "NONCLUSTERED" : t.RemoveAt(k)
                Case "NEWID" : If blnArgs Then Replace(t, k, CloseOf(t, k + 1), Tokenize("(UUID())"))
                Case "COLUMN"
                    If k > 0 AndAlso t(k - 1).IsWord("ALTER") AndAlso t(0).IsWord("ALTER") Then t(k - 1) = New Tok(TokKind.Word, "MODIFY")
            End Select
        Next
    End Sub

    ''' <summary>
    ''' CREATE PROCEDURE name @a type, ... AS [BEGIN] body [END] gives a MariaDB procedure whose
    ''' parameters are p_a ...; the body's statements are translated like any others.
    ''' </summary>
    Private Shared Function TranslateProcedure(lst As List(Of Tok)) As String
        Dim t = New List(Of Tok)(lst)
        RemoveDbo(t)
        Dim strName = t(2).Text
        Dim intAs = t.FindIndex(3, Function(x) x.IsWord("AS"))
        Dim lstParams As New List(Of String)
        Dim lstNames As New List(Of String)
        Dim lstHead = t.Skip(3).Take(intAs - 3).ToList()
        If lstHead.Count > 0 AndAlso lstHead(0).IsP("(") AndAlso lstHead(lstHead.Count - 1).IsP(")") Then lstHead = lstHead.Skip(1).Take(lstHead.Count - 2).ToList()
        For Each p In Args(Join("(", lstHead, ")"), 0)
            If p.Count = 0 Then Continue For
            Dim lstType = p.Skip(1).Where(Function(x) Not x.IsWord("AS")).ToList()
            TranslateDdl(lstType)
            lstNames.Add(p(0).Text)
            lstParams.Add("IN p_" & p(0).Text.TrimStart("@"c) & " " & Render(lstType))
        Next
        Dim lstBody = t.Skip(intAs + 1).ToList()
        If lstBody.Count > 1 AndAlso lstBody(0).IsWord("BEGIN") AndAlso lstBody(lstBody.Count - 1).IsWord("END") Then lstBody = lstBody.Skip(1).Take(lstBody.Count - 2).ToList()
        For Each x In lstBody
            If x.Kind = TokKind.Var AndAlso lstNames.Any(Function(n) n.Equals(x.Text, StringComparison.OrdinalIgnoreCase)) Then x.Text = "p_" & x.Text.TrimStart("@"c)
        Next
        Dim lstStatements = SplitStatements(lstBody).Select(Function(s) TranslateStatement(s)).Where(Function(s) s IsNot Nothing AndAlso Not s.NoOp).Select(Function(s) s.Sql & ";")
        Return "CREATE PROCEDURE " & strName & "(" & String.Join(", ", lstParams) & ") BEGIN " & String.Join(" ", lstStatements) & " END"
    End Function
#End Region

End Class
