' Searches active expense IDs by prefix. The text in Txt_Find becomes a LIKE pattern, matches are
' listed on Form2, and choosing one stores its ID in Session("Exp_val") and redirects to
' frm_MobileEdit2.aspx. A single command object runs twice: first through ExecuteScalar as an
' existence check, then through a data adapter to fill the list.
Imports System.Data.OleDb

Public Class frm_MobileEdit2_2
    Inherits System.Web.UI.MobileControls.MobilePage
    Implements System.Web.SessionState.IRequiresSessionState

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    End Sub

    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Command1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command1.Click

        Dim varTxt_Find As Object
        ' Appending "%" gives a prefix match. Typing "EX1" finds "EX1", "EX10" and so on, and
        ' empty text becomes "%", matching every active ID. Any % or _ the user types still acts
        ' as a wildcard.
        varTxt_Find = Txt_Find.Text + "%"

        ' Form2 becomes active before the query runs, so it is shown for both the found and
        ' not-found outcomes.
        Me.ActiveForm = Form2

        Dim objconnection As OleDbConnection
        Dim gs_connectstring As String
        gs_connectstring = Session("gs_ConnectString")
        objconnection = New OleDbConnection(gs_connectstring)

        Dim objdataset As DataSet
        objdataset = New DataSet
        objconnection.Open()

        Dim sqlstring As Object
        sqlstring = "SELECT Expense.ExpID FROM Expense WHERE IsInActive = 0 AND Expense.ExpID LIKE ? "

        Dim cmd As OleDbCommand = New OleDbCommand(sqlstring, objconnection)
        ' OleDb binds parameters by position, not by name, so "?" just fills the single marker in
        ' the SQL.
        cmd.Parameters.AddWithValue("?", varTxt_Find)
        Dim IDFound As String
        ' ExecuteScalar returns only the first row's ExpID, or Nothing when no row matches.
        ' Because VB compares Nothing equal to "", an empty ExpID also takes the not-found branch.
        IDFound = CStr(cmd.ExecuteScalar())

        If IDFound = Nothing Then
            lbl_avail.Text = "ExpenseID does not Exist."
            objconnection.Close()
        Else

            Link1.Visible = False
            lbl_avail.Text = "Expense ID:"
            Dim objdataadapter As OleDbDataAdapter

            ' Reusing cmd keeps the bound pattern, and the adapter returns every matching row, not
            ' just the first. Fill runs on the connection that is already open.
            objdataadapter = New OleDbDataAdapter(cmd)
            objdataadapter.Fill(objdataset, "Expense")
            Find_List.DataSource = objdataset.Tables("Expense").DefaultView
            Find_List.DataTextField = "ExpID"
            Find_List.DataValueField = "ExpID"
            Find_List.DataBind()
            objconnection.Close()
            objconnection = Nothing
            objdataset = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Same hand-off as the list page: the chosen ExpID goes into Session("Exp_val") before
    ''' redirecting.
    ''' </summary>
    Private Sub Find_List_ItemCommand(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.ListCommandEventArgs) Handles Find_List.ItemCommand

        Session("Exp_val") = e.ListItem.Value
        Me.RedirectToMobilePage("frm_MobileEdit2.aspx")

    End Sub

    Private Sub Form1_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Form1.Activate

    End Sub

End Class
