' Stand-in for SAP's SQL Anywhere ADO.NET provider (Sap.Data.SQLAnywhere): turns the SQL Anywhere forms that
' the code's SQL uses into SQLite before a command runs: backslash escapes in literals, names with #,
' owner-qualified tables (F1.FK_Auftrag), ISNULL, IFNULL with two or three arguments, RIGHT,
' IF … THEN … ELSE … ENDIF / END IF, SELECT FIRST, a select list's own aliases used within it, multi-table UPDATE
' and + joining strings.
' STRING(), STR(), CHARINDEX() and ISNUMERIC() are functions added to SQLite (SqliteFunctions.vb).
Imports System.Globalization
Imports System.Text

Friend Module SqlDialect

    Private ReadOnly TextFunctions As String() = {"STRING", "STR", "LTRIM", "RTRIM", "TRIM", "SUBSTRING", "SUBSTR", "LOWER", "UPPER", "REPLACE"}

    Friend Function ToSqlite(sql As String, conn As SAConnection) As String
        Dim t As List(Of String) = Tokens(sql)
        ' F1.FK_Auftrag: the owner (the company) is the database itself here.
        For i As Integer = t.Count - 3 To 0 Step -1
            If IsName(t(i)) AndAlso t(i + 1) = "." AndAlso conn.Tables.Contains(t(i + 2)) Then t.RemoveRange(i, 2)
        Next
        IfExpressions(t)
        Functions(t)
        SelectFirst(t)
        SelectAliases(t, conn)
        MultiTableUpdate(t)
        StringPlus(t, conn)
        Return String.Concat(t)
    End Function

    ''' <summary>
    ''' Blanks, 'literals' (SQL Anywhere's \\, \n and \xHH resolved), "names" and `names`, words and single
    ''' characters. A word with # in it becomes a quoted name.
    ''' </summary>
    Private Function Tokens(sql As String) As List(Of String)
        Dim t As New List(Of String)
        Dim i As Integer = 0
        While i < sql.Length
            Dim c As Char = sql(i)
            Dim j As Integer = i + 1
            If Char.IsWhiteSpace(c) Then
                While j < sql.Length AndAlso Char.IsWhiteSpace(sql(j))
                    j += 1
                End While
                t.Add(sql.Substring(i, j - i))
            ElseIf c = "'"c Then
                Dim text As New StringBuilder
                While j < sql.Length
                    If sql(j) = "'"c Then
                        If j + 1 < sql.Length AndAlso sql(j + 1) = "'"c Then
                            text.Append("'"c)
                            j += 2
                            Continue While
                        End If
                        j += 1
                        Exit While
                    End If
                    Dim hex As Integer
                    If sql(j) = "\"c AndAlso j + 1 < sql.Length AndAlso sql(j + 1) = "\"c Then
                        text.Append("\"c)
                        j += 2
                    ElseIf sql(j) = "\"c AndAlso j + 1 < sql.Length AndAlso sql(j + 1) = "n"c Then
                        text.Append(vbLf)
                        j += 2
                    ElseIf sql(j) = "\"c AndAlso j + 3 < sql.Length AndAlso sql(j + 1) = "x"c AndAlso Integer.TryParse(sql.Substring(j + 2, 2), NumberStyles.HexNumber, CultureInfo.InvariantCulture, hex) Then
                        text.Append(ChrW(hex))
                        j += 4
                    Else
                        text.Append(sql(j))
                        j += 1
                    End If
                End While
                t.Add("'" & text.ToString.Replace("'", "''") & "'")
            ElseIf c = """"c OrElse c = "`"c Then
                j = sql.IndexOf(c, j) + 1
                If j = 0 Then j = sql.Length
                t.Add(sql.Substring(i, j - i))
            ElseIf Char.IsLetterOrDigit(c) OrElse c = "_"c Then
                While j < sql.Length AndAlso (Char.IsLetterOrDigit(sql(j)) OrElse "_#$@".Contains(sql(j)))
                    j += 1
                End While
                Dim w As String = sql.Substring(i, j - i)
                t.Add(If(w.Contains("#"), """" & w & """", w))
            Else
                t.Add(c)
            End If
            i = j
        End While
        Return t
    End Function

    Private Function IsName(token As String) As Boolean
        Return token.Length > 0 AndAlso (Char.IsLetter(token(0)) OrElse token(0) = "_"c OrElse token(0) = """"c OrElse token(0) = "`"c)
    End Function

    Private Function IsWord(t As List(Of String), i As Integer, ParamArray words() As String) As Boolean
        Return i >= 0 AndAlso i < t.Count AndAlso words.Any(Function(w) String.Equals(t(i), w, StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>The first token from i on (step 1) or back (step -1) that is not blank.</summary>
    Private Function Skip(t As List(Of String), i As Integer, Optional stepBy As Integer = 1) As Integer
        While i >= 0 AndAlso i < t.Count AndAlso t(i).Trim = ""
            i += stepBy
        End While
        Return i
    End Function

    ''' <summary>The bracket that matches the one at i, searching forward from "(" or back from ")".</summary>
    Private Function Matching(t As List(Of String), i As Integer) As Integer
        Dim stepBy As Integer = If(t(i) = "(", 1, -1)
        Dim depth As Integer = 0
        Dim j As Integer = i
        While j >= 0 AndAlso j < t.Count
            If t(j) = "(" Then depth += stepBy
            If t(j) = ")" Then depth -= stepBy
            If depth = 0 Then Return j
            j += stepBy
        End While
        Return If(stepBy = 1, t.Count - 1, 0)
    End Function

    ''' <summary>Splits t(first..last) at the commas outside brackets.</summary>
    Private Function SplitAtCommas(t As List(Of String), first As Integer, last As Integer) As List(Of List(Of String))
        Dim parts As New List(Of List(Of String)) From {New List(Of String)}
        Dim depth As Integer = 0
        For j As Integer = first To last
            If t(j) = "(" Then depth += 1
            If t(j) = ")" Then depth -= 1
            If t(j) = "," AndAlso depth = 0 Then
                parts.Add(New List(Of String))
            Else
                parts.Last.Add(t(j))
            End If
        Next
        Return parts
    End Function

    ''' <summary>The first token at bracket depth 0 from i on that is one of words, or t.Count.</summary>
    Private Function FindWord(t As List(Of String), i As Integer, ParamArray words() As String) As Integer
        Dim depth As Integer = 0
        For j As Integer = i To t.Count - 1
            If t(j) = "(" Then depth += 1
            If t(j) = ")" Then depth -= 1
            If depth < 0 Then Return j
            If depth = 0 AndAlso IsWord(t, j, words) Then Return j
        Next
        Return t.Count
    End Function

    ''' <summary>IF c THEN a ELSE b ENDIF (or END IF) becomes CASE WHEN c THEN a ELSE b END.</summary>
    Private Sub IfExpressions(t As List(Of String))
        For i As Integer = t.Count - 1 To 0 Step -1
            If IsWord(t, i, "ENDIF") Then
                t(i) = "END"
            ElseIf IsWord(t, i, "IF") Then
                Dim p As Integer = Skip(t, i - 1, -1)
                If IsWord(t, p, "END") Then
                    t.RemoveRange(p + 1, i - p)
                Else
                    t(i) = "CASE WHEN"
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' ISNULL(a, b, …) is COALESCE; IFNULL(a, b [, c]) gives b when a is NULL, else c (or NULL);
    ''' RIGHT(s, n) is the last n characters. Inner calls go first, from the end backwards.
    ''' </summary>
    Private Sub Functions(t As List(Of String))
        For i As Integer = t.Count - 2 To 0 Step -1
            If t(i + 1) <> "(" Then Continue For
            If IsWord(t, i, "ISNULL") Then t(i) = "COALESCE"
            If Not IsWord(t, i, "IFNULL", "RIGHT") Then Continue For
            Dim close As Integer = Matching(t, i + 1)
            Dim args As List(Of List(Of String)) = SplitAtCommas(t, i + 2, close - 1)
            Dim r As New List(Of String)
            If IsWord(t, i, "RIGHT") Then
                r.Add("SUBSTR(") : r.AddRange(args(0)) : r.Add(", -(") : r.AddRange(args(1)) : r.Add("))")
            Else
                r.Add("CASE WHEN (") : r.AddRange(args(0)) : r.Add(") IS NULL THEN ") : r.AddRange(args(1)) : r.Add(" ELSE ")
                If args.Count > 2 Then r.AddRange(args(2)) Else r.Add("NULL")
                r.Add(" END")
            End If
            t.RemoveRange(i, close - i + 1)
            t.InsertRange(i, r)
        Next
    End Sub

    ''' <summary>SELECT FIRST x … becomes SELECT x … LIMIT 1, at the end of that SELECT.</summary>
    Private Sub SelectFirst(t As List(Of String))
        For i As Integer = t.Count - 1 To 0 Step -1
            Dim f As Integer = Skip(t, i + 1)
            If IsWord(t, i, "SELECT") AndAlso IsWord(t, f, "FIRST") Then
                t.RemoveAt(f)
                t.Insert(FindWord(t, i), " LIMIT 1")
            End If
        Next
    End Sub

    ''' <summary>
    ''' A select list may use its own aliases (ArtikelNr + ' ' + Bezeichnung AS Anzeige, …, Artikel_Bezeichnung AS
    ''' Bezeichnung). A bare name in the list that is an alias there and no column of the FROM tables becomes the
    ''' aliased expression. Subqueries keep their own names.
    ''' </summary>
    Private Sub SelectAliases(t As List(Of String), conn As SAConnection)
        For i As Integer = t.Count - 1 To 0 Step -1
            If Not IsWord(t, i, "SELECT") Then Continue For
            Dim f As Integer = FindWord(t, i + 1, "FROM")
            Dim columns As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For j As Integer = f + 1 To FindWord(t, f + 1, "WHERE", "GROUP", "HAVING", "ORDER", "UNION") - 1
                If conn.Columns.ContainsKey(t(j)) Then columns.UnionWith(conn.Columns(t(j)))
            Next
            Dim aliases As New Dictionary(Of String, List(Of String))(StringComparer.OrdinalIgnoreCase)
            For Each item As List(Of String) In SplitAtCommas(t, i + 1, f - 1)
                Dim a As Integer = Skip(item, item.Count - 1, -1)
                Dim asWord As Integer = Skip(item, a - 1, -1)
                If IsWord(item, asWord, "AS") AndAlso IsName(item(a)) Then aliases(item(a)) = item.Take(asWord).ToList
            Next
            Dim k As Integer = i + 1
            While k < f
                Dim n As String = If(k + 1 < t.Count, t(k + 1), "")
                If t(k) = "(" AndAlso IsWord(t, Skip(t, k + 1), "SELECT") Then
                    k = Matching(t, k)
                ElseIf aliases.ContainsKey(t(k)) AndAlso Not columns.Contains(t(k)) AndAlso t(k - 1) <> "." AndAlso n <> "." AndAlso n <> "(" AndAlso Not IsWord(t, Skip(t, k - 1, -1), "AS") Then
                    Dim expr As List(Of String) = aliases(t(k)).Where(Function(x) x.Trim <> "").ToList
                    Dim r As List(Of String) = If(expr.Count = 1, expr, {"("}.Concat(aliases(t(k))).Concat({")"}).ToList)
                    t.RemoveAt(k)
                    t.InsertRange(k, r)
                    f += r.Count - 1
                    k += r.Count - 1
                End If
                k += 1
            End While
        Next
    End Sub

    ''' <summary>
    ''' UPDATE A a, B b SET b.x = … WHERE … becomes UPDATE B AS b SET x = … FROM A a WHERE …: the table the SET
    ''' columns belong to is the one updated.
    ''' </summary>
    Private Sub MultiTableUpdate(t As List(Of String))
        Dim u As Integer = Skip(t, 0)
        If Not IsWord(t, u, "UPDATE") Then Return
        Dim s As Integer = FindWord(t, u + 1, "SET")
        Dim tables As List(Of List(Of String)) = SplitAtCommas(t, u + 1, s - 1)
        If tables.Count < 2 OrElse s >= t.Count Then Return
        Dim w As Integer = FindWord(t, s + 1, "WHERE")
        Dim sets As List(Of List(Of String)) = SplitAtCommas(t, s + 1, w - 1)
        Dim first As List(Of String) = sets(0).Where(Function(x) x.Trim <> "").ToList
        Dim name As String = If(first.Count > 1 AndAlso first(1) = ".", first(0), "")
        Dim target As List(Of String) = tables.FirstOrDefault(Function(x) String.Equals(x.Last(Function(y) y.Trim <> ""), name, StringComparison.OrdinalIgnoreCase))
        If target Is Nothing Then target = tables(0)
        tables.Remove(target)
        Dim words As List(Of String) = target.Where(Function(x) x.Trim <> "" AndAlso Not String.Equals(x, "AS", StringComparison.OrdinalIgnoreCase)).ToList

        Dim r As New List(Of String) From {"UPDATE ", words(0)}
        If words.Count > 1 Then r.AddRange({" AS ", words(1)})
        r.Add(" SET")
        For Each a As List(Of String) In sets
            Dim k As Integer = Skip(a, 0)
            If k + 1 < a.Count AndAlso a(k + 1) = "." AndAlso String.Equals(a(k), name, StringComparison.OrdinalIgnoreCase) Then a.RemoveRange(k, 2)
            If a IsNot sets(0) Then r.Add(",")
            r.AddRange(a)
        Next
        r.Add(" FROM ")
        r.Add(String.Join(",", tables.Select(Function(x) String.Concat(x))))
        r.Add(" ")
        r.AddRange(t.Skip(w))
        t.Clear()
        t.AddRange(r)
    End Sub

    ''' <summary>
    ''' a + b joins strings in SQL Anywhere. A chain of + whose operands include a text literal that is no
    ''' number, a text column or a text function joins with || instead; numbers stay added. Inner brackets go first.
    ''' </summary>
    Private Sub StringPlus(t As List(Of String), conn As SAConnection)
        Dim depth(t.Count - 1) As Integer
        Dim d As Integer = 0
        For i As Integer = 0 To t.Count - 1
            If t(i) = ")" Then d -= 1
            depth(i) = d
            If t(i) = "(" Then d += 1
        Next
        Dim done As New HashSet(Of Integer)
        For Each plus As Integer In Enumerable.Range(0, t.Count).Where(Function(x) t(x) = "+").OrderByDescending(Function(x) depth(x)).ToList
            Dim left As Integer = Skip(t, plus - 1, -1)
            If done.Contains(plus) OrElse left < 0 OrElse "(,=<>+-*/".Contains(t(left)) Then Continue For
            Dim start As Integer = OperandStart(t, left)
            Dim pluses As New List(Of Integer)
            Dim text As Boolean = False
            Do
                Dim last As Integer = OperandEnd(t, start)
                text = text OrElse IsText(t, start, last, conn)
                Dim n As Integer = Skip(t, last + 1)
                If n >= t.Count OrElse t(n) <> "+" Then Exit Do
                pluses.Add(n)
                start = Skip(t, n + 1)
            Loop While start < t.Count
            done.UnionWith(pluses)
            If text Then pluses.ForEach(Sub(p) t(p) = "||")
        Next
    End Sub

    Private Function OperandEnd(t As List(Of String), i As Integer) As Integer
        If t(i) = "(" Then Return Matching(t, i)
        If i + 1 < t.Count AndAlso t(i + 1) = "(" Then Return Matching(t, i + 1)
        While i + 2 < t.Count AndAlso t(i + 1) = "." AndAlso IsName(t(i + 2))
            i += 2
        End While
        Return i
    End Function

    Private Function OperandStart(t As List(Of String), i As Integer) As Integer
        If t(i) = ")" Then
            i = Matching(t, i)
            If i > 0 AndAlso IsName(t(i - 1)) Then i -= 1
            Return i
        End If
        While i >= 2 AndAlso t(i - 1) = "." AndAlso IsName(t(i - 2))
            i -= 2
        End While
        Return i
    End Function

    Private Function IsText(t As List(Of String), first As Integer, last As Integer, conn As SAConnection) As Boolean
        Dim number As Double
        If t(first).StartsWith("'") Then Return Not Double.TryParse(t(first).Trim("'"c), NumberStyles.Float, CultureInfo.InvariantCulture, number)
        If t(first) = "(" Then Return t.Skip(first).Take(last - first).Contains("||")
        If first + 1 <= last AndAlso t(first + 1) = "(" Then Return TextFunctions.Contains(t(first).ToUpperInvariant)
        Dim isTextColumn As Boolean
        Return conn.TextColumns.TryGetValue(t(last).Trim(""""c, "`"c), isTextColumn) AndAlso isTextColumn
    End Function
End Module
