' Lists up to nine project IDs for the signed-in employee to pick for a time entry, and passes the
' pick on through Session. When the form activates, it first stores the entry date in Session
' "TEDate". It then reads the employee's TimeEntry projects and falls back to active projects when
' that history holds at most one. Session must already hold "gs_ConnectString" and "UserID".
Imports System.Web.UI.MobileControls

Public Class MobileInsertCard1
    Inherits System.Web.UI.MobileControls.MobilePage

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Protected WithEvents Label1 As System.Web.UI.MobileControls.Label
    Protected WithEvents Label2 As System.Web.UI.MobileControls.Label
    Protected WithEvents Prj_list As System.Web.UI.MobileControls.List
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
    End Sub

    Private Sub Form1_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Form1.Activate

        Dim strConnectString As String = CType(Session.Item("gs_ConnectString"), String)
        Dim conGetProjList As OleDb.OleDbConnection = _
            New OleDb.OleDbConnection(strConnectString)

        Dim rsPrjList As DataSet = New DataSet()
        ' Request.Item also searches form fields, cookies and server variables. "Idate" wins;
        ' otherwise the "Date" query value is used, and when both are empty the session "sDate" is
        ' used.
        If Not Request.Item("Idate") = "" Then
            Session.Item("TEDate") = Request.Item("Idate")
        Else
            Session.Item("TEDate") = Request.QueryString("Date")
        End If
        If Request.Item("Idate") = "" And Request.QueryString("Date") = "" Then
            Session.Item("TEDate") = Session.Item("sDate")
        End If

        ' An invalid date hides the list, Link1 and Label2, and shows Link2 with the message; the
        ' project query below still runs.
        If Not IsDate(Session.Item("TEDate")) Then
            lbl_msg.Text = "The date you entered " & Server.HtmlEncode("" & Session.Item("TEDate")) & " is not valid."
            Link2.Visible = True
            Link1.Visible = False
            Label2.Visible = False
            Prj_list.Visible = False
        End If

        conGetProjList.Open()
        Dim ProjStatus As String = "Active"

        Dim MStr As Object
        Dim adpList As OleDb.OleDbDataAdapter
        ' Returns one row per project with its latest entry date, at most nine rows; the ? is a
        ' positional OLE DB parameter, bound to UserID on the next line.
        MStr = "SELECT TOP 9 TimeEntry.ProjectID,Max(TimeEntry.Tedate) As MaxofDate FROM TimeEntry WHERE EmployeeID = ? GROUP BY TimeEntry.ProjectID"
        adpList = New OleDb.OleDbDataAdapter(CType(MStr, String), conGetProjList)
        adpList.SelectCommand.Parameters.AddWithValue("?", "" & Session.Item("UserID"))
        adpList.Fill(rsPrjList, "TimeEntry")

        ' With zero or one past project, active projects are appended to the same table. For
        ' example, one past project gives that row plus up to nine active ones, while three past
        ' projects are listed alone.
        If rsPrjList.Tables.Item("TimeEntry").Rows.Count <= 1 Then

            adpList.Dispose()
            Dim StrList As Object
            Dim adpList1 As OleDb.OleDbDataAdapter

            StrList = "SELECT Top 9 Project.ProjectID FROM Project WHERE ProjectStatus = 'Active' ORDER BY Project.ProjectID"

            adpList1 = New OleDb.OleDbDataAdapter(CType(StrList, String), conGetProjList)
            adpList1.Fill(rsPrjList, "TimeEntry")

            Prj_list.DataSource = rsPrjList.Tables.Item("TimeEntry").DefaultView
            Prj_list.DataTextField = "ProjectID"
            ' ProjectID is both the shown text and the value, so ItemCommand receives the ID
            ' itself.
            Prj_list.DataValueField = "ProjectID"
            Prj_list.DataBind()

            conGetProjList.Close()
            conGetProjList = Nothing
            rsPrjList = Nothing

        Else

            Prj_list.DataSource = rsPrjList.Tables.Item("TimeEntry").DefaultView
            Prj_list.DataTextField = "ProjectID"
            Prj_list.DataValueField = "ProjectID"
            Prj_list.DataBind()

            conGetProjList.Close()
            conGetProjList = Nothing
            rsPrjList = Nothing

        End If

    End Sub

    Private Sub Prj_list_ItemCommand(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.ListCommandEventArgs) Handles Prj_list.ItemCommand

        ' Session carries the chosen ProjectID across the redirect.
        Session.Item("Prj_val") = e.ListItem.Value
        RedirectToMobilePage("MobileInsertCard2.aspx")

    End Sub

End Class
