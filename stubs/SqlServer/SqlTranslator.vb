' Part of the SQL Server stand-in: turns the T-SQL that the program sends into SQLite SQL.
' String literals are set aside first, so that rewriting never touches their text; German date
' literals ('15.12.2026 16:00:00') come back as ISO text, 'True' and 'False' as 1 and 0.
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite

Public Module SqlTranslator
    Private Const Mark As Char = ChrW(1)
    Private Const Keep As Char = ChrW(2)
    Private ReadOnly Options As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline

    ''' <summary>Splits a batch at the semicolons outside literals, brackets and parentheses, without comments.</summary>
    Public Function SplitStatements(Batch As String) As List(Of String)
        Dim Result As New List(Of String)
        Dim Current As New StringBuilder
        Dim InQuote = False, InBracket = False, Depth = 0
        Dim InComment = False
        For Index = 0 To Batch.Length - 1
            Dim C = Batch(Index)
            If InComment Then
                If C = vbLf Then InComment = False
                Continue For
            End If
            If C = "-"c AndAlso Not InQuote AndAlso Not InBracket AndAlso Index + 1 < Batch.Length AndAlso Batch(Index + 1) = "-"c Then
                InComment = True
                Continue For
            End If
            If C = "'"c AndAlso Not InBracket Then InQuote = Not InQuote
            If Not InQuote Then
                If C = "["c Then InBracket = True
                If C = "]"c Then InBracket = False
                If Not InBracket Then
                    If C = "("c Then Depth += 1
                    If C = ")"c Then Depth -= 1
                    If C = ";"c AndAlso Depth = 0 Then
                        If Current.ToString().Trim() <> "" Then Result.Add(Current.ToString())
                        Current.Clear()
                        Continue For
                    End If
                End If
            End If
            Current.Append(C)
        Next
        If Current.ToString().Trim() <> "" Then Result.Add(Current.ToString())
        Return Result
    End Function

    ''' <summary>One T-SQL statement as SQLite SQL; "" when there is nothing to run.</summary>
    Public Function Translate(Statement As String, Connection As SqliteConnection) As String
        Dim Literals As New List(Of String)
        Return Restore(TranslateMasked(MaskLiterals(Statement, Literals), Literals, Connection), Literals)
    End Function

    Private Function TranslateMasked(Text As String, Literals As List(Of String), Connection As SqliteConnection) As String
        Text = Text.Trim()
        Dim Match = Regex.Match(Text, "^IF\s+OBJECT_ID\s*\(\s*" & Mark & "(\d+)" & Mark & "\s*\)\s+IS\s+NULL\s+(.*)$", Options)
        If Match.Success Then
            Dim Name = Regex.Replace(Literals(CInt(Match.Groups(1).Value)), "^(\[?dbo\]?\.)", "", RegexOptions.IgnoreCase).Trim("["c, "]"c)
            Using Command = Connection.CreateCommand()
                Command.CommandText = "SELECT count(*) FROM sqlite_master WHERE name = @Name COLLATE NOCASE"
                Command.Parameters.AddWithValue("@Name", Name)
                If CLng(Command.ExecuteScalar()) > 0 Then Return ""
            End Using
            Return TranslateMasked(Match.Groups(2).Value, Literals, Connection)
        End If
        Match = Regex.Match(Text, "^IF\s+(NOT\s+)?EXISTS\s*\(", Options)
        If Match.Success Then
            Dim Close = FindClose(Text, Match.Length - 1)
            Dim Condition = Restore(Rewrite(Text.Substring(Match.Length, Close - Match.Length)), Literals)
            Using Command = Connection.CreateCommand()
                Command.CommandText = "SELECT EXISTS(" & Condition & ")"
                If (CLng(Command.ExecuteScalar()) = 1) = Match.Groups(1).Success Then Return ""
            End Using
            Return TranslateMasked(Text.Substring(Close + 1), Literals, Connection)
        End If
        Match = Regex.Match(Text, "^EXEC(UTE)?\s*\(\s*" & Mark & "(\d+)" & Mark & "\s*\)$", Options)
        If Match.Success Then
            Dim Inner = Literals(CInt(Match.Groups(2).Value)).Replace("''", "'")
            Return MaskLiterals(Translate(Inner, Connection), Literals)
        End If
        Return Rewrite(Text)
    End Function

    Private Function Rewrite(Text As String) As String
        Text = Regex.Replace(Text, "(\[dbo\]|\bdbo)\.", "", RegexOptions.IgnoreCase)
        Text = Regex.Replace(Text, "\bisnull\s*\(", "ifnull(", RegexOptions.IgnoreCase)
        Dim Limit = ""
        Dim Top = Regex.Match(Text, "^(\s*select\s+(?:distinct\s+)?)top\s*\(?\s*(\d+)\s*\)?\s+", Options)
        If Top.Success Then
            Text = Top.Groups(1).Value & Text.Substring(Top.Length)
            Limit = " LIMIT " & Top.Groups(2).Value
        End If
        Do
            Dim Calls = Regex.Matches(Text, "\b(CAST|DATEADD|DATEDIFF|DATERANGE)\s*\(", RegexOptions.IgnoreCase)
            If Calls.Count = 0 Then Exit Do
            Dim Found = Calls(Calls.Count - 1)
            Dim Open = Found.Index + Found.Length - 1
            Dim Close = FindClose(Text, Open)
            Dim Inner = Text.Substring(Open + 1, Close - Open - 1)
            Dim Arguments = SplitTopLevel(Inner, ","c)
            Dim Replacement As String
            Select Case Found.Groups(1).Value.ToUpperInvariant()
                Case "CAST"
                    Dim Parts = Regex.Match(Inner, "^(.*)\s+AS\s+(\w+)\s*(\(.*\))?\s*$", Options)
                    Dim Value = Parts.Groups(1).Value
                    Select Case Parts.Groups(2).Value.ToLowerInvariant()
                        Case "date" : Replacement = "tsql_date(" & Value & ")"
                        Case "datetime", "smalldatetime", "datetime2" : Replacement = "tsql_datetime(" & Value & ")"
                        ' A NULL value becomes 0 here, where SQL Server's CAST to bit keeps NULL.
                        Case "bit" : Replacement = "(CASE WHEN (" & Value & ") THEN 1 ELSE 0 END)"
                        ' SQLite turns text such as '12abc' into 12 by its leading digits, where
                        ' SQL Server raises a conversion error.
                        Case "int", "bigint", "smallint", "tinyint" : Replacement = "CAST" & Keep & "(" & Value & " AS INTEGER)"
                        ' Decimal, numeric and money become floating-point REAL, so the exact
                        ' decimal arithmetic of SQL Server is not kept.
                        Case "float", "real", "decimal", "numeric", "money" : Replacement = "CAST" & Keep & "(" & Value & " AS REAL)"
                        Case Else : Replacement = "CAST" & Keep & "(" & Value & " AS TEXT)"
                    End Select
                Case "DATERANGE"
                    Replacement = "(WITH RECURSIVE DateRangeDays(IndividualDate) AS (SELECT tsql_date(" & Arguments(1) & ") UNION ALL SELECT tsql_dateadd('d', 1, IndividualDate) FROM DateRangeDays WHERE IndividualDate < tsql_date(" & Arguments(2) & ")) SELECT IndividualDate FROM DateRangeDays)"
                Case Else
                    Replacement = "tsql_" & Found.Groups(1).Value.ToLowerInvariant() & "('" & Arguments(0).Trim() & "'," & String.Join(",", Arguments.Skip(1)) & ")"
            End Select
            Text = Text.Substring(0, Found.Index) & Replacement & Text.Substring(Close + 1)
        Loop
        Text = Text.Replace(Keep, "")
        ' Only a + next to a string literal becomes ||, so between two text columns + stays
        ' SQLite's numeric addition, where SQL Server concatenates the strings.
        Text = Regex.Replace(Text, "(" & Mark & "\d+" & Mark & ")\s*\+", "$1 ||")
        Text = Regex.Replace(Text, "\+\s*(" & Mark & "\d+" & Mark & ")", "|| $1")
        If Regex.IsMatch(Text, "^\s*CREATE\s+TABLE", RegexOptions.IgnoreCase) Then
            ' Seed and increment are dropped, so AUTOINCREMENT numbers from 1 in steps of 1
            ' whatever IDENTITY(seed, step) asked for.
            Text = Regex.Replace(Text, "\b(big)?int\s+IDENTITY\s*\(\s*\d+\s*,\s*\d+\s*\)(\s+NOT\s+NULL)?\s+PRIMARY\s+KEY", "INTEGER PRIMARY KEY AUTOINCREMENT", RegexOptions.IgnoreCase)
            ' The declared length goes, so text longer than varchar(n) is stored here instead of
            ' being refused as SQL Server does.
            Text = Regex.Replace(Text, "\bn?varchar\s*\(\s*(max|\d+)\s*\)", "nvarchar COLLATE NOCASE", RegexOptions.IgnoreCase)
            Text = Regex.Replace(Text, "\bvarbinary\s*\(\s*max\s*\)", "varbinary", RegexOptions.IgnoreCase)
        End If
        Return Text & Limit
    End Function

    ''' <summary>Type hints for computed result columns, read from the select list.</summary>
    Public Function SelectListTypes(Statement As String, Count As Integer) As String()
        Dim Result(Count - 1) As String
        For I = 0 To Count - 1
            Result(I) = ""
        Next
        Dim Literals As New List(Of String)
        Dim Text = MaskLiterals(Statement, Literals)
        Dim Head = Regex.Match(Text, "^\s*select\s+(?:distinct\s+)?(?:top\s*\(?\s*\d+\s*\)?\s+)?", Options)
        If Not Head.Success Then Return Result
        Dim List = Text.Substring(Head.Length)
        Dim Depth = 0
        For I = 0 To List.Length - 1
            If List(I) = "("c Then Depth += 1
            If List(I) = ")"c Then Depth -= 1
            If Depth = 0 AndAlso Regex.IsMatch(List.Substring(I), "^\sfrom\s", RegexOptions.IgnoreCase) Then
                List = List.Substring(0, I)
                Exit For
            End If
        Next
        Dim Columns = SplitTopLevel(List, ","c)
        If Columns.Count <> Count Then Return Result
        For I = 0 To Count - 1
            Dim Column = Columns(I).ToLowerInvariant()
            If Regex.IsMatch(Column, "\sas\s+bit\s*\)") Then
                Result(I) = "bit"
            ElseIf Regex.IsMatch(Column, "^\s*(cast\s*\(.*\sas\s+date(time)?\s*\)|dateadd\s*\()") Then
                Result(I) = "datetime"
            End If
        Next
        Return Result
    End Function

    Private Function MaskLiterals(Text As String, Literals As List(Of String)) As String
        Dim Result As New StringBuilder
        Dim I = 0
        Do While I < Text.Length
            If Text(I) = "'"c Then
                Dim Literal As New StringBuilder
                I += 1
                Do While I < Text.Length
                    If Text(I) = "'"c Then
                        If I + 1 < Text.Length AndAlso Text(I + 1) = "'"c Then
                            Literal.Append("''")
                            I += 2
                            Continue Do
                        End If
                        Exit Do
                    End If
                    Literal.Append(Text(I))
                    I += 1
                Loop
                If Result.Length > 0 AndAlso (Result(Result.Length - 1) = "N"c OrElse Result(Result.Length - 1) = "n"c) AndAlso (Result.Length = 1 OrElse Not Char.IsLetterOrDigit(Result(Result.Length - 2))) Then Result.Length -= 1
                Result.Append(Mark & Literals.Count & Mark)
                Literals.Add(Literal.ToString())
            Else
                Result.Append(Text(I))
            End If
            I += 1
        Loop
        Return Result.ToString()
    End Function

    Private Function Restore(Text As String, Literals As List(Of String)) As String
        Return Regex.Replace(Text, Mark & "(\d+)" & Mark, Function(M) LiteralText(Literals(CInt(M.Groups(1).Value))))
    End Function

    Private Function LiteralText(Literal As String) As String
        ' Every literal spelled True or False becomes a number, also where SQL Server would keep
        ' it as text, as in a string column.
        If String.Equals(Literal, "True", StringComparison.OrdinalIgnoreCase) Then Return "1"
        If String.Equals(Literal, "False", StringComparison.OrdinalIgnoreCase) Then Return "0"
        Dim German = Regex.Match(Literal, "^(\d{1,2})\.(\d{1,2})\.(\d{4})(?:\s+(\d{1,2}):(\d{2})(?::(\d{2}))?)?$")
        If German.Success Then
            Dim Value = New Date(CInt(German.Groups(3).Value), CInt(German.Groups(2).Value), CInt(German.Groups(1).Value))
            If German.Groups(4).Success Then Value = Value.Add(New TimeSpan(CInt(German.Groups(4).Value), CInt(German.Groups(5).Value), If(German.Groups(6).Success, CInt(German.Groups(6).Value), 0)))
            Return "'" & Value.ToString("yyyy-MM-dd HH:mm:ss") & "'"
        End If
        Return "'" & Literal & "'"
    End Function

    Private Function FindClose(Text As String, Open As Integer) As Integer
        Dim Depth = 0
        For I = Open To Text.Length - 1
            If Text(I) = "("c Then Depth += 1
            If Text(I) = ")"c Then
                Depth -= 1
                If Depth = 0 Then Return I
            End If
        Next
        Throw New InvalidOperationException("Incorrect syntax: missing ')'.")
    End Function

    Private Function SplitTopLevel(Text As String, Separator As Char) As List(Of String)
        Dim Result As New List(Of String)
        Dim Depth = 0, Start = 0
        For I = 0 To Text.Length - 1
            If Text(I) = "("c Then Depth += 1
            If Text(I) = ")"c Then Depth -= 1
            If Text(I) = Separator AndAlso Depth = 0 Then
                Result.Add(Text.Substring(Start, I - Start))
                Start = I + 1
            End If
        Next
        Result.Add(Text.Substring(Start))
        Return Result
    End Function
End Module
