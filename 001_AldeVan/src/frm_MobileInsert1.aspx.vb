''' <summary>
''' Lists up to nine project IDs for the signed-in employee to pick for a new expense log entry, and
''' passes the pick to frm_MobileInsert2.aspx through Session. When the form activates, it stores
''' the expense date in Session "ELDate", taken from the request or from "sDate". It then reads the
''' employee's ExpenseLog projects and falls back to active projects when that history holds at most
''' one.
''' </summary>
Public Class frm_MobileInsert1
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

    Private Sub Form1_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Form1.Activate
        Try
            Dim strConnectString As String = CType(Session.Item("gs_ConnectString"), String)
            Dim conGetProjList As OleDb.OleDbConnection = _
                New OleDb.OleDbConnection(strConnectString)

            Dim rsPrjList As DataSet = New DataSet()
            ' "Idate" from any request source wins. Otherwise the "Date" query value keeps an
            ' earlier expense date, and when both are empty "sDate" is used.
            If Not Request.Item("Idate") = "" Then
                Session.Item("ELDate") = Request.Item("Idate")
            Else
                Session.Item("ELDate") = Request.QueryString("Date") 'Get old date to keep expense log date
            End If
            If Request.Item("Idate") = "" And Request.QueryString("Date") = "" Then
                Session.Item("ELDate") = Session.Item("sDate")
            End If


            ' An invalid date hides the list, Link1 and Label2, and shows Link2 with the
            ' HTML-encoded input; the project query below still runs.
            If Not IsDate(Session.Item("ELDate")) Then
                lbl_msg.Text = "The date you entered " & Server.HtmlEncode("" & Session.Item("ELDate")) & " is not valid."
                Link2.Visible = True
                Link1.Visible = False
                Label2.Visible = False
                Prj_list.Visible = False
            End If

            conGetProjList.Open()

            Dim MStr As Object
            Dim adpList As OleDb.OleDbDataAdapter
            ' Returns one row per project with its most recent ELdate, at most nine rows; the ? is
            ' bound positionally to UserID, and "" & turns a missing ID into an empty string.
            MStr = "SELECT TOP 9 ExpenseLog.ProjectID,Max(ExpenseLog.ELdate) As MaxofDate FROM ExpenseLog WHERE EmployeeID = ? GROUP BY ExpenseLog.ProjectID"
            adpList = New OleDb.OleDbDataAdapter(CType(MStr, String), conGetProjList)
            adpList.SelectCommand.Parameters.AddWithValue("?", "" & Session.Item("UserID"))
            adpList.Fill(rsPrjList, "ExpenseLog")

            ' With zero or one past project, the active-project query appends rows to the same
            ' "ExpenseLog" table. No past projects gives up to nine active ones, and one gives
            ' that project plus up to nine more. Two or more are shown as queried.
            If rsPrjList.Tables.Item("ExpenseLog").Rows.Count <= 1 Then

                adpList.Dispose()
                Dim StrList As Object
                Dim adpList1 As OleDb.OleDbDataAdapter

                StrList = "SELECT Top 9 Project.ProjectID FROM Project WHERE ProjectStatus = 'Active' ORDER BY Project.ProjectID"

                adpList1 = New OleDb.OleDbDataAdapter(CType(StrList, String), conGetProjList)
                adpList1.Fill(rsPrjList, "ExpenseLog")

                Prj_list.DataSource = rsPrjList.Tables.Item("ExpenseLog").DefaultView
                ' ProjectID is both the shown text and the value delivered to ItemCommand.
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

        Catch ex As Exception

        End Try


    End Sub
    Private Sub Prj_list_ItemCommand(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.ListCommandEventArgs) Handles Prj_list.ItemCommand
        Try
            ' Session holds the chosen ProjectID across the redirect.
            Session.Item("Prj_val") = e.ListItem.Value
            RedirectToMobilePage("frm_MobileInsert2.aspx")
            Response.End()

        Catch ex As Exception

        End Try

    End Sub


End Class
