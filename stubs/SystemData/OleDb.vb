' Stand-in for the System.Data.OleDb classes that the program uses: Mono's OleDb throws
' NotImplementedException (even from its finalizer). Compiled into the program itself, since a
' separate assembly would clash with System.Data. The classes hand on to System.Data.SqlClient
' with the ADO connection string less its "Provider=" part; each "?" marker becomes the
' parameter added at its position.
Imports System.Data.SqlClient
Imports System.Text

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Public Property ConnectionString As String
        Friend SqlConnection As SqlConnection

        Public Sub New()
        End Sub

        Public Sub New(mConnectionString As String)
            ConnectionString = mConnectionString
        End Sub

        Friend Function SqlClientString() As String
            Dim Parts As New List(Of String)
            For Each Part As String In Split(ConnectionString, ";")
                If Part.Trim <> "" AndAlso Not Part.Trim.StartsWith("Provider", StringComparison.OrdinalIgnoreCase) Then Parts.Add(Part)
            Next
            Return Join(Parts.ToArray, ";")
        End Function

        Public Sub Open()
            If SqlConnection Is Nothing Then SqlConnection = New SqlConnection(SqlClientString())
            SqlConnection.Open()
        End Sub

        Public Sub Close()
            If SqlConnection IsNot Nothing Then SqlConnection.Close()
        End Sub
    End Class

    Public Class OleDbCommand
        Public Property CommandText As String
        Public Property Connection As OleDbConnection
        Private ReadOnly mCommand As New SqlCommand

        Public Sub New(mCommandText As String, mConnection As OleDbConnection)
            CommandText = mCommandText
            Connection = mConnection
        End Sub

        ''' <summary>
        ''' Parameters is a SqlParameterCollection here, not the OleDbParameterCollection of
        ''' System.Data.OleDb.
        ''' </summary>
        Public ReadOnly Property Parameters As SqlParameterCollection
            Get
                Return mCommand.Parameters
            End Get
        End Property

        ''' <summary>The SqlClient command: the n-th "?" outside quotes names the n-th parameter.</summary>
        Friend Function ToSqlCommand() As SqlCommand
            Dim Text As New StringBuilder
            Dim InQuote = False
            Dim Index = 0
            For Each C As Char In CommandText
                If C = "'"c Then InQuote = Not InQuote
                If C = "?"c AndAlso Not InQuote Then
                    ' Each marker becomes the parameter's name, so a parameter added without a
                    ' name leaves no placeholder, whereas OleDb binds "?" markers by position and
                    ' ignores names.
                    Text.Append(Parameters(Index).ParameterName)
                    Index += 1
                Else
                    Text.Append(C)
                End If
            Next
            mCommand.CommandText = Text.ToString
            If Connection.SqlConnection Is Nothing Then Connection.SqlConnection = New SqlConnection(Connection.SqlClientString())
            mCommand.Connection = Connection.SqlConnection
            Return mCommand
        End Function
    End Class

    Public Class OleDbDataAdapter
        Public Property SelectCommand As OleDbCommand

        Public Sub New()
        End Sub

        Public Sub New(mSelectCommandText As String, mConnection As OleDbConnection)
            SelectCommand = New OleDbCommand(mSelectCommandText, mConnection)
        End Sub

        Public Function Fill(mDataSet As DataSet, mSrcTable As String) As Integer
            Using Adapter As New SqlDataAdapter(SelectCommand.ToSqlCommand())
                Return Adapter.Fill(mDataSet, mSrcTable)
            End Using
        End Function

        Public Function Fill(mDataTable As DataTable) As Integer
            Using Adapter As New SqlDataAdapter(SelectCommand.ToSqlCommand())
                Return Adapter.Fill(mDataTable)
            End Using
        End Function
    End Class
End Namespace
