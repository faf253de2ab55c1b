Option Explicit On 

Imports System.Data.OleDb
Public Class MobileEditCard2
    Inherits System.Web.UI.MobileControls.MobilePage

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents Label1 As System.Web.UI.MobileControls.Label
    Protected WithEvents Act_Txt As System.Web.UI.MobileControls.TextBox
    Protected WithEvents Link1 As System.Web.UI.MobileControls.Link
    Protected WithEvents Command1 As System.Web.UI.MobileControls.Command
    Protected WithEvents lbl_msg As System.Web.UI.MobileControls.Label
    Protected WithEvents Link2 As System.Web.UI.MobileControls.Link
    Protected WithEvents Form1 As System.Web.UI.MobileControls.Form

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Hides the entry controls and shows only the Link2 way out when a typed project ID has no
    ''' Project row.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '//////check if projectID exists
        Dim sConnect As String = Session("gs_ConnectString")
        Dim cn As New OleDbConnection(sConnect)
        Dim sSQL As String
        If Request("Proj_Txt") <> "" Then

            sSQL = "SELECT ProjectName FROM Project WHERE ProjectID = ? "
            cn.Open()
            Dim oCmd1 As New OleDbCommand(sSQL, cn)
            oCmd1.Parameters.AddWithValue("@ProjectID", Request("Proj_Txt"))
            Dim projectName As String
            ' ExecuteScalar returns Nothing when no project row matches, and VB's = treats Nothing
            ' and an empty name alike, so both take the error branch.
            projectName = CStr(oCmd1.ExecuteScalar)
            If projectName = Nothing Then
                lbl_msg.Text = "Error! Project does not Exist."
                Link2.Visible = True
                Label1.Visible = False
                Act_Txt.Visible = False
                Link1.Visible = False
                Command1.Visible = False
            End If
            oCmd1 = Nothing
            cn.Close()
            cn = Nothing
        End If
        '///////////////
        ' A typed project ID replaces the stored one; with no typed ID, the value kept under
        ' "sProjectID" becomes the current project.
        If Request("Proj_Txt") <> "" Then
            Session("ProjectID") = Request("Proj_Txt")
        Else
            Session("ProjectID") = Session("sProjectID") ' session passed from teampage
        End If
      
    End Sub

    ''' <summary>
    ''' A pick from the activity list takes priority over the saved activity, and each activation
    ''' recopies Sel_date into sDate.
    ''' </summary>
    Private Sub Form1_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Form1.Activate
        Dim Sel_Act As Object
        Sel_Act = Session("Act_val")
        Session("sDate") = Session("Sel_date")
        ' Late-bound compare: an unset Act_val (Nothing) equals "", so the stored ActivityID is
        ' shown.
        If Sel_Act <> "" Then
            Act_Txt.Text = CStr(Sel_Act)
        Else
            Act_Txt.Text = CStr(Session("ActivityID"))
        End If
   
    End Sub
End Class
