Public Class frm_MobileLogout
    Inherits System.Web.UI.MobileControls.MobilePage
    Protected WithEvents Label2 As System.Web.UI.MobileControls.Label
    Protected WithEvents Label1 As System.Web.UI.MobileControls.Label
    Protected WithEvents Label3 As System.Web.UI.MobileControls.Label
    Protected WithEvents Link1 As System.Web.UI.MobileControls.Link

#Region " Web Form Designer Generated Code "

    'This call is required by the Mobile Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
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
    End Sub

    Private Sub Form1_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Form1.Activate
        Session.Abandon()
        RedirectToMobilePage("Default.aspx")
        Exit Sub

    End Sub
End Class
