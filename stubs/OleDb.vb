' Stand-in for the OLE DB provider and SQL Server (SQLNCLI11), which can't be had here: Mono's own
' System.Data.OleDb throws NotImplementedException. Only the members that the page and
' Passwordstate.ExternalLink call, handing on to SQLite through Mono.Data.Sqlite. The SQL runs as
' written: "?" placeholders bind by position, as they do in OLE DB.
Namespace OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Friend ReadOnly Connection As SqliteConnection

        ''' <summary>The "Provider=...;" part names the OLE DB provider and is dropped.</summary>
        Public Sub New(ByVal ConnectionString As String)
            Dim Parts As New List(Of String)
            For Each Part As String In ConnectionString.Split(";"c)
                If Not Part.Trim.StartsWith("Provider=", StringComparison.OrdinalIgnoreCase) Then Parts.Add(Part)
            Next
            Connection = New SqliteConnection(String.Join(";", Parts))
        End Sub

        Public Sub Open()
            Connection.Open()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Connection.Dispose()
        End Sub
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Private ReadOnly Command As SqliteCommand

        Public Sub New(ByVal CommandText As String, ByVal Conn As OleDbConnection)
            Command = New SqliteCommand(CommandText, Conn.Connection)
            Parameters = New OleDbParameterCollection(Command)
        End Sub

        Public ReadOnly Property Parameters As OleDbParameterCollection

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(Command.ExecuteReader())
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return Command.ExecuteNonQuery()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Command.Dispose()
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Private ReadOnly Command As SqliteCommand

        Friend Sub New(ByVal Cmd As SqliteCommand)
            Command = Cmd
        End Sub

        ''' <summary>The name is kept out of SQLite so that the value binds to the next "?" in order.</summary>
        Public Sub AddWithValue(ByVal ParameterName As String, ByVal Value As Object)
            Command.Parameters.Add(New SqliteParameter With {.Value = Value})
        End Sub
    End Class

    Public Class OleDbDataReader
        Implements IDisposable

        Private ReadOnly Reader As SqliteDataReader

        Friend Sub New(ByVal DataReader As SqliteDataReader)
            Reader = DataReader
        End Sub

        Public ReadOnly Property HasRows As Boolean
            Get
                Return Reader.HasRows
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Name As String) As Object
            Get
                Return Reader(Name)
            End Get
        End Property

        Public Function Read() As Boolean
            Return Reader.Read()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Reader.Dispose()
        End Sub
    End Class

End Namespace
