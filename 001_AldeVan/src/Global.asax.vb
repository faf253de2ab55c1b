Imports System.Web
Imports System.Web.SessionState
Imports System.Data.OleDb

Public Class [Global]
    Inherits System.Web.HttpApplication

#Region " Component Designer Generated Code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

#End Region

    Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the application is started

    End Sub

    Sub Session_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the session is started

    End Sub

    Sub Application_BeginRequest(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires at the beginning of each request

    End Sub

    Sub Application_AuthenticateRequest(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires upon attempting to authenticate the use

    End Sub

    Sub Application_Error(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when an error occurs

    End Sub

    ''' <summary>
    ''' Session_End is raised only for in-process session state, so this cleanup does not run when
    ''' sessions are stored in a state server or SQL Server.
    ''' </summary>
    Sub Session_End(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the session ends
        'Delete any records for the temp IP address that have been stored in 
        'the DB.  This code gets executed when the users session times out just 
        'in case we somehow missed it when they logged out.
        Dim an_cn As New OleDbConnection
        Dim an_cmd As New OleDbCommand

        ' The delete runs on the connection stored in the session, and ExecuteNonQuery needs that
        ' connection to be open.
        an_cn = CType(Session("cnGlobal"), OleDbConnection)

        ' A missing session value compares equal to "", so the delete is skipped when no client IP
        ' address was stored.
        If Session("gs_ClientIPAddress") <> "" Then    'In case they logged in from TE grid
            Dim ls_sql As String
            ls_sql = "DELETE FROM BQUsers" _
                    & " WHERE " _
                    & "(BQUsers.Misc1=?)" _
                    & " AND (BQUsers.Misc2=?);"

            an_cmd.Connection = an_cn
            an_cmd.CommandText = ls_sql
            ' OleDb binds ? placeholders by position, not by name, so these must stay in Misc1,
            ' Misc2 order. Appending "" turns a missing value into an empty string.
            an_cmd.Parameters.AddWithValue("@ProdCode", Session("gs_ProdCode") & "")
            an_cmd.Parameters.AddWithValue("@ClientIPAddress", Session("gs_ClientIPAddress") & "")
            an_cmd.ExecuteNonQuery()   'Execute the code we built above
        End If

        ' Closing here ends the connection shared by the whole session, so it has to come after
        ' the delete.
        an_cmd = Nothing
        If an_cn IsNot Nothing Then an_cn.Close()
        an_cn = Nothing

        Session("gs_ConnectString") = Nothing
        Session("gl_TimeIncrement") = Nothing
        Session("gi_AutoPost") = Nothing
        Session("gi_BQFirstDayOfWeek") = Nothing
        Session("CacheExpTime") = Nothing
        Session("CacheExpTime") = Nothing
        Session("SkipTEEval") = Nothing
        Session("MaximumRecords") = Nothing
        Session("cnGlobal") = Nothing

        Session("fs_LastSortField") = Nothing
        Session("fs_LastSortOrder") = Nothing
        Session("fs_sSQL As String") = Nothing
        Session("fs_Select") = Nothing
        Session("fs_OrderBy") = Nothing
        Session("fs_Where") = Nothing
        Session("fs_LastTEDate") = Nothing
        Session("fs_ProjectFilterList") = Nothing
        Session("fs_EmployeeFilterList") = Nothing
        Session("fs_ActivityFilterList") = Nothing
        Session("fs_ProjectListSortField") = Nothing
        Session("fs_ActivityListSortField") = Nothing
        Session("fs_CurrentProjectID") = Nothing
        Session("fs_CurrentEmployeeID") = Nothing
        Session("fs_CurrentActivityID") = Nothing
        Session("fs_LastProjectID") = Nothing  'Added 9/18/08
        Session("fs_LastEmployeeID") = Nothing
        Session("fs_LastActivityID") = Nothing
        Session("fs_EmployeeListSortField") = Nothing
        Session("fb_ReFillDDs") = Nothing


        If Session("cnGlobal") IsNot Nothing Then
            Session("cnGlobal").Close()
        End If
        Session("cnGlobal") = Nothing


    End Sub

    Sub Application_End(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the application ends

    End Sub

End Class
