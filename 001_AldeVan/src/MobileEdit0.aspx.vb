Imports System.Web.UI
Public Class frm_MobileEdit0
    Inherits System.Web.UI.MobileControls.MobilePage

#Region " Web Form Designer Generated Code "

    'This call is required by the Mobile Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents Label2 As System.Web.UI.MobileControls.Label
    Protected WithEvents txt_des As System.Web.UI.MobileControls.TextBox
    Protected WithEvents Link1 As System.Web.UI.MobileControls.Link
    Protected WithEvents Command1 As System.Web.UI.MobileControls.Command
    Protected WithEvents lbl_msg As System.Web.UI.MobileControls.Label
    Protected WithEvents Link2 As System.Web.UI.MobileControls.Link
    Protected WithEvents Form1 As System.Web.UI.MobileControls.Form

    'NOTE: The following procedure is required by the Mobile Web Form Designer
    'It can be modified using the Mobile Web Form Designer.  
    'Do not modify it using the code editor.

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Mobile Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Put user code to initialize the page here

        ' Create elements needed for sql connection and dataset
        Dim cn As OleDb.OleDbConnection
        Dim ds As DataSet
        Dim connectString As String
        Dim sc As OleDb.OleDbCommand
        Dim strDescription As String
        Dim strselect As String
        Dim z As OleDb.OleDbDataReader

        ' Get Connect string from global asax
        connectString = Session.Item("gs_ConnectString")

        ' Create Connection
        cn = New System.Data.OleDb.OleDbConnection(connectString)

        ' Create New Dataset
        ds = New System.Data.DataSet

        'If no expense ID was entered, there is an error
        If Request("Exp_Txt") = "" And Session.Item("ExpID") = "" Then

            lbl_msg.Text = "Error!Please Enter ExpenseID."
            Label2.Visible = False
            txt_des.Visible = False
            Link1.Visible = False
            Command1.Visible = False

        Else
            ' Select the description, cost and markup of the entered expense
            strselect = "SELECT ExpDescription,ExpCost,ExpMarkup " _
                      & "FROM Expense " _
                      & "WHERE ExpID = ? "

            cn.Open()
            sc = New System.Data.OleDb.OleDbCommand(strselect, cn)
            ' The typed expense ID, else the one already chosen.
            sc.Parameters.AddWithValue("ExpID", "" & If(Request.Item("Exp_Txt") <> "", Request.Item("Exp_Txt"), Session.Item("ExpID")))

            strDescription = sc.ExecuteScalar()


            If strDescription = Nothing Then

                lbl_msg.Text = "Error! Expense does not Exist."
                Label2.Visible = False
                txt_des.Visible = False
                Link1.Visible = False
                Command1.Visible = False
            Else


                z = sc.ExecuteReader()
                z.Read()


                txt_des.Text = z.Item("ExpDescription")
                Session.Item("ExpCost") = z.Item("ExpCost")
                Session.Item("MarkUp") = z.Item("ExpMarkup")
                If Request.Item("Exp_Txt") <> "" Then Session.Item("ExpID") = Request.Item("Exp_Txt")


                z.Close()
            End If

            ' Clean up objects used on this page
            sc = Nothing
            cn.Close()
            cn = Nothing
        End If
    End Sub

    Private Sub Form1_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Form1.Activate

    End Sub

    Private Sub txt_des_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_des.TextChanged

    End Sub
End Class
