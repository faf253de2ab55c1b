''' <summary>
''' Validates a unit count posted as "Unit" and shows the session cost in an editable box. Page_Load
''' looks for a comma in the value. When the session has no "unit" yet, or a comma is found, a
''' non-numeric value shows an error and a numeric one is stored in Session "ELUnits".
''' Form1_Activate fills the cost box from Session "ELCost".
''' </summary>
Public Class frm_MobileEdit4
    Inherits System.Web.UI.MobileControls.MobilePage

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Protected WithEvents Label1 As System.Web.UI.MobileControls.Label
    Protected WithEvents Label2 As System.Web.UI.MobileControls.Label
    Protected WithEvents cost As System.Web.UI.MobileControls.TextBox
    Protected WithEvents Link1 As System.Web.UI.MobileControls.Link
    Protected WithEvents Command1 As System.Web.UI.MobileControls.Command
    Protected WithEvents lbl_msg As System.Web.UI.MobileControls.Label
    Protected WithEvents Form1 As System.Web.UI.MobileControls.Form

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim isMulti As Boolean = False
        Dim str_Unit As Object = Request.Item("Unit")
        Dim intCount_str_Unit As Integer = Len(str_Unit)
        ' VB array bounds are inclusive, so this holds Len+1 slots; the loop below fills
        ' characters only up to the first comma, e.g. "2,5" stops at index 1.
        Dim arr_Unit(intCount_str_Unit) As String

        If intCount_str_Unit > 1 Then
            For i As Integer = 0 To intCount_str_Unit - 1
                arr_Unit(i) = str_Unit.Substring(i, 1)
                If arr_Unit(i) = "," Then
                    isMulti = True
                    Exit For
                End If
            Next
        End If

        ' A missing session value compares equal to "" here, so a visit with no stored unit is
        ' always validated.
        If (Session.Item("unit") = "") Or (isMulti = True) Then
            If Not IsNumeric(str_Unit) Then
                lbl_msg.Text = "Error!Enter a Number."
                Link1.Visible = True
                Label1.Visible = False
            Else
                Session("ELUnits") = Request.Item("unit")
            End If
        End If
    End Sub

    Private Sub Form1_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Form1.Activate
        cost.Text = Session.Item("ELCost")

    End Sub
End Class
