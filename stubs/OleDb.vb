' Stand-in for the Jet OLE DB provider (Windows only): the members manage_voters calls, handed on to Mono.Data.Sqlite.
Imports Mono.Data.Sqlite

Namespace System.Data.OleDb
    Public Class OleDbConnection
        Friend ReadOnly c As SqliteConnection

        ''' <summary>
        ''' The string goes to SqliteConnection unchanged, so it must be an SQLite connection
        ''' string, whereas the real OleDbConnection expects a Provider keyword naming an OLE DB
        ''' provider.
        ''' </summary>
        Public Sub New(ByVal cs As String)
            c = New SqliteConnection(cs)
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                Return c.State
            End Get
        End Property

        Public Sub Open()
            c.Open()
        End Sub

        Public Sub Close()
            c.Close()
        End Sub
    End Class

    Public Class OleDbCommand
        Public Property CommandText As String
        Private ReadOnly conn As OleDbConnection

        Public Sub New(ByVal query As String, ByVal conn As OleDbConnection)
            CommandText = query
            Me.conn = conn
        End Sub

        Friend Function Sqlite() As SqliteCommand
            Return New SqliteCommand(CommandText, conn.c)
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return Sqlite().ExecuteNonQuery()
        End Function

        Public Function ExecuteScalar() As Object
            Return Sqlite().ExecuteScalar()
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(Sqlite().ExecuteReader())
        End Function
    End Class

    Public Class OleDbDataReader
        Private ReadOnly r As SqliteDataReader

        Friend Sub New(ByVal r As SqliteDataReader)
            Me.r = r
        End Sub

        Public ReadOnly Property IsClosed As Boolean
            Get
                Return r.IsClosed
            End Get
        End Property

        Public Sub Close()
            r.Close()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Public Property SelectCommand As OleDbCommand

        Public Sub New(ByVal query As String, ByVal conn As OleDbConnection)
            SelectCommand = New OleDbCommand(query, conn)
        End Sub

        Public Function Fill(ByVal dt As DataTable) As Integer
            Return New SqliteDataAdapter(SelectCommand.Sqlite()).Fill(dt)
        End Function
    End Class
End Namespace
