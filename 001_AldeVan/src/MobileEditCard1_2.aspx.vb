Imports System.web.mail
Imports System.Data.OleDb
Public Class MobileEditCard1_2
    Inherits System.Web.UI.MobileControls.MobilePage

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    'NOTE: The following procedure is required by the Web Form Designer
    'It can be modified using the Web Form Designer.
    'Do not modify it using the code editor.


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
        Session("sDate") = Session("Sel_date")
    End Sub

    Private Sub Command1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command1.Click
        Dim MyConnectionString As String
        MyConnectionString = Session("gs_ConnectString")
        Dim cn As OleDbConnection = New OleDbConnection(MyConnectionString)
        Dim dst As DataSet = New DataSet
        Dim FindPattern As Object
        FindPattern = Txt_Find.Text & "%"
        ActiveForm = Form2
        cn.Open()
        Dim sSQL As String
        sSQL = "SELECT Project.ProjectID FROM Project "
        sSQL = sSQL & "WHERE Project.ProjectStatus = 'Active' "
        sSQL = sSQL & "AND Project.ProjectID LIKE ? "

        Dim mycommand As OleDbCommand = New OleDbCommand(sSQL, cn)
        mycommand.Parameters.AddWithValue("?", FindPattern)
        Dim RecordFound As String
        RecordFound = mycommand.ExecuteScalar
        If RecordFound = Nothing Then
            lbl_avail.Text = "Project does not Exist."
            cn.Close()
        Else
            Link1.Visible = False
            lbl_avail.Text = "Project ID:"
            Dim da As OleDbDataAdapter = New OleDbDataAdapter(sSQL, cn)
            da.SelectCommand.Parameters.AddWithValue("?", FindPattern)
            da.Fill(dst, "TimeEntry")
            Find_List.DataSource = dst.Tables("TimeEntry").DefaultView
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
        RedirectToMobilePage("MobileEditCard1.aspx")
    End Sub
End Class
