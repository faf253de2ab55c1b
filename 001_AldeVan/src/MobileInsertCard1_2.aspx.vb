' Lets a mobile user find an active project by typing the start of its ID, lists the matches on a
' second form, and passes the chosen ID on through session state. Command1_Click runs the search
' with the connection string kept in Session("gs_ConnectString"). Find_List_ItemCommand then
' stores the picked ID in Session("Prj_val") and redirects to MobileInsertCard2.aspx, which reads
' that key.
Imports System.Data.OleDb
Imports System.Web.UI.MobileControls
Imports System.Web

Public Class MobileInsertCard1_2
    Inherits System.Web.UI.MobileControls.MobilePage

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents Label3 As System.Web.UI.MobileControls.Label
    Protected WithEvents Label1 As System.Web.UI.MobileControls.Label
    Protected WithEvents Txt_Find As System.Web.UI.MobileControls.TextBox
    Protected WithEvents Command1 As System.Web.UI.MobileControls.Command
    Protected WithEvents Form1 As System.Web.UI.MobileControls.Form
    Protected WithEvents Label2 As System.Web.UI.MobileControls.Label
    Protected WithEvents lbl_avail As System.Web.UI.MobileControls.Label
    Protected WithEvents Find_List As System.Web.UI.MobileControls.List
    Protected WithEvents Link1 As System.Web.UI.MobileControls.Link
    Protected WithEvents Form2 As System.Web.UI.MobileControls.Form

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        Dim s As String
        Dim objDa As OleDbDataAdapter

        s = Session("gs_ConnectString")

        Dim cn As New OleDbConnection(s)
        Dim dst As New DataSet
        ' Appending % turns the entry into a prefix match. Typing "AB" gives "AB%", which matches
        ' IDs such as "AB1" and "AB20". An empty box gives "%", which matches every active
        ' project.
        Dim FindPattern As Object = Txt_Find.Text & "%"

        ' Form2 is made active before the query runs, so it is shown both when rows are found and
        ' when only the not-found message is set.
        ActiveForm = Form2
        cn.Open()

        Dim Chk_Pqry As String = "SELECT Project.ProjectID FROM Project WHERE ProjectStatus = 'Active' AND Project.ProjectID LIKE ? "

        Dim cmd1 As New OleDbCommand(Chk_Pqry, cn)
        cmd1.Parameters.AddWithValue("@ProjectID", FindPattern)
        Dim result As String = cmd1.ExecuteScalar

        ' In VB string comparison a Nothing scalar equals "", so a search with no matching row
        ' takes this branch.
        If result = Nothing Then
            lbl_avail.Text = "Project does not Exist."
            cn.Close()
        Else
            Link1.Visible = False
            lbl_avail.Text = "Project ID:"
            ' The adapter builds its own command from the same SQL, so the pattern has to be added
            ' again. This second run fetches every match, while ExecuteScalar only checked the
            ' first.
            objDa = New OleDb.OleDbDataAdapter(Chk_Pqry, cn)
            objDa.SelectCommand.Parameters.AddWithValue("@ProjectID", FindPattern)

            objDa.Fill(dst, "TimeEntry")

            Find_List.DataSource = DST.Tables("TimeEntry").DefaultView
            Find_List.DataTextField = "ProjectID"
            Find_List.DataValueField = "ProjectID"

            Find_List.DataBind()

            cn.Close()
            cn = Nothing
            dst = Nothing

        End If
    End Sub

    Private Sub Find_List_ItemCommand(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.ListCommandEventArgs) Handles Find_List.ItemCommand
        Session("Prj_val") = e.ListItem.Value
        Me.RedirectToMobilePage("MobileInsertCard2.aspx")
    End Sub

End Class
