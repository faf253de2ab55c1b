' Lets a user search active projects by ID prefix and pick one to edit. Command1_Click takes the
' text typed on Form1, switches to Form2, checks that at least one matching active project exists,
' then lists every match in Find_List. Choosing a list item stores its ProjectID in
' Session("Prj_val") and redirects to frm_MobileEdit1.aspx. The connection string comes from
' Session("gs_ConnectString").
Imports System.Data.OleDb
Imports System.Web
Imports System.Web.SessionState
Partial Public Class frm_MobileEdit1_2
    Inherits System.Web.UI.MobileControls.MobilePage
    Implements System.Web.SessionState.IRequiresSessionState

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Find_List_ItemCommand(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.ListCommandEventArgs) Handles Find_List.ItemCommand
        ' The list's value field is ProjectID, so this is the chosen project's ID.
        Session("Prj_val") = e.ListItem.Value
        RedirectToMobilePage("frm_MobileEdit1.aspx")
    End Sub

   

    Private Sub Command1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command1.Click
        Dim strConnectString As String = Session("gs_ConnectString")
        '----- declare objects used in the page
        Dim objConnect As New OleDbConnection(strConnectString)
        Dim objDataSet As New DataSet()
        Dim varSQL As Object
        Dim varTxt_Find As Object

        ' Appending % makes LIKE a prefix match: typing "AB" finds active IDs such as "AB12" or
        ' "AB".
        varTxt_Find = Txt_Find.Text & "%"
        '-----------------------------------------------------------------------------------------------------------
        ActiveForm = Form2
        objConnect.Open()
        varSQL = "SELECT Project.ProjectID FROM Project WHERE Project.ProjectStatus = 'Active' AND Project.ProjectID LIKE ? "
        Dim cmdExist As New OleDbCommand(varSQL, objConnect)
        cmdExist.Parameters.AddWithValue("?", varTxt_Find)
        ' ExecuteScalar gives the first ProjectID, or Nothing when no row matches.
        Dim IDFound As String = cmdExist.ExecuteScalar
        ' With = in VB, a String equals Nothing when it is empty too, so a blank first ID also
        ' counts as not found.
        If IDFound = Nothing Then
            lbl_avail.Text = "Project does not Exist."
            objConnect.Close()
        Else
            Link1.Visible = False
            lbl_avail.Text = "Project ID:"
            ' Reuses the query and the connection opened above; the adapter leaves an already open
            ' connection open, so it is closed below.
            Dim objAdapter1 As New OleDbDataAdapter(CType(varSQL, String), objConnect)
            objAdapter1.SelectCommand.Parameters.AddWithValue("?", varTxt_Find)
            objAdapter1.Fill(objDataSet, "Project")
            Find_List.DataSource = objDataSet.Tables("Project").DefaultView
            Find_List.DataTextField = "ProjectID"
            Find_List.DataValueField = "ProjectID"
            Find_List.DataBind()
            objConnect.Close()
            objConnect = Nothing
            objDataSet = Nothing
        End If
    End Sub
End Class
