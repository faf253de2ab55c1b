' Lists up to nine project IDs from the employee's expense log for editing, then passes the chosen
' one on to frm_MobileEdit1.aspx through Session. When the form activates, it copies the expense
' date into "sDate" and queries ExpenseLog projects for the session UserID. It falls back to
' active projects when at most one is found. Session must hold "gs_ConnectString" and "UserID"
' beforehand.
Imports System.Web.UI.MobileControls
Public Class frm_MobileEdit1_1
    Inherits System.Web.UI.MobileControls.MobilePage

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Protected WithEvents Label2 As System.Web.UI.MobileControls.Label
    Protected WithEvents Prj_list As System.Web.UI.MobileControls.List
    Protected WithEvents Link1 As System.Web.UI.MobileControls.Link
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
    End Sub

    Private Sub Prj_list_ItemCommand(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.ListCommandEventArgs) Handles Prj_list.ItemCommand
        ' The list value is the ProjectID, kept in Session so it survives the redirect.
        Session.Item("Prj_val") = e.ListItem.Value
        RedirectToMobilePage("frm_MobileEdit1.aspx")
    End Sub

    Private Sub Form1_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Form1.Activate
        Dim strConnectString As String = CType(Session.Item("gs_ConnectString"), String)
        Dim conGetProjList As OleDb.OleDbConnection = _
            New OleDb.OleDbConnection(strConnectString)

        Dim rsPrjList As DataSet = New DataSet()

        ' Copies the current expense date into "sDate", which the insert pages read as their
        ' fallback date when the request carries none.
        Session.Item("sDate") = Session.Item("ELDate")
        conGetProjList.Open()
        Dim MStr As Object
        Dim adpList As OleDb.OleDbDataAdapter
        ' Grouping by project makes each ID appear once with its latest ELDate. TOP 9 caps the
        ' list, and ? binds to UserID, with "" & turning a missing value into an empty string.
        MStr = "SELECT TOP 9 ExpenseLog.ProjectID,Max(ExpenseLog.ELDate) As MaxofDate FROM ExpenseLog WHERE EmployeeID = ? GROUP BY ExpenseLog.ProjectID"
        adpList = New OleDb.OleDbDataAdapter(CType(MStr, String), conGetProjList)
        adpList.SelectCommand.Parameters.AddWithValue("?", "" & Session.Item("UserID"))
        adpList.Fill(rsPrjList, "ExpenseLog")

        ' Zero or one history row triggers the fallback: active projects are appended into the
        ' same "ExpenseLog" table, so a single past project stays listed alongside up to nine
        ' active ones.
        If rsPrjList.Tables.Item("ExpenseLog").Rows.Count <= 1 Then

            adpList.Dispose()
            Dim StrList As Object
            Dim adpList1 As OleDb.OleDbDataAdapter

            StrList = "SELECT Top 9 Project.ProjectID FROM Project WHERE ProjectStatus = 'Active' ORDER BY Project.ProjectID"

            adpList1 = New OleDb.OleDbDataAdapter(CType(StrList, String), conGetProjList)
            adpList1.Fill(rsPrjList, "ExpenseLog")

            Prj_list.DataSource = rsPrjList.Tables.Item("ExpenseLog").DefaultView
            Prj_list.DataTextField = "ProjectID"
            Prj_list.DataValueField = "ProjectID"
            Prj_list.DataBind()

            conGetProjList.Close()
            conGetProjList = Nothing
            rsPrjList = Nothing

        Else
            Prj_list.DataSource = rsPrjList.Tables.Item("ExpenseLog").DefaultView
            Prj_list.DataTextField = "ProjectID"
            Prj_list.DataValueField = "ProjectID"
            Prj_list.DataBind()

            conGetProjList.Close()
            conGetProjList = Nothing
            rsPrjList = Nothing

        End If

    End Sub

End Class
