Option Strict On
Option Explicit On 

Imports System.Data.OleDb
Public Class frm_MobileEdit3
    Inherits System.Web.UI.MobileControls.MobilePage

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents Label2 As System.Web.UI.MobileControls.Label
    Protected WithEvents unit As System.Web.UI.MobileControls.TextBox
    Protected WithEvents Link1 As System.Web.UI.MobileControls.Link
    Protected WithEvents Command1 As System.Web.UI.MobileControls.Command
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
        ' Runs on every activation, so a request without txt_des stores Nothing over any earlier
        ' description.
        Session("ELDescription") = Request("txt_des")
        ' CStr is required by Option Strict; an unset ELUnits leaves the box empty.
        unit.Text = CStr(Session("ELUnits"))

    End Sub
End Class
