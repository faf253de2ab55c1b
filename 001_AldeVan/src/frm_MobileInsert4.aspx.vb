' Checks the unit amount sent in the request and shows the expense cost. Page_Load checks "unit"
' only while Session("ELUnit") is empty: a rejected value shows an error and hides the cost
' controls, and an accepted one is saved to Session("ELUnit"), so later loads skip the check.
' Form1_Activate fills the cost box from Session("ExpCost").
Imports System.Data.OleDb
Imports System.Web
Imports System.Web.SessionState
Partial Public Class frm_MobileInsert4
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
        Dim varUnit As Object
        Dim varLength As Integer
        Dim varChars() As String
        Dim varComma As Boolean = False

        ' Request.Item looks in the query string, form fields, cookies and server variables.
        varUnit = Request.Item("unit")
        'CHECK A LENGTH > 1
        varLength = Len(varUnit)

        ' Sizes the array to varLength + 1 slots, so the loop never runs past it.
        ReDim varChars(varLength)
        ' The comma scan runs only for values of two or more characters; "5" skips it.
        If varLength > 1 Then
            For I As Integer = 0 To varLength - 1
                varChars(I) = varUnit.Substring(I, 1)
                ' IsNumeric can accept a grouped value such as "1,000", so a comma is rejected
                ' here.
                If varChars(I) = "," Then
                    varComma = True
                    Exit For
                End If
            Next
        End If

        'CHECK NUMBER VARUNIT
        'CHECK A,
        If Session("ELUnit") = "" Then
            If Not IsNumeric(varUnit) Then
                lbl_msg.Text = "Error! Enter a Valid Number."
                Label1.Visible = False
                Label2.Visible = False
                cost.Visible = False
                Command1.Visible = False
                Exit Sub
            ElseIf varUnit = "" Or varComma = True Or varUnit < 0 Then
                lbl_msg.Text = "Error! Enter a Valid Number."
                Label1.Visible = False
                Label2.Visible = False
                cost.Visible = False
                Command1.Visible = False
            Else
                Session("ELUnit") = Request.Item("unit")
            End If
        End If

    End Sub

    Private Sub Form1_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Form1.Activate
        If Session("ExpCost") <> "" Then
            cost.Text = Session("ExpCost")
        Else
            ' Converting the number to text gives "0", not "0.00".
            cost.Text = 0.00
        End If

    End Sub
End Class
