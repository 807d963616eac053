' Stand-in for ADODB (Microsoft ActiveX Data Objects, a COM library that neither NuGet nor
' Mono has). Connection and Recordset hand on to System.Data.SqlClient with the ADO
' connection string less its "Provider=" part. A Recordset reads its whole result at Open,
' as ADO's client-side cursor does.
Imports System.Data.SqlClient

Namespace ADODB

    Public Enum CursorTypeEnum
        adOpenUnspecified = -1
        adOpenForwardOnly = 0
        adOpenKeyset = 1
        adOpenDynamic = 2
        adOpenStatic = 3
    End Enum

    Public Enum CursorLocationEnum
        adUseServer = 2
        adUseClient = 3
    End Enum

    Public Enum LockTypeEnum
        adLockUnspecified = -1
        adLockReadOnly = 1
        adLockPessimistic = 2
        adLockOptimistic = 3
        adLockBatchOptimistic = 4
    End Enum

    Friend Module ConnectionStrings
        ''' <summary>The ADO connection string without its Provider part, for SqlClient.</summary>
        Function ToSqlClient(mConnect As String) As String
            Dim Parts As New List(Of String)
            For Each Part As String In Split(mConnect, ";")
                If Part.Trim <> "" AndAlso Not Part.Trim.StartsWith("Provider", StringComparison.OrdinalIgnoreCase) Then Parts.Add(Part)
            Next
            Return Join(Parts.ToArray, ";")
        End Function
    End Module

    Public Class Connection
        Public Property ConnectionString As String
        Private mConnection As SqlConnection

        Public Sub Open()
            mConnection = New SqlConnection(ToSqlClient(ConnectionString))
            mConnection.Open()
        End Sub

        ''' <summary>
        ''' Execute returns nothing here, unlike ADO's Connection.Execute, which returns a
        ''' Recordset.
        ''' </summary>
        Public Sub Execute(mSQL As String)
            Using Cmd As New SqlCommand(mSQL, mConnection)
                Cmd.ExecuteNonQuery()
            End Using
        End Sub

        Public Sub Close()
            If mConnection IsNot Nothing Then mConnection.Close()
        End Sub
    End Class

    Public Class Recordset
        ''' <summary>
        ''' CursorType, CursorLocation, LockType and CacheSize are only stored, and nothing in this
        ''' stub reads them, whereas ADO uses them to choose cursor and locking.
        ''' </summary>
        Public Property CursorType As CursorTypeEnum
        Public Property CursorLocation As CursorLocationEnum
        Public Property LockType As LockTypeEnum
        Public Property CacheSize As Integer
        Private mTable As DataTable
        Private mPosition As Integer

        Public Sub Open(mSQL As String, mConnect As String)
            mTable = New DataTable
            mPosition = 0
            Using Con As New SqlConnection(ToSqlClient(mConnect))
                Using Da As New SqlDataAdapter(mSQL, Con)
                    Da.Fill(mTable)
                End Using
            End Using
        End Sub

        Public ReadOnly Property EOF As Boolean
            Get
                Return mTable Is Nothing OrElse mPosition >= mTable.Rows.Count
            End Get
        End Property

        Public Sub MoveNext()
            ' Moving past EOF raises no error here, unlike ADO, which fails when MoveNext is
            ' called while EOF is already true.
            mPosition += 1
        End Sub

        Public ReadOnly Property Fields As Fields
            Get
                Return New Fields(mTable, If(EOF, Nothing, mTable.Rows(mPosition)))
            End Get
        End Property

        Public Sub Close()
            mTable = Nothing
        End Sub
    End Class

    Public Class Fields
        Private ReadOnly mTable As DataTable
        Private ReadOnly mRow As DataRow

        Friend Sub New(Table As DataTable, Row As DataRow)
            mTable = Table
            mRow = Row
        End Sub

        Default Public ReadOnly Property Item(Name As String) As Field
            Get
                If mTable Is Nothing OrElse Not mTable.Columns.Contains(Name) Then
                    Throw New IndexOutOfRangeException("Item cannot be found in the collection: " & Name)
                End If
                Return New Field(mRow, mTable.Columns(Name))
            End Get
        End Property
    End Class

    Public Class Field
        Private ReadOnly mRow As DataRow
        Private ReadOnly mColumn As DataColumn

        Friend Sub New(Row As DataRow, Column As DataColumn)
            mRow = Row
            mColumn = Column
        End Sub

        ''' <summary>The value of the current row; reading it at EOF fails as in ADO.</summary>
        Public ReadOnly Property Value As Object
            Get
                If mRow Is Nothing Then Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.")
                Return mRow(mColumn)
            End Get
        End Property
    End Class
End Namespace
