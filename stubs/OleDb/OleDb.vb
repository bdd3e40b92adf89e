' Stand-in for System.Data.OleDb with the Jet 4.0 provider (the Access file Data\data.mdb),
' working over SQLite through Mono.Data.Sqlite. It is compiled into VETRINA's own sources, so
' these types take the place of the framework's (Mono's OleDb is not implemented). Only the
' types and members that VETRINA calls are here.
' The UI thread and a background thread share one connection, so every SQLite call made
' through it runs under SyncLock on the OleDbConnection.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Friend Db As SqliteConnection
        Public Property ConnectionString As String = ""

        Public ReadOnly Property State As ConnectionState
            Get
                If Db Is Nothing Then Return ConnectionState.Closed
                Return Db.State
            End Get
        End Property

        ' Opens the file named by "Data Source=" (backslashes are path separators; the other
        ' keys, provider and password included, are ignored). A missing file fails.
        Public Sub Open()
            Dim file As String = Nothing
            For Each part As String In ConnectionString.Split(";"c)
                Dim kv() As String = part.Split(New Char() {"="c}, 2)
                If kv.Length = 2 AndAlso kv(0).Trim().Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then file = kv(1).Trim()
            Next
            If String.IsNullOrEmpty(file) Then Throw New ArgumentException("No Data Source in the connection string.")
            Dim b As New SqliteConnectionStringBuilder()
            b.DataSource = file.Replace("\"c, IO.Path.DirectorySeparatorChar)
            b.FailIfMissing = True
            SyncLock Me
                Dim c As New SqliteConnection(b.ConnectionString)
                c.Open()
                Db = c
            End SyncLock
        End Sub

        Public Function CreateCommand() As OleDbCommand
            Return New OleDbCommand("", Me)
        End Function
    End Class

    Public Class OleDbCommand
        Public Property CommandText As String = ""
        Public Property CommandType As CommandType = CommandType.Text
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(sql As String, cn As OleDbConnection)
            CommandText = sql
            Connection = cn
        End Sub

        ' The SQLite command for this text; parameters bind by name (@immagine), Byte() as BLOB.
        ' Call it only under SyncLock on the connection.
        Friend Function Build() As SqliteCommand
            If Connection Is Nothing OrElse Connection.Db Is Nothing Then Throw New InvalidOperationException("The connection is not open.")
            Dim c As SqliteCommand = Connection.Db.CreateCommand()
            c.CommandText = CommandText
            For Each p As OleDbParameter In Parameters
                c.Parameters.Add(New SqliteParameter(p.ParameterName, If(p.Value, DBNull.Value)))
            Next
            Return c
        End Function

        Public Function ExecuteNonQuery() As Integer
            SyncLock Connection
                Using c As SqliteCommand = Build()
                    Return c.ExecuteNonQuery()
                End Using
            End SyncLock
        End Function

        ' Each call above builds and frees its own SQLite command, so nothing is left to release.
        Public Sub Dispose()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Private ReadOnly _cmd As OleDbCommand
        Public Property MissingSchemaAction As MissingSchemaAction = MissingSchemaAction.Add

        Public Sub New(cmd As OleDbCommand)
            _cmd = cmd
        End Sub

        Public Function Fill(t As DataTable) As Integer
            SyncLock _cmd.Connection
                Using c As SqliteCommand = _cmd.Build(), a As New SqliteDataAdapter(c)
                    a.MissingSchemaAction = MissingSchemaAction
                    Return a.Fill(t)
                End Using
            End SyncLock
        End Function
    End Class

    Public Class OleDbParameter
        Public Property ParameterName As String
        Public Property Value As Object

        ' The second argument is only the first value (the program passes SqlDbType.Image, then
        ' sets Value to the bytes).
        Public Sub New(name As String, value As Object)
            ParameterName = name
            Me.Value = value
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Inherits Global.System.Collections.Generic.List(Of OleDbParameter)
    End Class

End Namespace
