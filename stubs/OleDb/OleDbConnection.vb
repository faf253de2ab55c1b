' Stands in for System.Data.OleDb.OleDbConnection (Jet and SQLOLEDB providers) over SQLite (Mono.Data.Sqlite).
' Provider=Microsoft.JET.OLEDB.4.0;Data Source=F: F is the SQLite database file (the Jet password is not checked).
' Provider=SQLOLEDB;Data Source=D;Initial Catalog=C: the server D is a folder, database C is the file D/C.db (name matched
' without regard to case); an empty catalog connects to the server only (an empty in-memory database).
' User ID, Password and Integrated Security are not checked. A missing file or folder fails Open.
Imports System.IO
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb
    Public Class OleDbConnection
        Implements IDisposable

        Private fConnectionString As String = ""
        Private fFolder As String
        Friend Inner As SqliteConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Property ConnectionString() As String
            Get
                Return fConnectionString
            End Get
            Set(ByVal value As String)
                If Inner IsNot Nothing Then Throw New InvalidOperationException("Not allowed to change the 'ConnectionString' property while the connection is open.")
                fConnectionString = If(value, "")
            End Set
        End Property

        Public ReadOnly Property State() As ConnectionState
            Get
                Return If(Inner Is Nothing, ConnectionState.Closed, ConnectionState.Open)
            End Get
        End Property

        Public ReadOnly Property ServerVersion() As String
            Get
                If Inner Is Nothing Then Throw New InvalidOperationException("Invalid operation. The connection is closed.")
                ' Gives SQLite's version string, not the Jet or SQL Server version that the real
                ' connection reports.
                Return Inner.ServerVersion
            End Get
        End Property

        Public Sub Open()
            If Inner IsNot Nothing Then Throw New InvalidOperationException("The connection is already open.")
            Dim keys As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            ' A plain split on ';' with no unquoting, so a quoted value that holds ';' is cut
            ' apart, unlike the real parser, which accepts quoted values.
            For Each part As String In fConnectionString.Split(";"c)
                Dim eq As Integer = part.IndexOf("="c)
                If eq > 0 Then keys(part.Substring(0, eq).Trim()) = part.Substring(eq + 1).Trim()
            Next
            Dim provider As String = "", source As String = "", catalog As String = "", file As String
            keys.TryGetValue("Provider", provider) : keys.TryGetValue("Data Source", source) : keys.TryGetValue("Initial Catalog", catalog)
            If source = "" Then Throw New InvalidOperationException("No Data Source given in the connection string.")
            source = source.Replace("\"c, Path.DirectorySeparatorChar)
            ' An absent or other Provider falls to the file branch, whereas the real connection
            ' throws when no Provider is given.
            If If(provider, "").StartsWith("SQLOLEDB", StringComparison.OrdinalIgnoreCase) Then
                If Not Directory.Exists(source) Then Throw New InvalidOperationException("[DBNETLIB][ConnectionOpen (Connect()).]SQL Server does not exist or access denied: " & source)
                file = If(catalog = "", ":memory:", CatalogFile(source, catalog))
                fFolder = source
            Else
                file = source
                fFolder = Nothing
            End If
            Dim cn As New SqliteConnection("Data Source=" & file & ";FailIfMissing=True;Default Timeout=30")
            cn.Open()
            Inner = cn
        End Sub

        ' The file of a database on a "server" folder.
        Private Shared Function CatalogFile(ByVal folder As String, ByVal catalog As String) As String
            For Each f As String In Directory.GetFiles(folder, "*.db")
                If String.Equals(Path.GetFileNameWithoutExtension(f), catalog, StringComparison.OrdinalIgnoreCase) Then Return f
            Next
            Throw New InvalidOperationException("Cannot open database """ & catalog & """ requested by the login. The login failed.")
        End Function

        Public Sub Close()
            If Inner IsNot Nothing Then Inner.Dispose()
            Inner = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        ' Catalogs: the server folder's databases (CATALOG_NAME). Tables: restrictions {catalog, schema, table, type}; rows
        ' TABLE_CATALOG, TABLE_SCHEMA, TABLE_NAME, TABLE_TYPE of the given (or the open) database.
        Public Function GetOleDbSchemaTable(ByVal schema As Guid, ByVal restrictions As Object()) As DataTable
            If Inner Is Nothing Then Throw New InvalidOperationException("Invalid operation. The connection is closed.")
            Dim dt As New DataTable(), r(3) As String
            For k As Integer = 0 To Math.Min(3, If(restrictions Is Nothing, -1, restrictions.Length - 1))
                If restrictions(k) IsNot Nothing AndAlso TypeOf restrictions(k) IsNot DBNull Then r(k) = restrictions(k).ToString()
            Next
            If schema = OleDbSchemaGuid.Catalogs Then
                dt.Columns.Add("CATALOG_NAME")
                If fFolder IsNot Nothing Then
                    Dim files As String() = Directory.GetFiles(fFolder, "*.db")
                    Array.Sort(files, StringComparer.OrdinalIgnoreCase)
                    For Each f As String In files
                        dt.Rows.Add(Path.GetFileNameWithoutExtension(f))
                    Next
                End If
            ElseIf schema = OleDbSchemaGuid.Tables Then
                ' Only these four columns, unlike the real rowset, which also carries TABLE_GUID,
                ' DESCRIPTION and the creation and modification dates; the schema restriction r(1)
                ' is ignored here.
                For Each c As String In New String() {"TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "TABLE_TYPE"}
                    dt.Columns.Add(c)
                Next
                Dim cn As SqliteConnection = Inner
                If r(0) IsNot Nothing AndAlso fFolder IsNot Nothing Then
                    cn = New SqliteConnection("Data Source=" & CatalogFile(fFolder, r(0)) & ";FailIfMissing=True;Default Timeout=30")
                    cn.Open()
                End If
                Try
                    Using cmd As New SqliteCommand("SELECT name, upper(type) FROM sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite%' ORDER BY name", cn), rd As SqliteDataReader = cmd.ExecuteReader()
                        While rd.Read()
                            If (r(2) Is Nothing OrElse String.Equals(rd.GetString(0), r(2), StringComparison.OrdinalIgnoreCase)) AndAlso
                                (r(3) Is Nothing OrElse String.Equals(rd.GetString(1), r(3), StringComparison.OrdinalIgnoreCase)) Then dt.Rows.Add(r(0), Nothing, rd.GetString(0), rd.GetString(1))
                        End While
                    End Using
                Finally
                    If cn IsNot Inner Then cn.Dispose()
                End Try
            Else
                Throw New ArgumentException("The schema " & schema.ToString() & " is not supported.")
            End If
            Return dt
        End Function
    End Class

    Public NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Catalogs As New Guid("c8b52211-5cf3-11ce-ade5-00aa0044773d")
        Public Shared ReadOnly Tables As New Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d")
    End Class
End Namespace
