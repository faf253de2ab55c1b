' Lists up to nine active expense IDs from the database in a mobile list and, when one is picked,
' hands its ID to frm_MobileEdit2.aspx through Session("Exp_val"). The connection string is read
' from Session("gs_ConnectString") on each activation of Form1.
Imports System.Data.OleDb

Public Class frm_MobileEdit2_1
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


    ''' <summary>
    ''' Runs on every activation of Form1 and rebinds the list. With no ORDER BY, the database
    ''' decides which nine rows TOP 9 returns.
    ''' </summary>
    Private Sub Form1_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Form1.Activate
        Dim gs_connectstring As String
        gs_connectstring = Session("gs_ConnectString")
        Dim objconnection As New OleDbConnection(gs_connectstring)
        Dim objdataset As New DataSet
        objconnection.Open()

        Dim sqlstring As Object
        sqlstring = "SELECT TOP 9 Expense.ExpID FROM Expense WHERE IsInActive = 0"
        Dim objdataadapter As OleDbDataAdapter
        objdataadapter = New OleDbDataAdapter(sqlstring, objconnection)
        objdataadapter.Fill(objdataset, "Expense")
        Exp_list.DataSource = objdataset.Tables("Expense").DefaultView
        ' ExpID is both the shown text and the value, so the selection handler receives the raw
        ' ID.
        Exp_list.DataTextField = "ExpID"
        Exp_list.DataValueField = "ExpID"
        Exp_list.DataBind()

        objconnection.Close()
        objconnection = Nothing
        objdataset = Nothing
    End Sub

    ''' <summary>
    ''' e.ListItem.Value is the ExpID bound in Form1_Activate. It is stored in session before the
    ''' redirect, so the next page can pick it up.
    ''' </summary>
    Private Sub Exp_list_ItemCommand(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.ListCommandEventArgs) Handles Exp_list.ItemCommand
        Session("Exp_val") = e.ListItem.Value
        Me.RedirectToMobilePage("frm_MobileEdit2.aspx")

    End Sub
End Class
