' Stand-in for the Jet OLE DB provider, which exists only on Windows: the members of
' System.Data.OleDb that Form1 calls. It hands on to SQLite through Mono.Data.Sqlite, so the file at
' Data Source is an SQLite database and Form1's SQL runs on it unchanged. Classes declared in source
' are found before System.Data's own.
Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Friend ReadOnly Connection As Common.DbConnection = Common.DbProviderFactories.GetFactory("Mono.Data.Sqlite").CreateConnection()
        ' Its commands, which SQLite needs disposed before Close lets go of the file as Jet does.
        Friend ReadOnly Commands As New List(Of Common.DbCommand)

        Public Sub New(ByVal connectionString As String)
            Dim jet As New Common.DbConnectionStringBuilder With {.ConnectionString = connectionString}
            Dim sqlite As New Common.DbConnectionStringBuilder
            sqlite("Data Source") = jet("Data Source")
            ' A wrong path fails at Open, as with Jet, instead of making an empty database.
            sqlite("FailIfMissing") = True
            Connection.ConnectionString = sqlite.ConnectionString
        End Sub

        Public Sub Open()
            Connection.Open()
        End Sub

        Public Sub Close()
            Commands.ForEach(Sub(command) command.Dispose())
            Connection.Close()
        End Sub
    End Class

    Public Class OleDbCommand
        Private ReadOnly Command As Common.DbCommand

        Public Sub New(ByVal commandText As String, ByVal connection As OleDbConnection)
            Command = connection.Connection.CreateCommand()
            connection.Commands.Add(Command)
            Command.CommandText = commandText
        End Sub

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(Command.ExecuteReader())
        End Function
    End Class

    Public Class OleDbDataReader
        Private ReadOnly Reader As Common.DbDataReader

        Friend Sub New(ByVal reader As Common.DbDataReader)
            Me.Reader = reader
        End Sub

        Public Function Read() As Boolean
            Return Reader.Read()
        End Function

        Public Sub Close()
            Reader.Close()
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return Reader(name)
            End Get
        End Property
    End Class
End Namespace
