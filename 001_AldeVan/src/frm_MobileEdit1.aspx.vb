Imports System.Web.UI
Public Class frm_MobileEdit1
    Inherits System.Web.UI.MobileControls.MobilePage

#Region " Web Form Designer Generated Code "

    'This call is required by the Mobile Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents Label1 As System.Web.UI.MobileControls.Label
    Protected WithEvents Proj_Txt As System.Web.UI.MobileControls.TextBox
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
        If Request("Txt_date") <> "" Then
            Session.Item("ELDate") = Request("Txt_date")
        Else
            Session.Item("ELDate") = Session.Item("sDate")
        End If

        If IsDate(Session.Item("ELDate")) = False Then
            lbl_msg.Text = "The date you entered " & Session.Item("ELDate") & " is not valid."
            Link2.Visible = True
            Link1.Visible = False
            Label1.Visible = False
            Proj_Txt.Visible = False
            Command1.Visible = False

        End If
    End Sub

    Private Sub Form1_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Form1.Activate
        If Session.Item("Prj_val") <> "" Then

            Proj_Txt.Text = Session.Item("Prj_val")
        Else

            Proj_Txt.Text = Session.Item("ProjectID")
        End If
    End Sub
End Class
