Imports System.Data.OleDb
Imports System.Web
Imports System.Web.SessionState
Partial Public Class MobileEditCard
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
        ' A missing TEDate becomes the default DateTime, but a non-date value throws here because
        ' nothing catches it. The date is shown in the server culture's short form.
        Dim varEDate As DateTime = Session("TEDate")
        Txt_date.Text = varEDate.ToShortDateString()
    End Sub

End Class
