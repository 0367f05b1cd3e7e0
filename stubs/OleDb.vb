' Stand-in for System.Data.OleDb (Mono has no OleDb and the Access engine is not to be had): it hands
' the work on to SQLite through Mono.Data.Sqlite, opening the Data Source of the connection string
' as an SQLite file, running the SQL unchanged and binding the ? placeholders in order.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Public ConnectionString As String
        Friend Sqlite As SqliteConnection

        Public Sub Open()
            Dim m = Text.RegularExpressions.Regex.Match(ConnectionString, "Data Source=([^;]*)", Text.RegularExpressions.RegexOptions.IgnoreCase)
            Sqlite = New SqliteConnection("Data Source=" & m.Groups(1).Value & ";FailIfMissing=True")
            Sqlite.Open()
        End Sub

        Public Sub Close()
            If Sqlite IsNot Nothing Then Sqlite.Close()
            Sqlite = Nothing
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Friend ReadOnly Values As New List(Of Object)

        Public Sub Clear()
            Values.Clear()
        End Sub

        Public Sub AddWithValue(ByVal name As String, ByVal value As Object)
            Values.Add(value)
        End Sub
    End Class

    Public Class OleDbCommand
        Public Connection As OleDbConnection
        Public CommandText As String
        Public ReadOnly Parameters As New OleDbParameterCollection

        Private Function Prepare() As SqliteCommand
            Dim cmd As New SqliteCommand(CommandText, Connection.Sqlite)
            For Each v As Object In Parameters.Values
                cmd.Parameters.Add(New SqliteParameter With {.Value = v})
            Next
            Return cmd
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(Prepare().ExecuteReader())
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return Prepare().ExecuteNonQuery()
        End Function
    End Class

    Public Class OleDbDataReader
        Private ReadOnly reader As SqliteDataReader

        Friend Sub New(ByVal reader As SqliteDataReader)
            Me.reader = reader
        End Sub

        Public Function Read() As Boolean
            Return reader.Read()
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return reader(name)
            End Get
        End Property

        Public Sub Close()
            reader.Close()
        End Sub
    End Class
End Namespace
