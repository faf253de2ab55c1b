' Stands in for System.Data.OleDb.OleDbDataReader and OleDbDataAdapter: a query's rows are read from SQLite at once
' (so no statement stays open on the database file), then handed out row by row or filled into a DataSet table.
' Column values come typed by the schema's declared types: DATETIME as Date, INTEGER as Long, REAL as Double, TEXT as String.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb
    Public Class OleDbDataReader
        Implements IDisposable

        Private ReadOnly fNames As New List(Of String)
        Friend ReadOnly Types As New List(Of Type)
        Private ReadOnly fRows As New List(Of Object())
        Private fPos As Integer = -1
        Private fClosed As Boolean

        Friend Sub New(ByVal c As SqliteCommand, ByVal singleRow As Boolean)
            Using rd As SqliteDataReader = c.ExecuteReader()
                For i As Integer = 0 To rd.FieldCount - 1
                    fNames.Add(rd.GetName(i)) : Types.Add(rd.GetFieldType(i))
                Next
                Do While rd.Read()
                    Dim row(rd.FieldCount - 1) As Object
                    rd.GetValues(row)
                    fRows.Add(row)
                    If singleRow Then Exit Do
                Loop
            End Using
        End Sub

        ''' <summary>
        ''' Friend here, unlike the real reader, where FieldCount and GetName are public.
        ''' </summary>
        Friend ReadOnly Property FieldCount() As Integer
            Get
                Return fNames.Count
            End Get
        End Property

        Friend Function GetName(ByVal i As Integer) As String
            Return fNames(i)
        End Function

        Public ReadOnly Property HasRows() As Boolean
            Get
                Return fRows.Count > 0
            End Get
        End Property

        Public ReadOnly Property IsClosed() As Boolean
            Get
                Return fClosed
            End Get
        End Property

        Public Function Read() As Boolean
            If fClosed Then Throw New InvalidOperationException("Invalid attempt to call Read when reader is closed.")
            If fPos < fRows.Count Then fPos += 1
            Return fPos < fRows.Count
        End Function

        Public Function GetValue(ByVal ordinal As Integer) As Object
            If fClosed OrElse fPos < 0 OrElse fPos >= fRows.Count Then Throw New InvalidOperationException("No data exists for the row/column.")
            Return fRows(fPos)(ordinal)
        End Function

        Default Public ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return GetValue(ordinal)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Dim i As Integer = fNames.FindIndex(Function(s) String.Equals(s, name, StringComparison.OrdinalIgnoreCase))
                If i < 0 Then Throw New IndexOutOfRangeException(name)
                Return GetValue(i)
            End Get
        End Property

        Public Sub Close()
            fClosed = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Implements IDisposable

        Public Property SelectCommand() As OleDbCommand

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        Public Sub New(ByVal selectCommand As OleDbCommand)
            Me.SelectCommand = selectCommand
        End Sub

        ' Adds the rows to the table of that name, making it and any missing columns; returns the number of rows added.
        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            ' The connection must already be open, or MakeSqlite throws, whereas the real adapter
            ' opens a closed connection itself and closes it again after the fill.
            Dim r As OleDbDataReader = SelectCommand.ExecuteReader()
            Dim t As DataTable = If(dataSet.Tables(srcTable), dataSet.Tables.Add(srcTable))
            For i As Integer = 0 To r.FieldCount - 1
                If Not t.Columns.Contains(r.GetName(i)) Then t.Columns.Add(r.GetName(i), r.Types(i))
            Next
            Dim n As Integer = 0
            Do While r.Read()
                Dim row As DataRow = t.NewRow()
                For i As Integer = 0 To r.FieldCount - 1
                    row(r.GetName(i)) = r.GetValue(i)
                Next
                t.Rows.Add(row)
                n += 1
            Loop
            Return n
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
