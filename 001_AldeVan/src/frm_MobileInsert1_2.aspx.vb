' Searches active projects by ID prefix and lists the matches for selection, as
' MobileInsertCard1_2 does, but passes the choice on to frm_MobileInsert2.aspx. Command1_Click
' performs the search and switches to Form2. Find_List_ItemCommand writes the chosen ID to
' Session("Prj_val") for the next page. Page_Load and Form1_Activate do nothing.
Imports System.Data.OleDb
Imports System.Web.UI.MobileControls
Imports System.Web

Public Class frm_MobileInsert1_2
    Inherits System.Web.UI.MobileControls.MobilePage

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents Label2 As System.Web.UI.MobileControls.Label
    Protected WithEvents Label1 As System.Web.UI.MobileControls.Label
    Protected WithEvents Txt_Find As System.Web.UI.MobileControls.TextBox
    Protected WithEvents Command1 As System.Web.UI.MobileControls.Command
    Protected WithEvents Form1 As System.Web.UI.MobileControls.Form
    Protected WithEvents Label3 As System.Web.UI.MobileControls.Label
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

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
    End Sub
    Private Sub Form1_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Form1.Activate

    End Sub

    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        Dim s As String

        Dim objDa As OleDbDataAdapter


        s = Session("gs_ConnectString")

        Dim cn As New OleDbConnection(s)
        Dim dst As New DataSet
        ' Prefix pattern: "P1" becomes "P1%", and leaving the box blank yields "%", which lists
        ' every active project.
        Dim varTxt_Find As Object = Txt_Find.Text & "%"

        ActiveForm = Form2
        cn.Open()

        Dim Chk_Pqry As String = "SELECT Project.ProjectID FROM Project WHERE Project.ProjectStatus = 'Active' and Project.ProjectID LIKE ? "

        Dim cmd1 As New OleDbCommand(Chk_Pqry, cn)
        cmd1.Parameters.AddWithValue("@ProjectID", varTxt_Find)
        ' ExecuteScalar returns only the first column of the first row, so this is just an
        ' existence check. The full list is fetched by the adapter below.
        Dim result As String = cmd1.ExecuteScalar

        If result = Nothing Then
            lbl_avail.Text = "Project does not Exist."
            cn.Close()
        Else
            Link1.Visible = False
            lbl_avail.Text = "Project ID:"
            objDa = New OleDb.OleDbDataAdapter(Chk_Pqry, cn)
            ' A new command is built from the same SQL, so the parameter has to be added again.
            ' OleDb binds ? placeholders by position, not by this name.
            objDa.SelectCommand.Parameters.AddWithValue("@ProjectID", varTxt_Find)

            ' The table name given to Fill is the one read back when binding, so the two must
            ' match.
            objDa.Fill(dst, "Project")

            Find_List.DataSource = dst.Tables("Project").DefaultView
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
        RedirectToMobilePage("frm_MobileInsert2.aspx")

    End Sub
    
End Class
