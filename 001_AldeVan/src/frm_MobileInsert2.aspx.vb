' Checks the project ID a mobile user supplies, then offers a short list of active expense IDs to
' pick from. Page_Load looks up Txt_Prj in the Project table and, on a match, keeps it in session
' as Prj_val. With no project at all, or an unknown one, it shows an error and hides the list and
' its link. Form1_Activate fills the list. Picking an item stores its ExpID in session and moves
' on to frm_MobileInsert0.aspx.
Imports System.Data.OleDb

Public Class frm_MobileInsert2
    Inherits System.Web.UI.MobileControls.MobilePage
    Implements System.Web.SessionState.IRequiresSessionState

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents Label2 As System.Web.UI.MobileControls.Label
    Protected WithEvents Label1 As System.Web.UI.MobileControls.Label
    Protected WithEvents Exp_List As System.Web.UI.MobileControls.List
    Protected WithEvents Link1 As System.Web.UI.MobileControls.Link
    Protected WithEvents lbl_msg As System.Web.UI.MobileControls.Label
    Protected WithEvents Link2 As System.Web.UI.MobileControls.Link
    Protected WithEvents Form1 As System.Web.UI.MobileControls.Form

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        Dim gs_ConnectString As String = Session("gs_ConnectString")
        Dim DBconn As New OleDbConnection(gs_ConnectString)

        ' This error shows only when both sources are empty. A project stored by an earlier
        ' request lets the page proceed without Txt_Prj.
        If Request("Txt_Prj") = "" And Session("Prj_val") = "" Then
            lbl_msg.Text = "Error!Please Enter ProjectID."
            Label1.Visible = False
            Exp_List.Visible = False
            Link1.Visible = False
        End If

        ' The connection is opened only on this path. The ID is bound to the OleDb positional ?
        ' placeholder, so the @ProjectID name is not matched against the query text.
        If Request("Txt_Prj") <> "" Then
            Dim prj_sql As String = "SELECT ProjectName FROM Project WHERE ProjectID = ? "
            Dim prj_cmd As OleDbCommand
            Dim prj_name As String
            DBconn.Open()
            prj_cmd = New OleDbCommand(prj_sql, DBconn)
            prj_cmd.Parameters.AddWithValue("@ProjectID", Request("Txt_Prj"))
            prj_name = prj_cmd.ExecuteScalar()
            ' ExecuteScalar yields Nothing when no Project row matches. In VB this comparison is
            ' also true for an empty name.
            If prj_name = Nothing Then
                lbl_msg.Text = "Error! Project does not Exist."
                Link2.Visible = True
                Label1.Visible = False
                Exp_List.Visible = False
                Link1.Visible = False
            ElseIf Session("Prj_val") = "" Then
                ' Only the first project found is kept. A later Txt_Prj does not replace a stored value.
                Session("Prj_val") = Request("Txt_Prj")
            End If
            DBconn.Close()
            prj_cmd = Nothing
        End If
    End Sub

    Private Sub Form1_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Form1.Activate
        Dim gs_ConnectString As String = Session("gs_ConnectString")
        Dim DBconn As New OleDbConnection(gs_ConnectString)
        Dim ds As New DataSet
        DBconn.Open()

        ' TOP 9 caps the list at nine rows. With no ORDER BY, the database decides which nine
        ' active expenses appear.
        Dim sqlExpense As Object = "SELECT TOP 9 Expense.ExpID FROM Expense WHERE IsInActive = 0"
        Dim daExpense As New OleDbDataAdapter(CStr(sqlExpense), DBconn)
        daExpense.Fill(ds, "Expense")
        Exp_List.DataSource = ds.Tables("Expense").DefaultView
        Exp_List.DataTextField = "ExpID"
        Exp_List.DataValueField = "ExpID"
        Exp_List.DataBind()

        DBconn.Close()
        DBconn = Nothing
        ds = Nothing
    End Sub

    Private Sub Exp_List_ItemCommand(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.ListCommandEventArgs) Handles Exp_List.ItemCommand
        ' ExpID serves as both the text and the value, so the chosen ID itself reaches the next
        ' page through session.
        Session("Exp_val") = e.ListItem.Value
        RedirectToMobilePage("frm_MobileInsert0.aspx")
    End Sub

End Class
