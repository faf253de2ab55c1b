Imports System.Data.OleDb

Public Class frm_MobileInsert5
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
    ''' Same rules as the hours page, applied to cost; this value is not trimmed, so spaces count
    ''' toward length and are stored as entered.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim hasComma As Boolean = False
        Dim no As Integer
        Dim cost As Object = Me.Request("cost")

        Dim length As Integer = Len(cost)
        Dim records(length) As String

        ' hasComma turns True on any comma, rejecting the entry; "2,50" has its comma at index 1.
        If length > 1 Then 'could contain , so we check all digits for ,
            For no = 0 To length - 1
                records(no) = cost.Substring(no, 1)
                If records(no) = "," Then
                    hasComma = True
                    Exit For
                End If
            Next
        End If


        If Session("cost") = "" Then
            If Not IsNumeric(cost) Then
                lbl_msg.Text = "Error! Enter a Valid Number."
                Label1.Visible = False
                Label2.Visible = False
                Mu.Visible = False
                Command1.Visible = False
            ElseIf cost = "" Or hasComma = True Or cost < 0 Then
                lbl_msg.Text = "Error! Enter a Valid Number."
                Label1.Visible = False
                Label2.Visible = False
                Mu.Visible = False
                Command1.Visible = False
            Else
                Session("cost") = Request("cost")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shows the stored markup, or 0 when none is stored.
    ''' </summary>
    Private Sub Form1_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Form1.Activate
        If Session("MarkUp") <> "" Then
            Mu.Text = Session("MarkUp")
        Else
            Mu.Text = 0
        End If
    End Sub

#End Region

End Class
