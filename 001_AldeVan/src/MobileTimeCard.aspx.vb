Imports System.Web.UI

Public Class MobileTimeCard
    Inherits System.Web.UI.MobileControls.MobilePage

#Region " Web Form Designer Generated Code "

    'This call is required by the Mobile Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents Label1 As System.Web.UI.MobileControls.Label
    Protected WithEvents Image1 As System.Web.UI.MobileControls.Image
    Protected WithEvents Link1 As System.Web.UI.MobileControls.Link
    Protected WithEvents Image2 As System.Web.UI.MobileControls.Image
    Protected WithEvents Link2 As System.Web.UI.MobileControls.Link
    Protected WithEvents Image3 As System.Web.UI.MobileControls.Image
    Protected WithEvents Link3 As System.Web.UI.MobileControls.Link
    Protected WithEvents Label2 As System.Web.UI.MobileControls.Label
    Protected WithEvents Label3 As System.Web.UI.MobileControls.Label
    Protected WithEvents Label4 As System.Web.UI.MobileControls.Label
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

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Put user code to initialize the page here
    End Sub

    Private Sub Form1_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Form1.Activate
        Label2.Text = Session.Item("EvalMsg1")
        Label3.Text = Session.Item("EvalMsg2")
        Label4.Text = Session.Item("EvalMsg3")

        Session.Item("UserID") = UCase(Session.Item("gs_UserID") & "")
        If Session.Item("UserID") = "" Then
            RedirectToMobilePage("Default.aspx")
            Exit Sub
        End If
    End Sub
End Class
