Imports System.Data.OleDb
Imports System.Web
Imports System.Web.SessionState
Partial Public Class frm_MobileEdit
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

    End Sub

    Private Sub Form1_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Form1.Activate
        Try
            ' Shows the session date in the server culture's short date form. A missing or
            ' unparseable ELDate makes CDate throw, and the empty catch leaves the box unchanged.
            Txt_date.Text = FormatDateTime(CDate(Session("ELDate")), vbShortDate)
        Catch ex As Exception

        End Try
    End Sub

End Class
