' Mobile page that asks for a project ID. Activating the form copies Session("TEDate") into
' Session("sDate"). Pressing ok only checks that the project ID box is not empty, and shows an
' error label and a back link when it is.
Imports System.Data.OleDb

Public Class MobileInsertCard1_1
    Inherits System.Web.UI.MobileControls.MobilePage

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents Label3 As System.Web.UI.MobileControls.Label
    Protected WithEvents Label1 As System.Web.UI.MobileControls.Label
    Protected WithEvents Txt_Prj As System.Web.UI.MobileControls.TextBox
    Protected WithEvents Link1 As System.Web.UI.MobileControls.Link
    Protected WithEvents ok As System.Web.UI.MobileControls.Command
    Protected WithEvents lblStatus As System.Web.UI.MobileControls.Label
    Protected WithEvents lnkback As System.Web.UI.MobileControls.Link
    Protected WithEvents Form1 As System.Web.UI.MobileControls.Form

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


    End Sub

    Private Sub Form1_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Form1.Activate
        ' MobileEditCard2 also fills sDate, but from Session("Sel_date").
        Session("sDate") = Session("TEDate")


    End Sub

    Private Sub ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ok.Click
        
        ' Only an empty string counts as blank, so spaces pass. A filled box leaves the page
        ' unchanged.
        If Txt_Prj.Text = "" Then
            lblStatus.Visible = True
            lnkback.Visible = True
            lblStatus.Text = "Error! ProjectID cannot be blank."

            
        End If

        
    End Sub
End Class
