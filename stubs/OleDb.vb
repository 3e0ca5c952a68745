' Stand-in for the Jet OLE DB provider (System.Data.OleDb), which Mono does not implement.
' It hands each call on to SQLite through Mono.Data.Sqlite: the connection string's Data Source
' names the database file, "?" parameters are bound in the order they are added, and a key that
' is already in the table is reported as a ConstraintException.
Imports System.Data.Common
Imports System.IO
Imports Mono.Data.Sqlite

Namespace System.Data.OleDb

    Public NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Tables As New Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d")
    End Class

    Public NotInheritable Class OleDbConnection
        Implements IDisposable
        Friend ReadOnly Inner As SqliteConnection

        Public Sub New(ByVal connectionString As String)
            Dim builder As New DbConnectionStringBuilder()
            builder.ConnectionString = connectionString
            Dim file As String = If(builder.ContainsKey("Data Source"), builder("Data Source").ToString(), "")
            file = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, file.Replace("\"c, "/"c))
            Inner = New SqliteConnection("Data Source=" & file)
        End Sub

        Public Sub Open()
            Inner.Open()
        End Sub

        Public Sub Close()
            Inner.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub

        ''' <summary>Only the Tables schema is asked for: TABLE_NAME is column 2 of each row.</summary>
        Public Function GetOleDbSchemaTable(ByVal schema As Guid, ByVal restrictions As Object()) As DataTable
            Return Inner.GetSchema("Tables")
        End Function
    End Class

    Public NotInheritable Class OleDbCommand
        Friend ReadOnly Inner As SqliteCommand
        Private ReadOnly _parameters As OleDbParameterCollection

        Public Sub New(ByVal commandText As String, ByVal connection As OleDbConnection)
            Inner = New SqliteCommand(commandText, connection.Inner)
            _parameters = New OleDbParameterCollection(Inner)
        End Sub

        Public ReadOnly Property Parameters() As OleDbParameterCollection
            Get
                Return _parameters
            End Get
        End Property

        Public Function ExecuteNonQuery() As Integer
            Return Inner.ExecuteNonQuery()
        End Function
    End Class

    Public NotInheritable Class OleDbParameterCollection
        Private ReadOnly _command As SqliteCommand

        Friend Sub New(ByVal command As SqliteCommand)
            _command = command
        End Sub

        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            Dim p As New SqliteParameter()
            p.Value = value
            _command.Parameters.Add(p)
        End Sub
    End Class

    Public NotInheritable Class OleDbDataAdapter
        Friend ReadOnly Inner As SqliteDataAdapter

        Public Sub New(ByVal selectCommandText As String, ByVal connection As OleDbConnection)
            Me.New(New OleDbCommand(selectCommandText, connection))
        End Sub

        Public Sub New(ByVal selectCommand As OleDbCommand)
            Inner = New SqliteDataAdapter(selectCommand.Inner)
        End Sub

        Public Function Fill(ByVal table As DataTable) As Integer
            Return Inner.Fill(table)
        End Function

        Public Function Update(ByVal table As DataTable) As Integer
            Try
                Return Inner.Update(table)
            Catch ex As SqliteException When ex.ErrorCode = SQLiteErrorCode.Constraint
                Throw New ConstraintException(ex.Message, ex)
            End Try
        End Function
    End Class

    ''' <summary>Builds the adapter's INSERT, UPDATE and DELETE commands from its SELECT.</summary>
    Public NotInheritable Class OleDbCommandBuilder
        Private ReadOnly _inner As SqliteCommandBuilder

        Public Sub New(ByVal adapter As OleDbDataAdapter)
            _inner = New SqliteCommandBuilder(adapter.Inner)
        End Sub
    End Class

End Namespace
