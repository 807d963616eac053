' Part of the SQL Server stand-in: TDS data types, read from RPC parameters and written to rows.
Imports System.Globalization
Imports System.IO
Imports System.Text

''' <summary>
''' Decodes the parameters of an RPC request from a TDS stream into .NET values, and encodes result
''' columns. A declared or observed column type is reduced to one of a few type names. WriteTypeInfo
''' writes that type's column metadata, and WriteValue writes each row value after converting the
''' stored value to that type.
''' </summary>
Public Module TdsValues
    Private ReadOnly BaseDate As New Date(1900, 1, 1)

    ''' <summary>Reads TYPE_INFO and the value of one RPC parameter.</summary>
    Public Function Read(Reader As BinaryReader) As Object
        Dim Type = Reader.ReadByte()
        Select Case Type
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24
                Reader.ReadByte()
                Dim Length = Reader.ReadByte()
                If Length = 0 Then Return Nothing
                Return FixedValue(Type, Reader.ReadBytes(Length))
            Case &H38 : Return Reader.ReadInt32()
            Case &H7F : Return Reader.ReadInt64()
            Case &H34 : Return CInt(Reader.ReadInt16())
            Case &H30, &H32 : Return CInt(Reader.ReadByte())
            Case &H3E : Return Reader.ReadDouble()
            Case &H3D : Return FixedValue(&H6F, Reader.ReadBytes(8))
            Case &H6A, &H6C
                Reader.ReadByte() : Reader.ReadByte()
                Dim Scale = Reader.ReadByte()
                Dim Length = Reader.ReadByte()
                If Length = 0 Then Return Nothing
                Dim Sign = Reader.ReadByte()
                Dim Bytes = Reader.ReadBytes(Length - 1)
                Dim Value As Decimal = 0
                For I = Bytes.Length - 1 To 0 Step -1
                    Value = Value * 256D + Bytes(I)
                Next
                Value /= CDec(Math.Pow(10, Scale))
                Return If(Sign = 0, -Value, Value)
            Case &H28
                Dim Length = Reader.ReadByte()
                If Length = 0 Then Return Nothing
                Return New Date(1, 1, 1).AddDays(ReadUInt24(Reader))
            Case &H29, &H2A, &H2B
                Dim Scale = Reader.ReadByte()
                Dim Length = Reader.ReadByte()
                If Length = 0 Then Return Nothing
                Dim TimeLength = If(Scale <= 2, 3, If(Scale <= 4, 4, 5))
                Dim TimeBytes = Reader.ReadBytes(TimeLength)
                Dim Ticks As Long = 0
                For I = TimeBytes.Length - 1 To 0 Step -1
                    Ticks = Ticks * 256 + TimeBytes(I)
                Next
                Dim Time = TimeSpan.FromTicks(Ticks * CLng(Math.Pow(10, 7 - Scale)))
                If Type = &H29 Then Return Time.ToString()
                Dim Day = New Date(1, 1, 1).AddDays(ReadUInt24(Reader))
                If Type = &H2B Then Reader.ReadInt16()
                Return Day.Add(Time)
            Case &HE7, &HEF, &HA7, &HAF, &HA5, &HAD
                Dim MaxLength = Reader.ReadUInt16()
                Dim IsText = Type <> &HA5 AndAlso Type <> &HAD
                If IsText Then Reader.ReadBytes(5)
                Dim Bytes As Byte()
                If MaxLength = &HFFFF Then
                    Bytes = ReadPlp(Reader)
                Else
                    Dim Length = Reader.ReadUInt16()
                    Bytes = If(Length = &HFFFF, Nothing, Reader.ReadBytes(Length))
                End If
                If Bytes Is Nothing Then Return Nothing
                If Not IsText Then Return Bytes
                ' Non-Unicode text is always decoded as Latin-1, and the collation bytes skipped
                ' above play no part, whereas SQL Server decodes such text with its collation's
                ' code page.
                Return If(Type = &HE7 OrElse Type = &HEF, Encoding.Unicode.GetString(Bytes), Encoding.Latin1.GetString(Bytes))
            Case &H22, &H23, &H63
                Reader.ReadInt32()
                If Type <> &H22 Then Reader.ReadBytes(5)
                Reader.ReadByte()
                Reader.ReadBytes(Reader.ReadByte())
                Dim PointerLength = Reader.ReadByte()
                If PointerLength = 0 Then Return Nothing
                Reader.ReadBytes(PointerLength + 8)
                Dim Bytes = Reader.ReadBytes(Reader.ReadInt32())
                If Type = &H22 Then Return Bytes
                Return If(Type = &H63, Encoding.Unicode.GetString(Bytes), Encoding.Latin1.GetString(Bytes))
        End Select
        Throw New NotSupportedException("Parameter type 0x" & Type.ToString("X2") & " is not supported.")
    End Function

    Private Function ReadUInt24(Reader As BinaryReader) As Integer
        Dim B = Reader.ReadBytes(3)
        Return B(0) Or (CInt(B(1)) << 8) Or (CInt(B(2)) << 16)
    End Function

    Private Function ReadPlp(Reader As BinaryReader) As Byte()
        Dim Total = Reader.ReadUInt64()
        If Total = &HFFFFFFFFFFFFFFFFUL Then Return Nothing
        Dim Data As New MemoryStream
        Do
            Dim Chunk = Reader.ReadUInt32()
            If Chunk = 0 Then Exit Do
            Data.Write(Reader.ReadBytes(CInt(Chunk)), 0, CInt(Chunk))
        Loop
        Return Data.ToArray()
    End Function

    Private Function FixedValue(Type As Byte, Bytes As Byte()) As Object
        Select Case Type
            Case &H26
                Select Case Bytes.Length
                    Case 1 : Return CInt(Bytes(0))
                    Case 2 : Return CInt(BitConverter.ToInt16(Bytes, 0))
                    Case 4 : Return BitConverter.ToInt32(Bytes, 0)
                    Case Else : Return BitConverter.ToInt64(Bytes, 0)
                End Select
            Case &H68 : Return Bytes(0) <> 0
            Case &H6D : Return If(Bytes.Length = 4, CDbl(BitConverter.ToSingle(Bytes, 0)), BitConverter.ToDouble(Bytes, 0))
            Case &H6E
                If Bytes.Length = 4 Then Return BitConverter.ToInt32(Bytes, 0) / 10000D
                Return ((CLng(BitConverter.ToInt32(Bytes, 0)) << 32) Or BitConverter.ToUInt32(Bytes, 4)) / 10000D
            Case &H6F
                If Bytes.Length = 4 Then Return BaseDate.AddDays(BitConverter.ToUInt16(Bytes, 0)).AddMinutes(BitConverter.ToUInt16(Bytes, 2))
                Return BaseDate.AddDays(BitConverter.ToInt32(Bytes, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(Bytes, 4) / 0.3))
            Case Else : Return New Guid(Bytes)
        End Select
    End Function

    ''' <summary>The SQL Server type of a declared column type.</summary>
    Public Function TypeFromDeclared(Declared As String) As String
        Dim Name = Declared.ToLowerInvariant().Split("("c)(0).Trim()
        Select Case Name
            Case "bit" : Return "bit"
            Case "int", "integer", "smallint", "tinyint" : Return "int"
            Case "bigint" : Return "bigint"
            ' Date, smalldatetime and datetime2 are all reported as datetime, unlike SQL Server,
            ' which keeps each declared type with its own range.
            Case "datetime", "date", "smalldatetime", "datetime2" : Return "datetime"
            ' Exact numeric and money declarations come back as float, so their values travel as
            ' doubles, whereas SQL Server keeps decimal, numeric and money exact.
            Case "float", "real", "decimal", "numeric", "money", "double" : Return "float"
            Case "varbinary", "binary", "image", "blob" : Return "varbinary"
            Case Else : Return "nvarchar"
        End Select
    End Function

    ''' <summary>The type of a computed column, from the values it holds.</summary>
    Public Function TypeFromValues(Rows As List(Of Object()), Index As Integer) As String
        Dim Result = ""
        For Each Row In Rows
            Dim Value = Row(Index)
            Dim Found As String
            If Value Is Nothing OrElse TypeOf Value Is DBNull Then Continue For
            If TypeOf Value Is Long Then
                Found = If(CLng(Value) > Integer.MaxValue OrElse CLng(Value) < Integer.MinValue, "bigint", "int")
            ElseIf TypeOf Value Is Double Then
                Found = "float"
            ElseIf TypeOf Value Is Byte() Then
                Found = "varbinary"
            ElseIf SqlFunctions.IsIsoDate(CStr(Value)) Then
                Found = "datetime"
            Else
                Return "nvarchar"
            End If
            If Result = "" OrElse Result = "int" Then Result = Found
        Next
        Return If(Result = "", "nvarchar", Result)
    End Function

    Public Sub WriteTypeInfo(Output As BinaryWriter, Type As String, Collation As Byte())
        Select Case Type
            Case "int" : Output.Write(New Byte() {&H26, 4})
            Case "bigint" : Output.Write(New Byte() {&H26, 8})
            Case "bit" : Output.Write(New Byte() {&H68, 1})
            Case "float" : Output.Write(New Byte() {&H6D, 8})
            Case "datetime" : Output.Write(New Byte() {&H6F, 8})
            Case "varbinary" : Output.Write(CByte(&HA5)) : Output.Write(CUShort(&HFFFF))
            Case "nvarchar(max)" : Output.Write(CByte(&HE7)) : Output.Write(CUShort(&HFFFF)) : Output.Write(Collation)
            ' Every text column that is not max gets the same maximum length, whatever length it
            ' was declared with, whereas SQL Server reports the declared length.
            Case Else : Output.Write(CByte(&HE7)) : Output.Write(CUShort(8000)) : Output.Write(Collation)
        End Select
    End Sub

    Public Sub WriteValue(Output As BinaryWriter, Type As String, Value As Object)
        Value = If(Value Is Nothing OrElse TypeOf Value Is DBNull, Nothing, Convert(Type, Value))
        Dim IsNull = Value Is Nothing
        Select Case Type
            Case "int"
                If IsNull Then Output.Write(CByte(0)) Else Output.Write(CByte(4)) : Output.Write(CInt(Value))
            Case "bigint"
                If IsNull Then Output.Write(CByte(0)) Else Output.Write(CByte(8)) : Output.Write(CLng(Value))
            Case "bit"
                If IsNull Then Output.Write(CByte(0)) Else Output.Write(CByte(1)) : Output.Write(CByte(If(CBool(Value), 1, 0)))
            Case "float"
                If IsNull Then Output.Write(CByte(0)) Else Output.Write(CByte(8)) : Output.Write(CDbl(Value))
            Case "datetime"
                If IsNull Then
                    Output.Write(CByte(0))
                Else
                    Dim Moment = CDate(Value)
                    Output.Write(CByte(8))
                    Output.Write(CInt((Moment.Date - BaseDate).TotalDays))
                    Output.Write(CUInt(Math.Round(Moment.TimeOfDay.TotalMilliseconds * 0.3)))
                End If
            Case "varbinary", "nvarchar(max)"
                If IsNull Then
                    Output.Write(&HFFFFFFFFFFFFFFFFUL)
                Else
                    Dim Bytes = If(Type = "varbinary", CType(Value, Byte()), Encoding.Unicode.GetBytes(CStr(Value)))
                    Output.Write(CULng(Bytes.Length))
                    If Bytes.Length > 0 Then Output.Write(Bytes.Length) : Output.Write(Bytes)
                    Output.Write(0)
                End If
            Case Else
                If IsNull Then
                    Output.Write(CUShort(&HFFFF))
                Else
                    Dim Bytes = Encoding.Unicode.GetBytes(CStr(Value))
                    Output.Write(CUShort(Bytes.Length)) : Output.Write(Bytes)
                End If
        End Select
    End Sub

    ''' <summary>A stored SQLite value in the form of the column's type, or Nothing.</summary>
    Private Function Convert(Type As String, Value As Object) As Object
        Select Case Type
            Case "int", "bigint", "bit", "float"
                Dim Number As Double
                If TypeOf Value Is Long OrElse TypeOf Value Is Double Then
                    Number = System.Convert.ToDouble(Value)
                ElseIf TypeOf Value Is String AndAlso Boolean.TryParse(CStr(Value), Nothing) Then
                    Number = If(Boolean.Parse(CStr(Value)), 1, 0)
                ElseIf Not (TypeOf Value Is String AndAlso Double.TryParse(CStr(Value).Replace(",", "."), NumberStyles.Float, CultureInfo.InvariantCulture, Number)) Then
                    Return Nothing
                End If
                Select Case Type
                    Case "int" : Return CInt(Math.Truncate(Number))
                    Case "bigint" : Return CLng(Math.Truncate(Number))
                    Case "bit" : Return Number <> 0
                    Case Else : Return Number
                End Select
            Case "datetime"
                Return SqlFunctions.ParseDate(Value)
            Case "varbinary"
                If TypeOf Value Is Byte() Then Return Value
                Return Encoding.UTF8.GetBytes(System.Convert.ToString(Value, CultureInfo.InvariantCulture))
            Case Else
                If TypeOf Value Is Double Then Return CDbl(Value).ToString(CultureInfo.InvariantCulture)
                Return System.Convert.ToString(Value, CultureInfo.InvariantCulture)
        End Select
    End Function
End Module
