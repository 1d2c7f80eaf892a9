' Stand-in for System.Data.SqlServerCe (SQL Server CE does not run here): the members SuDokuC calls,
' handing the work to SQLite through Mono.Data.Sqlite. The database is an SQLite file.
Imports System.Data
Imports Mono.Data.Sqlite

Namespace System.Data.SqlServerCe

    Public Class SqlCeConnection
        Implements IDisposable
        Friend Inner As SqliteConnection

        Public Sub New(ByVal connectionString As String)
            Inner = New SqliteConnection(connectionString)
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                Return Inner.State
            End Get
        End Property

        Public Sub Open()
            Inner.Open()
        End Sub

        Public Sub Close()
            Inner.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub
    End Class

    Public Class SqlCeCommand
        Implements IDisposable
        Public Property CommandText As String
        Public Property Connection As SqlCeConnection
        ''' <summary>
        ''' CommandType is never passed to SQLite by Make, so TableDirect, which the real
        ''' SqlCeCommand supports, is run as plain Text in this stub.
        ''' </summary>
        Public Property CommandType As CommandType = CommandType.Text
        Public ReadOnly Parameters As New SqlCeParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal sql As String, ByVal connection As SqlCeConnection)
            CommandText = sql
            Me.Connection = connection
        End Sub

        Private Function Make() As SqliteCommand
            Dim command As New SqliteCommand(CommandText, Connection.Inner)
            For Each p In Parameters.Values
                command.Parameters.AddWithValue(p.Key, p.Value)
            Next
            Return command
        End Function

        Public Function ExecuteNonQuery() As Integer
            Try
                Using command = Make()
                    Return command.ExecuteNonQuery()
                End Using
            Catch e As SqliteException
                Throw New SqlCeException(e.Message)
            End Try
        End Function

        Public Function ExecuteReader() As SqlCeDataReader
            Try
                Return New SqlCeDataReader(Make().ExecuteReader())
            Catch e As SqliteException
                Throw New SqlCeException(e.Message)
            End Try
        End Function

        ''' <summary>
        ''' Empty in this stub, unlike the real SqlCeCommand, whose Dispose releases the command's
        ''' resources.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class SqlCeParameterCollection
        Friend ReadOnly Values As New Collections.Generic.Dictionary(Of String, Object)

        ''' <summary>
        ''' Returns nothing in this stub, unlike the real AddWithValue, which returns the
        ''' SqlCeParameter it added.
        ''' </summary>
        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            Values(parameterName) = value
        End Sub
    End Class

    Public Class SqlCeDataReader
        Implements IDisposable
        Private ReadOnly Inner As SqliteDataReader

        Friend Sub New(ByVal reader As SqliteDataReader)
            Inner = reader
        End Sub

        Public Function Read() As Boolean
            Return Inner.Read()
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return Inner(name)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Object
            Get
                Return Inner(index)
            End Get
        End Property

        Public Sub Close()
            Inner.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub
    End Class

    Public Class SqlCeException
        Inherits Exception

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

End Namespace
