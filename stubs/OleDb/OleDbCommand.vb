' Stands in for System.Data.OleDb.OleDbCommand, OleDbParameter(Collection) and OleDbType: runs the statement on SQLite,
' binding the parameters to the ? marks by position whatever their names.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb
    Public Class OleDbCommand
        Implements IDisposable

        Public Property CommandText() As String = ""
        Public Property Connection() As OleDbConnection
        ''' <summary>
        ''' Never read: the text always runs as plain SQL, whereas the real command also handles
        ''' StoredProcedure and TableDirect.
        ''' </summary>
        Public Property CommandType() As CommandType = CommandType.Text
        ''' <summary>
        ''' Stored but never passed on, so a statement here runs without the time limit that the
        ''' real command hands to its provider.
        ''' </summary>
        Public Property CommandTimeout() As Integer = 30
        Public ReadOnly Property Parameters() As New OleDbParameterCollection()

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String)
            CommandText = cmdText
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        ' The SQLite statement with the translated text and the parameters' stored forms.
        Private Function MakeSqlite() As SqliteCommand
            If Connection Is Nothing OrElse Connection.Inner Is Nothing Then Throw New InvalidOperationException("The command needs an open and available Connection. The connection's current state is closed.")
            Dim c As New SqliteCommand(OleDbSql.Translate(CommandText), Connection.Inner)
            For Each p As OleDbParameter In Parameters.Items
                Dim sp As New SqliteParameter()
                ' The parameter's OleDbType is not consulted; the value is only normalized, while
                ' the real parameter converts its value to the declared type.
                sp.Value = OleDbSql.Normalize(p.Value)
                c.Parameters.Add(sp)
            Next
            Return c
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return ExecuteReader(CommandBehavior.Default)
        End Function

        Public Function ExecuteReader(ByVal behavior As CommandBehavior) As OleDbDataReader
            Using c As SqliteCommand = MakeSqlite()
                Return New OleDbDataReader(c, (behavior And CommandBehavior.SingleRow) <> 0)
            End Using
        End Function

        Public Function ExecuteScalar() As Object
            Dim r As OleDbDataReader = ExecuteReader(CommandBehavior.SingleRow)
            Return If(r.Read() AndAlso r.FieldCount > 0, r.GetValue(0), Nothing)
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using c As SqliteCommand = MakeSqlite()
                Return c.ExecuteNonQuery()
            End Using
        End Function

        ' Nothing runs in the background, so there is nothing to cancel.
        Public Sub Cancel()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbParameter
        Public Property ParameterName() As String
        Public Property OleDbType() As OleDbType
        Public Property Value() As Object
    End Class

    Public Class OleDbParameterCollection
        Friend ReadOnly Items As New List(Of OleDbParameter)

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
            Dim p As New OleDbParameter With {.ParameterName = parameterName, .Value = value}
            Items.Add(p)
            Return p
        End Function

        Public Function Add(ByVal parameterName As String, ByVal oleDbType As OleDbType) As OleDbParameter
            Dim p As New OleDbParameter With {.ParameterName = parameterName, .OleDbType = oleDbType}
            Items.Add(p)
            Return p
        End Function

        Public Sub Clear()
            Items.Clear()
        End Sub
    End Class

    Public Enum OleDbType
        [Date] = 7
    End Enum
End Namespace
