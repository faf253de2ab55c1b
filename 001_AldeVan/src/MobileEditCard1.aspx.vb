Imports System.web.mail
Public Class MobileEditCard1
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
        If Request("Txt_date") <> "" Then
            Session("Sel_date") = Request("Txt_date")
        Else
            Session("Sel_date") = Session("sDate")
        End If
        If IsDate(Session("Sel_date")) = False Then
            Label2.Visible = True
            Link2.Visible = True
            Label2.Text = " You have entered a wrong Format of Date " & Session("Sel_date")   'Error message for a wrong format of the date
            Label1.Visible = False
            Link1.Visible = False
            Proj_Txt.Visible = False
            Command1.Visible = False
        End If
        If (Session("Prj_val") <> "") Then
            Proj_Txt.Text = Session("Prj_val")
        Else
            Proj_Txt.Text = Session("ProjectID")
        End If

    End Sub

End Class
