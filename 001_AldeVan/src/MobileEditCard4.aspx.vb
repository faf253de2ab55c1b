Imports System.Web.UI.MobileControls
Imports System.Data.OleDb
Imports System.Math
Imports System.String

Public Class MobileEditCard4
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

    End Sub

    ''' <summary>
    ''' Shows stored hours and checks the hours posted from the previous page as bhrs_Txt.
    ''' </summary>
    Private Sub Form1_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Form1.Activate
        ahrs_txt.Text = CType(Session("aHours"), String)

        Session("sActivityID") = Session("ActivityID")
        '***Test to make sure entry in fld_HoursUsed is A Number***
        Dim c As Boolean = False
        Dim i As Object = Strings.Trim(Request("bhrs_Txt"))
        Dim p As Integer = Len(i)
        Dim v(p) As String
        ' IsNumeric accepts thousands separators such as "1,000", so any comma is rejected here;
        ' one-character input skips the scan.
        If p > 1 Then
            For j As Integer = 0 To p - 1
                v(j) = i.Substring(j, 1)
                If v(j) = "," Then
                    c = True
                    Exit For 'break out of loop to see if more than one sign
                End If
            Next j
        End If
        ' Checks run only until a valid value is stored in bhrs; later activations keep it.
        If Session("bhrs") = "" Then
            If Not (IsNumeric(i)) Then
                lbl_msg.Text = "Error! Enter a Valid Number."
                Label1.Visible = False
                ahrs_txt.Visible = False
                Command1.Visible = False
            ElseIf i = "" Or c = True Or i < 0 Then
                lbl_msg.Text = "Error! Enter a Valid Number."
                Label1.Visible = False
                ahrs_txt.Visible = False
                Command1.Visible = False
            Else
                Session("bhrs") = Strings.Trim(Request("bhrs_Txt"))
            End If
        End If
    End Sub
End Class
