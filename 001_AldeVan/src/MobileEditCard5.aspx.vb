Imports System.Web.UI.MobileControls
Imports System.Data.OleDb
Imports System.Math
Imports System.String


Public Class MobileEditCard5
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
		'Put user code to initialize the page here
		Dim gs_Connect As String = Session("gs_ConnectString")
		Dim dbConnect As OleDb.OleDbConnection = New OleDb.OleDbConnection(gs_Connect)
		' OLE DB binds ? by position, so the parameter name is ignored and the order must match.
		Dim sActivityDesSql As String = "SELECT ActivityDescription FROM Activity WHERE ActivityID = ? "
		Dim dbReader As OleDbDataReader
		dbConnect.Open()
		Dim dbCmd2 As New OleDbCommand(sActivityDesSql, dbConnect)
		dbCmd2.Parameters.AddWithValue("?", CStr(Session("ActivityID")))
		dbReader = dbCmd2.ExecuteReader
		' With several matching rows the last description wins; with none the textbox keeps its
		' text.
		Do While dbReader.Read
			TeDes_txt.Text = dbReader("ActivityDescription")
		Loop

		dbCmd2 = Nothing
		dbReader = Nothing
		dbConnect.Close()
	End Sub

	Private Sub Form1_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Form1.Activate
        '***This is Used when MoblieContractDisplay is clicked***
        If Request("ahrs_txt") <> "" Then
            Session("ahrs") = Request("ahrs_txt")
        Else
            Session("ahrs") = Session("shrs")
        End If
        '***Test to make sure entry in fld_HoursUsed is A Number***
        Dim c As Boolean = False
            ' The checks read the posted text, not the fallback from shrs.
            Dim i As Object = Strings.Trim(Request("ahrs_txt"))
            Dim p As Integer = Len(i)
            Dim v(p) As String
            If p > 1 Then
                For j As Integer = 0 To p - 1
                v(j) = i.Substring(j, 1)
                If v(j) = "," Then
                    c = True
                    Exit For 'break out of loop to see if more than one sign
                End If
            Next j
            End If

        ' Checks posted hours, and an empty value when nothing was posted and shrs is empty.
        If Request("ahrs_txt") <> "" Or Session("ahrs") = "" Then
            If Not (IsNumeric(i)) Then
                lbl_msg.Text = "Error! Enter a Valid Number."
                ' Hides the entry controls so the error and Link1 stand out.
                Link1.Visible = True
                Label1.Visible = False
                TeDes_txt.Visible = False
                Command1.Visible = False

            ElseIf c = True Or i < 0 Then
                lbl_msg.Text = "Error! Enter a Valid Number."
                Link1.Visible = True
                Label1.Visible = False
                TeDes_txt.Visible = False
                Command1.Visible = False
            Else
                Session("ahrs") = Strings.Trim(Request("ahrs_txt"))
            End If
        End If
    End Sub
End Class
