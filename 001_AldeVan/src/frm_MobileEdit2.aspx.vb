' Mobile page that checks a project ID entered in Proj_Txt against the Project table and remembers
' it in the session, then fills Exp_Txt from session values when Form1 activates. When no project
' is known, or the ID matches no project, it shows an error and hides the input controls, leaving
' Link2.
Imports System.Data.OleDb

Partial Public Class frm_MobileEdit2
    Inherits System.Web.UI.MobileControls.MobilePage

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

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here

        Dim ls_ConnectionString As String = CStr(Session("gs_ConnectString"))
        Dim ls_sqlstring As String
        Dim olecmd As OleDbCommand
        Dim ole_Conn As New OleDbConnection(ls_ConnectionString)
        Dim ds As New DataSet
        Dim ProjectID As String

        ' An absent request value compares equal to "" in Visual Basic, so this fires when the ID
        ' is neither posted now nor remembered from an earlier request.
        If Request("Proj_Txt") = "" And Session("ProjectID") = "" Then
            lbl_msg.Text = "Error!Please Enter Project ID."
            Link2.Visible = True
            Label1.Visible = False
            Exp_Txt.Visible = False
            Link1.Visible = False
            Command1.Visible = False
        End If

        If Request("Proj_Txt") <> "" Then
                ProjectID = Request("Proj_Txt")
                ls_sqlstring = "SELECT ProjectName FROM Project WHERE ProjectID = ?"
                ole_Conn.Open()
                olecmd = New OleDbCommand(ls_sqlstring, ole_Conn)
                olecmd.Parameters.AddWithValue("@ProjectID", ProjectID)
                Dim projName As String = CStr(olecmd.ExecuteScalar)

                ' ExecuteScalar gives Nothing when no row matches, and Visual Basic's = treats
                ' Nothing and "" alike, so both a missing project and an empty name take this
                ' branch.
                If projName = Nothing Then
                    lbl_msg.Text = "Error! Project does not Exist."
                    Link2.Visible = True
                    Label1.Visible = False
                    Exp_Txt.Visible = False
                    Link1.Visible = False
                    Command1.Visible = False


                Else
                    ' Stored so that later requests without Proj_Txt still pass the first check.
                    Session("ProjectID") = Request("Proj_Txt")

                End If


                ds = Nothing
                ole_Conn.Close()
                olecmd = Nothing

        End If

    End Sub

    ''' <summary>
    ''' Uses the trimmed Session("Exp_val") and falls back to Session("ExpID") when that is empty or
    ''' missing.
    ''' </summary>
    Private Sub Form1_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Form1.Activate
        Dim ExpVal As Object

        ExpVal = Trim(CStr(Session("Exp_val")))
        If ExpVal <> "" Then
            Exp_Txt.Text = CStr(ExpVal)

        Else
            Exp_Txt.Text = CStr(Session("ExpID"))
        End If

    End Sub
End Class
