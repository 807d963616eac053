' Part of the SQL Server stand-in: T-SQL functions that SQLite lacks, registered on every
' connection. Dates are kept as ISO text (yyyy-MM-dd HH:mm:ss).
Imports System.Globalization
Imports Microsoft.Data.Sqlite

Public Module SqlFunctions
    Private ReadOnly Formats As String() = {"yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-dd HH:mm", "yyyy-MM-dd", "yyyy-MM-ddTHH:mm:ss", "d.M.yyyy H:mm:ss", "d.M.yyyy H:mm", "d.M.yyyy"}

    Public Sub Register(Connection As SqliteConnection)
        Connection.CreateFunction("tsql_dateadd", Function(Part As String, Count As Object, Value As Object) ToText(DateAdd(Part, Count, ParseDate(Value))))
        Connection.CreateFunction("tsql_datediff", Function(Part As String, First As Object, Second As Object) DateDiff(Part, ParseDate(First), ParseDate(Second)))
        Connection.CreateFunction("tsql_date", Function(Value As Object) ToText(DateOnly(ParseDate(Value))))
        Connection.CreateFunction("tsql_datetime", Function(Value As Object) ToText(ParseDate(Value)))
        Connection.CreateFunction("month", Function(Value As Object) Part(ParseDate(Value), "m"))
        Connection.CreateFunction("year", Function(Value As Object) Part(ParseDate(Value), "y"))
        Connection.CreateFunction("day", Function(Value As Object) Part(ParseDate(Value), "d"))
        ' Gives text to the second, while SQL Server's GETDATE returns a datetime with
        ' milliseconds.
        Connection.CreateFunction("getdate", Function() Now.ToString("yyyy-MM-dd HH:mm:ss"))
        Connection.CreateFunction("len", Function(Value As Object) If(IsNull(Value), CType(Nothing, Long?), CStr(Value).TrimEnd().Length))
    End Sub

    Private Function IsNull(Value As Object) As Boolean
        Return Value Is Nothing OrElse TypeOf Value Is DBNull
    End Function

    Public Function IsIsoDate(Text As String) As Boolean
        Return Text.Length >= 10 AndAlso Text(4) = "-"c AndAlso Text(7) = "-"c AndAlso Date.TryParseExact(Text, Formats, CultureInfo.InvariantCulture, DateTimeStyles.None, Nothing)
    End Function

    Public Function ParseDate(Value As Object) As Date?
        If IsNull(Value) Then Return Nothing
        If TypeOf Value Is Double OrElse TypeOf Value Is Long Then Return New Date(1900, 1, 1).AddDays(System.Convert.ToDouble(Value))
        Dim Result As Date
        If Date.TryParseExact(CStr(Value).Trim(), Formats, CultureInfo.InvariantCulture, DateTimeStyles.None, Result) Then Return Result
        ' A time alone is that time on 1 January 1900, as SQL Server converts it.
        If Date.TryParseExact(CStr(Value).Trim(), "H:mm:ss", CultureInfo.InvariantCulture, DateTimeStyles.NoCurrentDateDefault, Result) Then Return New Date(1900, 1, 1).Add(Result.TimeOfDay)
        ' Text that no format fits gives NULL here, where SQL Server stops the statement with a
        ' conversion error.
        Return Nothing
    End Function

    Private Function ToText(Value As Date?) As String
        If Value Is Nothing Then Return Nothing
        Return Value.Value.ToString("yyyy-MM-dd HH:mm:ss")
    End Function

    Private Function DateOnly(Value As Date?) As Date?
        If Value Is Nothing Then Return Nothing
        Return Value.Value.Date
    End Function

    Private Function Part(Value As Date?, Which As String) As Long?
        If Value Is Nothing Then Return Nothing
        Select Case Which
            Case "m" : Return Value.Value.Month
            Case "y" : Return Value.Value.Year
            Case Else : Return Value.Value.Day
        End Select
    End Function

    Private Function DateAdd(Unit As String, Count As Object, Value As Date?) As Date?
        If Value Is Nothing OrElse IsNull(Count) Then Return Nothing
        Dim Amount = System.Convert.ToDouble(Count, CultureInfo.InvariantCulture)
        Select Case Unit.ToLowerInvariant()
            Case "n", "mi", "minute" : Return Value.Value.AddMinutes(Amount)
            Case "hh", "hour" : Return Value.Value.AddHours(Amount)
            Case "s", "ss", "second" : Return Value.Value.AddSeconds(Amount)
            Case "m", "mm", "month" : Return Value.Value.AddMonths(CInt(Amount))
            Case "yy", "yyyy", "year" : Return Value.Value.AddYears(CInt(Amount))
            Case "wk", "ww", "week" : Return Value.Value.AddDays(Amount * 7)
            ' Any other unit, quarter among them, adds days here, while SQL Server adds quarters
            ' for qq and rejects a unit name it does not know.
            Case Else : Return Value.Value.AddDays(Amount)
        End Select
    End Function

    ''' <summary>Counts the unit boundaries crossed from First to Second, as T-SQL does.</summary>
    Private Function DateDiff(Unit As String, First As Date?, Second As Date?) As Long?
        If First Is Nothing OrElse Second Is Nothing Then Return Nothing
        Dim A = First.Value, B = Second.Value
        Select Case Unit.ToLowerInvariant()
            Case "n", "mi", "minute" : Return B.Ticks \ TimeSpan.TicksPerMinute - A.Ticks \ TimeSpan.TicksPerMinute
            Case "hh", "hour" : Return B.Ticks \ TimeSpan.TicksPerHour - A.Ticks \ TimeSpan.TicksPerHour
            Case "s", "ss", "second" : Return B.Ticks \ TimeSpan.TicksPerSecond - A.Ticks \ TimeSpan.TicksPerSecond
            Case "m", "mm", "month" : Return (B.Year - A.Year) * 12 + B.Month - A.Month
            Case "yy", "yyyy", "year" : Return B.Year - A.Year
            ' Week and every unit not listed count days here, while SQL Server's DATEDIFF with wk
            ' counts the Sunday week boundaries crossed.
            Case Else : Return CLng((B.Date - A.Date).TotalDays)
        End Select
    End Function
End Module
