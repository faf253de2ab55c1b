Imports System.Data.OleDb
Imports System.Web
Imports System.Web.SessionState
Partial Public Class MobileDeleteCard0_1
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

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' This runs on every load, so an absent "menu" parameter stores Nothing and overwrites any
        ' earlier value.
        Session("menu") = Request.QueryString("menu")

    End Sub

    Private Sub Form2_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Form2.Activate

    End Sub
End Class
