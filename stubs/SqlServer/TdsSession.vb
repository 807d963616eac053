' Part of the SQL Server stand-in: one client connection speaking TDS 7.4 without encryption.
' Pre-login, login, SQL batches and RPC calls of sp_executesql; answers with result sets, row
' counts and errors, and with the base table and key information that browse mode
' (SET NO_BROWSETABLE ON, sent by SqlClient for CommandBehavior.KeyInfo) asks for.
Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports Microsoft.Data.Sqlite

Public Class TdsSession
    Private ReadOnly Client As TcpClient
    Private Stream As NetworkStream
    Private Database As String = "master"
    Private LoginDatabase As String = "master"
    Private Reset As Boolean
    Private Connection As SqliteConnection
    Private BrowseMode As Boolean
    Private Const PacketSize As Integer = 4096
    Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Private Output As New BinaryWriter(New MemoryStream, Encoding.Unicode)

    Public Sub New(Client As TcpClient)
        Me.Client = Client
    End Sub

    Public Sub Run()
        Try
            Stream = Client.GetStream()
            Dim Type As Byte
            Dim Data As Byte() = Nothing
            Do While ReadMessage(Type, Data)
                ' A pooled connection handed out again asks for a reset: back to the login's database.
                If Reset AndAlso Database <> LoginDatabase Then UseDatabase(LoginDatabase)
                Select Case Type
                    Case &H12 : PreLogin()
                    Case &H10 : Login(Data)
                    Case &H1 : Batch(Data)
                    Case &H3 : Rpc(Data)
                    Case &H6 : WriteDone(&H20, 0)
                    Case Else : WriteDone(0, 0)
                End Select
                Send()
            Loop
        Catch ex As IOException
        Catch ex As SocketException
        Finally
            If Connection IsNot Nothing Then Connection.Dispose()
            Client.Close()
        End Try
    End Sub

    Private Function ReadMessage(ByRef Type As Byte, ByRef Data As Byte()) As Boolean
        Dim Message As New MemoryStream
        Dim Header(7) As Byte
        Do
            If Not ReadExactly(Header, 8) Then Return False
            If Message.Length = 0 Then Reset = (Header(1) And &H18) <> 0
            Type = Header(0)
            Dim Length = (CInt(Header(2)) << 8) Or Header(3)
            Dim Body(Length - 9) As Byte
            If Not ReadExactly(Body, Length - 8) Then Return False
            Message.Write(Body, 0, Body.Length)
            If (Header(1) And 1) = 1 Then Exit Do
        Loop
        Data = Message.ToArray()
        Return True
    End Function

    Private Function ReadExactly(Buffer As Byte(), Count As Integer) As Boolean
        Dim Done = 0
        Do While Done < Count
            Dim Got = Stream.Read(Buffer, Done, Count - Done)
            If Got = 0 Then Return False
            Done += Got
        Loop
        Return True
    End Function

    ''' <summary>Sends the collected tokens as one tabular result message.</summary>
    Private Sub Send()
        Dim Tokens = CType(Output.BaseStream, MemoryStream).ToArray()
        Output = New BinaryWriter(New MemoryStream, Encoding.Unicode)
        Dim Offset = 0
        Dim PacketId As Byte = 1
        Do
            Dim Size = Math.Min(PacketSize - 8, Tokens.Length - Offset)
            Dim Last = Offset + Size >= Tokens.Length
            Dim Packet(Size + 7) As Byte
            Packet(0) = 4
            Packet(1) = If(Last, CByte(1), CByte(0))
            Packet(2) = CByte((Size + 8) >> 8)
            Packet(3) = CByte((Size + 8) And &HFF)
            ' Every session reports SPID 51 in the packet header, where SQL Server gives each
            ' connection its own.
            Packet(5) = 51
            Packet(6) = PacketId
            Array.Copy(Tokens, Offset, Packet, 8, Size)
            Stream.Write(Packet, 0, Packet.Length)
            Offset += Size
            PacketId = CByte((PacketId + 1) And &HFF)
            If Last Then Exit Do
        Loop
    End Sub

    Private Sub PreLogin()
        ' VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS, terminator.
        Dim Values As Byte()() = {New Byte() {15, 0, 7, &HD0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {0, 0, 0, 0}, New Byte() {0}}
        Dim Offset = Values.Length * 5 + 1
        For I = 0 To Values.Length - 1
            Output.Write(CByte(I))
            Output.Write(CByte(Offset >> 8)) : Output.Write(CByte(Offset And &HFF))
            Output.Write(CByte(0)) : Output.Write(CByte(Values(I).Length))
            Offset += Values(I).Length
        Next
        Output.Write(CByte(&HFF))
        For Each Value In Values
            Output.Write(Value)
        Next
    End Sub

    Private Sub Login(Data As Byte())
        ' Only the database name is read from the login record; user name and password are never
        ' checked, so every login is accepted, unlike SQL Server.
        Dim Offset = BitConverter.ToUInt16(Data, 68)
        Dim Length = BitConverter.ToUInt16(Data, 70)
        Dim Name = Encoding.Unicode.GetString(Data, Offset, Length * 2)
        If Name = "" Then Name = "master"
        LoginDatabase = Name
        UseDatabase(Name)
        WriteEnvChange(4, "4096", "4096")
        Output.Write(CByte(&HE3)) : Output.Write(CUShort(3 + Collation.Length))
        Output.Write(CByte(7)) : Output.Write(CByte(Collation.Length)) : Output.Write(Collation) : Output.Write(CByte(0))
        Dim ProgName = "Microsoft SQL Server"
        Output.Write(CByte(&HAD)) : Output.Write(CUShort(1 + 4 + 1 + ProgName.Length * 2 + 4))
        Output.Write(CByte(1))
        Output.Write(New Byte() {&H74, 0, 0, 4})
        WriteBVarChar(ProgName)
        Output.Write(New Byte() {15, 0, 7, &HD0})
        WriteDone(0, 0)
    End Sub

    Private Sub UseDatabase(Name As String)
        Dim Old = Database
        If Connection IsNot Nothing Then Connection.Dispose()
        Database = Name
        Connection = OpenDatabase(Name)
        WriteEnvChange(1, Name, Old)
    End Sub

    Public Shared Function DatabaseFile(Name As String) As String
        Return Path.Combine(Program.DataFolder, Name.Trim("["c, "]"c).ToLowerInvariant() & ".sqlite")
    End Function

    Public Shared Function OpenDatabase(Name As String) As SqliteConnection
        ' An unknown name opens a new, empty file here, where SQL Server refuses a login or USE
        ' for a database that does not exist.
        Dim Result As New SqliteConnection("Data Source=" & DatabaseFile(Name) & ";Pooling=False")
        Result.Open()
        Using Command = Result.CreateCommand()
            Command.CommandText = "PRAGMA journal_mode=WAL; PRAGMA busy_timeout=30000;"
            Command.ExecuteNonQuery()
        End Using
        SqlFunctions.Register(Result)
        Return Result
    End Function

    Private Sub Batch(Data As Byte())
        Dim Start = BitConverter.ToInt32(Data, 0)
        Dim Text = Encoding.Unicode.GetString(Data, Start, Data.Length - Start)
        Execute(Text, New List(Of SqliteParameter), False)
    End Sub

    Private Sub Rpc(Data As Byte())
        Dim Reader As New BinaryReader(New MemoryStream(Data), Encoding.Unicode)
        Reader.BaseStream.Position = Reader.ReadInt32()
        Dim NameLength = Reader.ReadUInt16()
        If NameLength = &HFFFF Then
            Reader.ReadUInt16()
        Else
            Reader.ReadBytes(NameLength * 2)
        End If
        Reader.ReadUInt16()
        Dim Values As New List(Of KeyValuePair(Of String, Object))
        Do While Reader.BaseStream.Position < Reader.BaseStream.Length
            Dim Name = Encoding.Unicode.GetString(Reader.ReadBytes(Reader.ReadByte() * 2))
            Reader.ReadByte()
            Values.Add(New KeyValuePair(Of String, Object)(Name, TdsValues.Read(Reader)))
        Loop
        Dim Parameters As New List(Of SqliteParameter)
        For I = 2 To Values.Count - 1
            Parameters.Add(New SqliteParameter(Values(I).Key, If(SqlValue(Values(I).Value), DBNull.Value)))
        Next
        Execute(CStr(Values(0).Value), Parameters, True)
    End Sub

    ''' <summary>Parameter values as SQLite keeps them: dates as ISO text, bits as 0 and 1.</summary>
    Private Shared Function SqlValue(Value As Object) As Object
        If TypeOf Value Is Date Then Return CDate(Value).ToString("yyyy-MM-dd HH:mm:ss")
        If TypeOf Value Is Boolean Then Return If(CBool(Value), 1, 0)
        ' Decimal parameters become doubles, so values with more significant digits than a double
        ' holds lose their exactness.
        If TypeOf Value Is Decimal Then Return CDbl(Value)
        If TypeOf Value Is Guid Then Return Value.ToString()
        Return Value
    End Function

    Private Sub Execute(Text As String, Parameters As List(Of SqliteParameter), IsRpc As Boolean)
        ' SqlClient appends its browse mode settings to the statement without a separator.
        Text = System.Text.RegularExpressions.Regex.Replace(Text, "\s+(SET\s+(FMTONLY|NO_BROWSETABLE)\s+(ON|OFF))", ";$1", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        Dim Statements = SqlTranslator.SplitStatements(Text)
        Dim Total As Long = 0
        Dim Failed = False
        For Each Statement In Statements
            Try
                Dim Count = ExecuteStatement(Statement, Parameters, IsRpc)
                If Count >= 0 Then Total += Count
            Catch ex As Exception
                WriteError(ex.Message)
                Console.WriteLine("  in: " & Statement.Trim())
                Failed = True
                Exit For
            End Try
        Next
        If IsRpc Then
            Output.Write(CByte(&H79)) : Output.Write(0)
            Output.Write(CByte(&HFE)) : Output.Write(CUShort(If(Failed, 2, 0))) : Output.Write(CUShort(&HE0)) : Output.Write(0L)
        Else
            WriteDone(If(Failed, 2, 0), 0)
        End If
    End Sub

    ''' <summary>Runs one statement and writes its tokens; returns its row count or -1.</summary>
    Private Function ExecuteStatement(Statement As String, Parameters As List(Of SqliteParameter), IsRpc As Boolean) As Long
        Dim DoneToken As Byte = If(IsRpc, CByte(&HFF), CByte(&HFD))
        Dim Plain = Statement.Trim()
        Dim Words = Plain.Split({" "c, vbTab, vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Dim First = If(Words.Length > 0, Words(0).ToUpperInvariant(), "")
        If First = "" Then Return -1
        If Words.Length > 1 AndAlso (Plain.ToUpperInvariant().Contains("RESTORE DATABASE") OrElse First = "BACKUP") Then
            BackupOrRestore(Plain)
            WriteDoneToken(DoneToken, 1, 0)
            Return -1
        End If
        Select Case First
            Case "USE"
                UseDatabase(Words(1).TrimEnd(";"c))
                WriteDoneToken(DoneToken, 1, 0)
                Return -1
            Case "SET"
                ' Other SET options, such as NOCOUNT or DATEFORMAT, are acknowledged but change
                ' nothing here; done tokens keep their row counts even with NOCOUNT ON.
                If Plain.ToUpperInvariant().Contains("NO_BROWSETABLE") Then BrowseMode = Plain.ToUpperInvariant().Contains(" ON")
                WriteDoneToken(DoneToken, 1, 0)
                Return -1
            Case "ALTER", "CREATE", "DBCC"
                ' CREATE DATABASE, ALTER DATABASE and the like do nothing here and only report
                ' success; a database file appears when the name is first opened.
                If Words.Length > 1 AndAlso Words(1).ToUpperInvariant() = "DATABASE" Then
                    WriteDoneToken(DoneToken, 1, 0)
                    Return -1
                End If
        End Select
        Dim Translated = SqlTranslator.Translate(Plain, Connection)
        If Translated = "" Then
            WriteDoneToken(DoneToken, 1, 0)
            Return -1
        End If
        Using Command = Connection.CreateCommand()
            Command.CommandText = Translated
            For Each Parameter In Parameters
                If Translated.IndexOf(Parameter.ParameterName, StringComparison.OrdinalIgnoreCase) >= 0 Then
                    Command.Parameters.Add(New SqliteParameter(Parameter.ParameterName, Parameter.Value))
                End If
            Next
            Using Reader = Command.ExecuteReader()
                If Reader.FieldCount = 0 Then
                    Dim Count = Math.Max(Reader.RecordsAffected, 0)
                    WriteDoneToken(DoneToken, 1, If(First = "SELECT" OrElse First = "INSERT" OrElse First = "UPDATE" OrElse First = "DELETE", &H10, 0), Count, First)
                    Return Count
                End If
                Dim Rows = WriteResult(Reader, Plain)
                WriteDoneToken(DoneToken, 1, &H10, Rows)
                Return Rows
            End Using
        End Using
    End Function

    Private Sub BackupOrRestore(Statement As String)
        ' The backup file is a plain copy of the SQLite database, not SQL Server's backup format,
        ' so only this code can restore it.
        Dim Match = Text.RegularExpressions.Regex.Match(Statement, "(BACKUP|RESTORE)\s+DATABASE\s+(\S+)\s+(?:TO|FROM)\s+DISK\s*=\s*N?'((?:[^']|'')*)'", Text.RegularExpressions.RegexOptions.IgnoreCase)
        If Not Match.Success Then Throw New InvalidOperationException("Incorrect syntax near 'DATABASE'.")
        Dim FilePath = Match.Groups(3).Value.Replace("''", "'").Replace("\"c, "/"c)
        Using Live = OpenDatabase(Match.Groups(2).Value)
            If Match.Groups(1).Value.ToUpperInvariant() = "BACKUP" Then
                If File.Exists(FilePath) Then File.Delete(FilePath)
                Using Copy As New SqliteConnection("Data Source=" & FilePath & ";Pooling=False")
                    Live.BackupDatabase(Copy)
                End Using
            Else
                If Not File.Exists(FilePath) Then Throw New FileNotFoundException("Cannot open backup device '" & FilePath & "'.")
                Using Copy As New SqliteConnection("Data Source=" & FilePath & ";Mode=ReadOnly;Pooling=False")
                    Copy.Open()
                    Copy.BackupDatabase(Live)
                End Using
            End If
        End Using
    End Sub

    ''' <summary>Writes COLMETADATA (with TABNAME and COLINFO in browse mode) and the rows.</summary>
    Private Function WriteResult(Reader As SqliteDataReader, Statement As String) As Long
        Dim Count = Reader.FieldCount
        Dim Schema As DataTable = Nothing
        Try
            Schema = Reader.GetSchemaTable()
        Catch ex As Exception
        End Try
        Dim Rows As New List(Of Object())
        Do While Reader.Read()
            Dim Values(Count - 1) As Object
            Reader.GetValues(Values)
            Rows.Add(Values)
        Loop
        Dim Hints = SqlTranslator.SelectListTypes(Statement, Count)
        Dim Types(Count - 1) As String
        Dim Tables As New List(Of String)
        For I = 0 To Count - 1
            Dim BaseColumn = If(Schema Is Nothing, "", Convert.ToString(Schema.Rows(I)("BaseColumnName")))
            Dim DeclaredType = If(Schema Is Nothing, "", Convert.ToString(Schema.Rows(I)("DataTypeName")))
            If BaseColumn <> "" AndAlso DeclaredType <> "" Then
                Types(I) = TdsValues.TypeFromDeclared(DeclaredType)
            ElseIf Hints(I) <> "" Then
                Types(I) = Hints(I)
            Else
                Types(I) = TdsValues.TypeFromValues(Rows, I)
            End If
            If Types(I) = "nvarchar" AndAlso Rows.Exists(Function(Row) TypeOf Row(I) Is String AndAlso CStr(Row(I)).Length > 4000) Then Types(I) = "nvarchar(max)"
            If Schema IsNot Nothing AndAlso BaseColumn <> "" Then
                Dim Table = Convert.ToString(Schema.Rows(I)("BaseTableName"))
                If Not Tables.Contains(Table) Then Tables.Add(Table)
            End If
        Next
        Output.Write(CByte(&H81)) : Output.Write(CUShort(Count))
        For I = 0 To Count - 1
            Dim Flags As UShort = 1
            If Schema IsNot Nothing AndAlso Convert.ToString(Schema.Rows(I)("BaseColumnName")) <> "" Then Flags = Flags Or CUShort(8)
            If Schema IsNot Nothing AndAlso Schema.Rows(I)("IsAutoIncrement") IsNot DBNull.Value AndAlso CBool(Schema.Rows(I)("IsAutoIncrement")) Then Flags = CUShort(&H11)
            Output.Write(0) : Output.Write(Flags)
            TdsValues.WriteTypeInfo(Output, Types(I), Collation)
            WriteBVarChar(Reader.GetName(I))
        Next
        If BrowseMode AndAlso Schema IsNot Nothing Then WriteBrowseInfo(Schema, Tables, Reader)
        For Each Values In Rows
            Output.Write(CByte(&HD1))
            For I = 0 To Count - 1
                TdsValues.WriteValue(Output, Types(I), Values(I))
            Next
        Next
        Return Rows.Count
    End Function

    Private Sub WriteBrowseInfo(Schema As DataTable, Tables As List(Of String), Reader As SqliteDataReader)
        Dim Names As New MemoryStream
        Dim NameWriter As New BinaryWriter(Names, Encoding.Unicode)
        For Each Table In Tables
            NameWriter.Write(CByte(1)) : NameWriter.Write(CUShort(Table.Length)) : NameWriter.Write(Table.ToCharArray())
        Next
        Output.Write(CByte(&HA4)) : Output.Write(CUShort(Names.Length)) : Output.Write(Names.ToArray())
        Dim Info As New MemoryStream
        Dim InfoWriter As New BinaryWriter(Info, Encoding.Unicode)
        For I = 0 To Schema.Rows.Count - 1
            Dim BaseColumn = Convert.ToString(Schema.Rows(I)("BaseColumnName"))
            Dim Status As Byte = If(BaseColumn = "", CByte(4), CByte(0))
            If Schema.Rows(I)("IsKey") IsNot DBNull.Value AndAlso CBool(Schema.Rows(I)("IsKey")) Then Status = Status Or CByte(8)
            Dim Different = BaseColumn <> "" AndAlso Not String.Equals(BaseColumn, Reader.GetName(I), StringComparison.Ordinal)
            If Different Then Status = Status Or CByte(&H20)
            InfoWriter.Write(CByte(I + 1))
            InfoWriter.Write(CByte(If(BaseColumn = "", 0, Tables.IndexOf(Convert.ToString(Schema.Rows(I)("BaseTableName"))) + 1)))
            InfoWriter.Write(Status)
            If Different Then InfoWriter.Write(CByte(BaseColumn.Length)) : InfoWriter.Write(BaseColumn.ToCharArray())
        Next
        Output.Write(CByte(&HA5)) : Output.Write(CUShort(Info.Length)) : Output.Write(Info.ToArray())
    End Sub

    Private Sub WriteEnvChange(Type As Byte, NewValue As String, OldValue As String)
        Output.Write(CByte(&HE3)) : Output.Write(CUShort(3 + (NewValue.Length + OldValue.Length) * 2))
        Output.Write(Type)
        WriteBVarChar(NewValue)
        WriteBVarChar(OldValue)
    End Sub

    Private Sub WriteBVarChar(Value As String)
        Output.Write(CByte(Value.Length))
        Output.Write(Value.ToCharArray())
    End Sub

    Private Sub WriteDone(Status As Integer, Count As Long)
        WriteDoneToken(&HFD, 0, Status, Count)
    End Sub

    ''' <summary>DONE or DONEINPROC; More sets DONE_MORE, since the final DONE of the message follows.
    ''' CurCmd names the statement as SQL Server does; the client counts rows for any but SELECT.</summary>
    Private Sub WriteDoneToken(Token As Byte, More As Integer, Optional Status As Integer = 0, Optional Count As Long = 0, Optional Statement As String = "SELECT")
        Dim CurCmd As Integer = &HC1
        Select Case Statement
            Case "INSERT" : CurCmd = &HC3
            Case "DELETE" : CurCmd = &HC4
            Case "UPDATE" : CurCmd = &HC5
        End Select
        Output.Write(Token) : Output.Write(CUShort(Status Or More)) : Output.Write(CUShort(CurCmd)) : Output.Write(Count)
    End Sub

    Private Sub WriteError(Message As String)
        Dim Server = Program.Address
        Output.Write(CByte(&HAA))
        Output.Write(CUShort(4 + 1 + 1 + 2 + Message.Length * 2 + 1 + Server.Length * 2 + 1 + 4))
        ' Every error goes out as number 50000, state 1 and severity 16, whatever failed, where
        ' SQL Server sends the number that belongs to each kind of error.
        Output.Write(50000) : Output.Write(CByte(1)) : Output.Write(CByte(16))
        Output.Write(CUShort(Message.Length)) : Output.Write(Message.ToCharArray())
        WriteBVarChar(Server)
        Output.Write(CByte(0))
        Output.Write(1)
        Console.WriteLine("ERROR " & Message)
    End Sub
End Class
