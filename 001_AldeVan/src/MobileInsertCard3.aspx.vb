Imports System.Data.OleDb

Public Class MobileInsertCard3
    Inherits System.Web.UI.MobileControls.MobilePage

#Region " Windows Form Designer generated code "

    'Required by the Web Form Designer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here

        Dim sConnectString As String
        sConnectString = Me.Session("gs_ConnectString")
        Dim SQLstr As String
        Dim objCMD As OleDbCommand
        Dim objCnX As New OleDbConnection(sConnectString)
        Dim i_val As Object
        Dim objDSet As New DataSet
        Dim objDAdapter As OleDbDataAdapter

        ' Comparing to "" is also true for Nothing, so a missing form field or session key counts
        ' as empty.
        If Me.Request("Txt_Act") = "" And Me.Session("Act_val") = "" Then
            Me.lbl_msg.Text = "Error!Please Enter Activity."
            Me.Link2.Visible = True
            Me.Label1.Visible = False
            Me.Label2.Visible = False
            Me.bhrs.Visible = False
            Me.Link1.Visible = False
            Me.Command2.Visible = False
        End If


        ' Only a newly posted Txt_Act is checked; the session value on its own is never looked up
        ' again.
        If Me.Request("Txt_Act") <> "" Then

            SQLstr = "SELECT ActivityDescription FROM Activity WHERE ActivityID = ? "

            objCnX.Open()

            objCMD = New OleDbCommand(SQLstr, objCnX)
            objCMD.Parameters.AddWithValue("?", Me.Request("Txt_Act"))

            Dim sActDesc As String

            sActDesc = objCMD.ExecuteScalar

            ' Nothing and "" both match here, so a row with an empty description is also reported
            ' as missing.
            If (sActDesc = Nothing) Then
                Me.lbl_msg.Text = "Error! Activity does not Exist."
                Me.Link2.Visible = True
                Me.Label1.Visible = False
                Me.Label2.Visible = False
                Me.bhrs.Visible = False
                Me.Link1.Visible = False
                Me.Command2.Visible = False
            ElseIf Me.Session("Act_val") = "" Then
                ' Act_val is only filled when empty and with an activity that was found, so the first
                ' activity found stays in the session.
                Me.Session("Act_val") = Me.Request("Txt_Act")
            End If
            objCnX.Close()
            objCMD = Nothing


        End If


    End Sub

End Class
