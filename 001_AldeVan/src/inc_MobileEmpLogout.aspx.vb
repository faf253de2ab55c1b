''' <summary>
''' Logs the employee out when the page's only form activates. It deletes the BQUsers row matching
''' the session's employee ID (upper-cased) and product code. It then abandons the session and
''' redirects to Default.aspx. Errors from the delete are swallowed, so the logout still completes.
''' </summary>
Public Class MobileLogoutCard
    Inherits System.Web.UI.MobileControls.MobilePage

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents Label2 As System.Web.UI.MobileControls.Label
    Protected WithEvents Label1 As System.Web.UI.MobileControls.Label
    Protected WithEvents Label3 As System.Web.UI.MobileControls.Label
    Protected WithEvents Link1 As System.Web.UI.MobileControls.Link
    Protected WithEvents Form1 As System.Web.UI.MobileControls.Form

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region
    Private Const APP_TITLE As String = "BillQuick Mobile"
    Dim fsProdCode As String

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
    End Sub

    Private Sub Form1_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Form1.Activate
        Dim m_ConnectStr As String = CStr(Session("gs_ConnectString"))
        Dim cn As New OleDb.OleDbConnection(m_ConnectStr)

        Dim cmd As New OleDb.OleDbCommand
        Dim sQry As String

        ' The two ? placeholders are positional, so the parameters must be added in this order:
        ' employee first, then product code.
        sQry = "DELETE FROM BQUsers WHERE (EmployeeID=?) "
        sQry = sQry & "AND (Misc1 = ?)"
        ' The ID is upper-cased before matching, so the row is found only if it was stored in
        ' upper case.
        cmd.Parameters.AddWithValue("@EmployeeID", CStr(Session("UserID").ToUpper))
        cmd.Parameters.AddWithValue("@Misc1", CStr(Session("gs_ProdCode")))
        Try
            cn.Open()
            cmd.Connection = cn
            cmd.CommandText = sQry
            cmd.ExecuteNonQuery()
        Catch
        Finally
            ' The connection and command are released whether or not the delete succeeded.
            cn.Close()
            cn.Dispose()
            cmd.Dispose()
        End Try

        ' The session is abandoned only after the delete, because the delete reads its user ID and
        ' product code from it.
        Session.Abandon()
        Me.RedirectToMobilePage("Default.aspx")

    End Sub
End Class
