' Confirms the project chosen earlier and offers active activities to pick from, as the next step
' of the mobile entry flow. Page_Load looks for a ProjectID either in the request field Txt_Prj or
' in Session("Prj_val"). It shows an error and hides the activity list when neither holds one, or
' when the typed ID is not in the Project table. Form1_Activate fills Act_List on its own, and
' Act_List_ItemCommand saves the chosen activity in Session("Act_val") before moving on to
' MobileInsertCard3.aspx.
Imports System.Data.OleDb
Imports System.Web.UI.MobileControls

Public Class MobileInsertCard2
    Inherits System.Web.UI.MobileControls.MobilePage

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents Label2 As System.Web.UI.MobileControls.Label
    Protected WithEvents Label1 As System.Web.UI.MobileControls.Label
    Protected WithEvents Act_List As System.Web.UI.MobileControls.List
    Protected WithEvents Link1 As System.Web.UI.MobileControls.Link
    Protected WithEvents lbl_msg As System.Web.UI.MobileControls.Label
    Protected WithEvents Link2 As System.Web.UI.MobileControls.Link
    Protected WithEvents Form1 As System.Web.UI.MobileControls.Form

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim s As String
        Dim Prj_Qry As String

        s = Session("gs_ConnectString")


        Dim cn As New OleDbConnection(s)

        ' Both sources must be empty to show this error. An unset Session entry is Nothing, which
        ' VB compares as equal to "", so it counts as empty.
        If Request("Txt_Prj") = "" And Session("Prj_val") = "" Then
            lbl_msg.Text = "Error!Please Enter ProjectID."
            Label1.Visible = False
            Act_List.Visible = False
            Link1.Visible = False
        End If

        If Request("Txt_Prj") <> "" Then
            ' This is an exact-match lookup, unlike the prefix search on the project search page.
            ' Only whether a ProjectName comes back is used.
            Prj_Qry = "SELECT ProjectName FROM Project WHERE ProjectID = ? "
            ' The connection is opened only in this branch, so Page_Load makes no database call
            ' when no ID was typed.
            cn.Open()
            Dim cmd3 As New OleDbCommand(Prj_Qry, cn)
            cmd3.Parameters.AddWithValue("@ProjectID", Request("Txt_Prj"))
            Dim result As String = cmd3.ExecuteScalar

            If result = Nothing Then
                lbl_msg.Text = "Error! Project does not Exist."
                Link2.Visible = True
                Label1.Visible = False
                Act_List.Visible = False
                Link1.Visible = False
            ElseIf Session("Prj_val") = "" Then
                ' A ProjectID already in session wins; a typed one is stored only when it was found.
                Session("Prj_val") = Request("Txt_Prj")
            End If
            cn.Close()
            cn = Nothing
            cmd3 = Nothing

        End If

    End Sub
    Private Sub Form1_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Form1.Activate
        Dim s As String
        Dim objDa As OleDbDataAdapter

        s = Session("gs_ConnectString")

        Dim cn As New OleDbConnection(s)
        Dim dst As New DataSet

        cn.Open()

        Dim Chk_Aqry As Object

            ' Only rows with IsInActive = 0 are listed, and at most nine of them.
            Chk_Aqry = "SELECT TOP 9 Activity.ActivityID FROM Activity WHERE IsInActive = 0"

        objDa = New OleDb.OleDbDataAdapter(Chk_Aqry, cn)


        objDa.Fill(dst, "Activity")


        Act_List.DataSource = DST.Tables("Activity").DefaultView
        Act_List.DataTextField = "ActivityID"
        Act_List.DataValueField = "ActivityID"

        Act_List.DataBind()

        cn.Close()
        cn = Nothing
        dst = Nothing


    End Sub

    Private Sub Act_List_ItemCommand(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.ListCommandEventArgs) Handles Act_List.ItemCommand
        Session("Act_val") = e.ListItem.Value
        Me.RedirectToMobilePage("MobileInsertCard3.aspx")
    End Sub

    
End Class
