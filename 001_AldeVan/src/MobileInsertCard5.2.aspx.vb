' Checks the hours value posted from the previous card and stores it in session once it passes.
' When the form activates, it also loads the chosen activity's description into the text box and
' keeps that activity's billable flag in session. Page_Load reads Request("ahrs") and
' Session("ahrs"). Form1_Activate reads Session("gs_ConnectString") and Session("Act_val") and
' writes Session("Act_Billable"), which MobileInsertCard7 falls back to when Session("Billable")
' is empty.
Imports System.Data.OleDb
Partial Class MobileInsertCard5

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

        'validation of form 3.

        Dim checkError As Boolean = False

        Dim ahrs As Object = Trim(Request("ahrs"))

        Dim ahrsLen As Integer = Len(ahrs)
        Dim charArray(ahrsLen) As String


        ' The comma scan runs only for values of two or more characters, so a one-character value
        ' skips it; for "1,5" the scan sets checkError and the value is rejected below.
        If ahrsLen > 1 Then
            For i As Integer = 0 To ahrsLen - 1
                charArray(i) = ahrs.Substring(i, 1)
                If charArray(i) = "," Then
                    checkError = True
                    Exit For
                End If
            Next
        End If

        ' Validation runs only while no hours value is stored, so once Session("ahrs") holds a
        ' value, later loads keep it and skip these checks. Both error branches hide the
        ' description and submit controls and show Link1 in their place.
        If Session("ahrs") = "" Then
            If IsNumeric(ahrs) = False Then
                lbl_msg.Text = ("Error! Enter a Valid Number.")
                Link1.Visible = True
                Label1.Visible = False
                Txt_Descp.Visible = False
                Link2.Visible = False
                Command2.Visible = False
            ElseIf checkError = True Or ahrs < 0 Then
                lbl_msg.Text = ("Error! Enter a Valid Number.")
                Link1.Visible = True
                Label1.Visible = False
                Txt_Descp.Visible = False
                Link2.Visible = False
                Command2.Visible = False
            Else
                Session("ahrs") = Trim(Request("ahrs"))
            End If
        End If

    End Sub


    Private Sub Form1_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Form1.Activate

        Dim ConnString As String = Session("gs_ConnectString")
        Dim Conn As New OleDbConnection(ConnString)
        Dim SQLString2 As String = "SELECT ActivityDescription,ActivityBillable FROM Activity WHERE ActivityID = ?"
        Conn.Open()
        Dim Cmd3 As New OleDbCommand(SQLString2, Conn)
        Cmd3.Parameters.AddWithValue("?", Session("Act_val") & "")
        Dim Dr3 As OleDbDataReader = Cmd3.ExecuteReader
        If Dr3.Read() Then
            Txt_Descp.Text = Dr3("ActivityDescription")
            Session("Act_Billable") = Dr3("ActivityBillable")
        End If
        Dr3.Close()
        Dr3 = Nothing
        Cmd3 = Nothing
        Conn.Close()
        Conn = Nothing
    End Sub
End Class
