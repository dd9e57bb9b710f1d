' Stand-in for System.Data.OleDb with the Microsoft.Jet.OLEDB.4.0 provider, which Mono does not
' implement: the connection, command, parameter and reader members the program calls, on JetSql.
Imports Mono.Data.Sqlite

Namespace System.Data.OleDb

    Public Enum OleDbType
        SmallInt = 2
        [Single] = 4
        [Date] = 7
        [Char] = 129
    End Enum

    Public Class OleDbConnection
        Implements IDisposable
        Private ReadOnly source As String
        Friend Sqlite As SqliteConnection

        Public Sub New(ByVal connectionString As String)
            source = connectionString
        End Sub
        Public Sub Open()
            Sqlite = JetSql.Open(source)
        End Sub
        Public Sub Close()
            If Sqlite IsNot Nothing Then Sqlite.Dispose()
            Sqlite = Nothing
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class OleDbParameter
        Public Value As Object
    End Class

    Public Class OleDbParameterCollection
        Friend ReadOnly Items As New List(Of OleDbParameter)

        ' Jet binds by position, so the name and type play no part.
        Public Function Add(ByVal name As String, ByVal type As OleDbType, Optional ByVal size As Integer = 0) As OleDbParameter
            Dim parameter As New OleDbParameter
            Items.Add(parameter)
            Return parameter
        End Function
        Public Function AddWithValue(ByVal name As String, ByVal value As Object) As OleDbParameter
            Dim parameter As OleDbParameter = Add(name, OleDbType.Char)
            parameter.Value = value
            Return parameter
        End Function
    End Class

    Public Class OleDbCommand
        Implements IDisposable
        Public CommandText As String
        Public Connection As OleDbConnection
        ''' <summary>
        ''' Neither Transaction nor CommandTimeout reaches the SQLite command in this stub; the real
        ''' OleDbCommand passes both to the provider and checks that the transaction belongs to the
        ''' connection.
        ''' </summary>
        Public Transaction As Object
        Public CommandTimeout As Integer = 30
        Public ReadOnly Parameters As New OleDbParameterCollection

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub
        Private Function Sqlite() As SqliteCommand
            Return JetSql.Command(CommandText, Connection.Sqlite, Parameters.Items.ConvertAll(Function(p) p.Value))
        End Function
        Public Function ExecuteNonQuery() As Integer
            Using cmd As SqliteCommand = Sqlite()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function
        Public Function ExecuteReader() As OleDbDataReader
            Dim cmd As SqliteCommand = Sqlite()
            Return New OleDbDataReader(cmd, cmd.ExecuteReader())
        End Function
        ''' <summary>
        ''' Dispose does nothing in this stub, while the real OleDbCommand releases its resources;
        ''' each call here makes and disposes its own SQLite command instead.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbDataReader
        Private ReadOnly command As SqliteCommand
        Private ReadOnly reader As SqliteDataReader

        Friend Sub New(ByVal command As SqliteCommand, ByVal reader As SqliteDataReader)
            Me.command = command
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
            command.Dispose()
        End Sub
    End Class
End Namespace
