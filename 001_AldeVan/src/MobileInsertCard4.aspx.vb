Imports System.Data.OleDb

Public Class MobileInsertCard4
    Inherits System.Web.UI.MobileControls.MobilePage
#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following procedure is required by the Web Form Designer
    'DO NOT modify it using the code editor.
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

#Region " Code Written "

    ''' <summary>
    ''' Validates the hours entry only while no hours are stored for the session; a value already
    ''' stored is not replaced here.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim hasComma As Boolean = False
        Dim Hrs As Object = Trim(Request("bhrs"))
        Dim length As Integer = Len(Hrs)
        Dim records(length) As String
        Dim no As Integer

        ' hasComma turns True when any character is a comma, which rejects the entry; "1,5" has its
        ' comma at index 1.
        If length > 1 Then 'could contain , so we check all digits for ,
            For no = 0 To length - 1
                records(no) = Hrs.Substring(no, 1)
                If records(no) = "," Then
                    hasComma = True
                    Exit For
                End If
            Next
        End If

        If Session("bhrs") = "" Then
            If Not IsNumeric(Hrs) Then
                lbl_msg.Text = "Error! Enter a Valid Number."
                Label1.Visible = False
                Label2.Visible = False
                ahrs.Visible = False
                Command1.Visible = False
            ElseIf Hrs = "" Or hasComma = True Or Hrs < 0 Then
                lbl_msg.Text = "Error! Enter a Valid Number."
                Label1.Visible = False
                Label2.Visible = False
                ahrs.Visible = False
                Command1.Visible = False
            Else
                Session("bhrs") = Trim(Request("bhrs"))
            End If
        End If
        ahrs.Text = Hrs
    End Sub

#End Region

End Class
