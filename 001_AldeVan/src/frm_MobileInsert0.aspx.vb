Imports System.Web.UI
Imports System.Web.UI.MobileControls
Imports System.Data
Imports System.Data.OleDb
Imports System.Web.UI.WebControls


Partial Public Class frm_MobileInsert0
    Inherits System.Web.UI.MobileControls.MobilePage

#Region " Windows Form Designer generated code "

    'This call is required by the Windows Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Exp_val is kept in session so the expense from the first request stays in use on later
    ''' postbacks; Txt_Exp only fills it while it is empty, with an expense that was found.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim gs_ConnectString As String = CStr(Session.Item("gs_ConnectString"))
        Dim cnERPSuite As New OleDbConnection(gs_ConnectString)
        Dim ds As New DataSet

        ' An unset session item compares equal to "", so a first visit without Txt_Exp also ends
        ' up here.
        If Request("Txt_Exp") = "" And Session.Item("Exp_val") = "" Then

            lbl_msg.Text = "Error!Please Enter ExpenseID."
            Label2.Visible = False
            txt_des.Visible = False
            Link1.Visible = False
            Command1.Visible = False

        End If


        If Request("Txt_Exp") <> "" Then
            Dim sql As String = "SELECT ExpDescription FROM Expense WHERE ExpID = ? "

            cnERPSuite.Open()
            Dim objCmd As New OleDbCommand(sql, cnERPSuite)
            objCmd.Parameters.AddWithValue("@ExpID", Request("Txt_Exp"))
            Dim str As String = CStr(objCmd.ExecuteScalar)
            ' No matching row yields Nothing, and an empty description also compares equal to
            ' vbNullString, so both are reported as missing.
            If str = vbNullString Then
                lbl_msg.Text = "Error! Expense does not Exist."
                Label2.Visible = False
                txt_des.Visible = False
                Link1.Visible = False
                Command1.Visible = False
            ElseIf Session.Item("Exp_val") = "" Then
                ' Only an ExpID that was found is stored.
                Session.Item("Exp_val") = Request("Txt_Exp")
            End If

            ds = Nothing

            cnERPSuite.Close()
            objCmd = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Copies the expense's rates into session for the new entry. With no row, values from an
    ''' earlier expense stay; with several rows, the last one wins.
    ''' </summary>
    Private Sub Form1_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Form1.Activate
        Dim gs_ConnectString As String = CStr(Session.Item("gs_ConnectString"))
        Dim cnERPSuite As New OleDbConnection(gs_ConnectString)

        Dim sql As String = "SELECT ExpDescription,ExpBillable,ExpCost,ExpMarkup,Tax1_Rate,Tax2_Rate,Tax3_Rate FROM Expense WHERE ExpID = ? "

        cnERPSuite.Open()
        Dim objCmd As New OleDbCommand(sql, cnERPSuite)
        objCmd.Parameters.AddWithValue("@ExpID", Session.Item("Exp_val") & "")
        Dim objRd1 As OleDbDataReader = objCmd.ExecuteReader()

        While objRd1.Read()

            txt_des.Text = CStr(objRd1.Item("ExpDescription"))
            Session.Item("ExpCost") = objRd1.Item("ExpCost") & ""
            Session.Item("ExpBillable") = objRd1.Item("ExpBillable")
            Session.Item("Markup") = objRd1.Item("ExpMarkup") & ""
            Session.Item("Tax1") = objRd1.Item("Tax1_Rate") & ""
            Session.Item("Tax2") = objRd1.Item("Tax2_Rate") & ""
            Session.Item("Tax3") = objRd1.Item("Tax3_Rate") & ""

        End While
        objRd1.Close()
        objCmd = Nothing
        cnERPSuite.Close()
        cnERPSuite = Nothing
    End Sub
End Class
