Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb
Public Class MobileEditCard3
    Inherits System.Web.UI.MobileControls.MobilePage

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
        Dim strMyConnectString As String
        strMyConnectString = Me.Session("gs_ConnectString")
        Dim myConnect As New OleDbConnection(strMyConnectString)
        Dim ds As New DataSet
        'Added 2/23/2005
        'Since TEHours cannot be changed...check if an activity has been entered
        'and if so check if it exists in the database
        If Me.Request.Item("Act_Txt") <> "" Then
            'Search Activity table for the activity
            Dim strSql As String
            strSql = "SELECT ActivityDescription FROM Activity WHERE ActivityID = ? "
            myConnect.Open()
            Dim myCmd As New OleDbCommand(strSql, myConnect)
            myCmd.Parameters.AddWithValue("@ActivityID", Me.Request.Item("Act_Txt"))
            Dim strActivitySearch As String

            strActivitySearch = myCmd.ExecuteScalar()
            If strActivitySearch = Nothing Then
                lbl_msg.Text = "Error! Activity does not Exist."
                Label1.Visible = False
                bhrs_Txt.Visible = False
                Command1.Visible = False
            End If
            myCmd = Nothing
            myConnect.Close()
            Me.Session("ActivityID") = Me.Request.Item("Act_Txt")
        Else
            Me.Session("ActivityID") = Me.Session("sActivityID")


        End If
        If Me.Request.Item("Act_Txt") = "" And Me.Session("ActivityID") = "" Then
            lbl_msg.Text = "Error!Please Enter Activity."
            Label1.Visible = False
            bhrs_Txt.Visible = False
            Command1.Visible = False
        End If


    End Sub

    Private Sub Form1_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Form1.Activate
        bhrs_Txt.Text = Me.Session("TEHours")
    End Sub

End Class
