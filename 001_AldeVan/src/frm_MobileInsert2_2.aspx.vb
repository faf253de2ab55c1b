' Looks up active expense IDs by prefix and passes the one the user picks to another page.
' Command1_Click switches to Form2, runs a scalar query to check whether any active Expense row's
' ExpID starts with the typed text, and if so fills Find_List with every match. Tapping an entry
' stores its ExpID in Session("Exp_val") and redirects to frm_MobileInsert0.aspx. The connection
' string comes from Session("gs_ConnectString"), which must be set before the click.
Imports System.Data.OleDb
Imports System.Web.UI.MobileControls

Public Class frm_MobileInsert2_2
    Inherits System.Web.UI.MobileControls.MobilePage

#Region " Windows Form Designer generated code "

    'Required by the Web Form Designer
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

    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click


        Dim sConnectString As String
        sConnectString = Me.Session("gs_ConnectString")
        Dim SQLstr As String
        Dim objCMD As OleDbCommand
        Dim objCnX As New OleDbConnection(sConnectString)
        Dim varTxt_Find As Object
        Dim objDSet As New DataSet
        Dim objDAdapter As OleDbDataAdapter

        ' Appending % makes this a prefix match, so typing "TR" finds TR, TR01 and so on; a % or _
        ' typed by the user also acts as a wildcard, and an empty box lists every active ID.
        varTxt_Find = Txt_Find.Text & "%"

        ' Form2 is made active before the query so that both the not-found message and the result
        ' list appear there.
        Me.ActiveForm = Form2

        objCnX.Open()

        SQLstr = "SELECT Expense.ExpID FROM Expense WHERE Expense.IsInActive = 0 AND Expense.ExpID LIKE ? "

        objCMD = New OleDbCommand(SQLstr, objCnX)
        objCMD.Parameters.AddWithValue("?", varTxt_Find)

        Dim sExpID As String

        sExpID = objCMD.ExecuteScalar

        ' ExecuteScalar returns the first matching ExpID, or Nothing when no row matches; this
        ' string compare also treats an empty ID as not found.
        If (sExpID = Nothing) Then
            Me.lbl_avail.Text = "Expense does not Exist."
            objCnX.Close()
        Else
            Me.Link1.Visible = False
            Me.lbl_avail.Text = "Expense ID:"
            objDAdapter = New OleDbDataAdapter(SQLstr, objCnX)
            ' The adapter builds its own command from the same SQL, so the prefix parameter has to
            ' be bound again.
            objDAdapter.SelectCommand.Parameters.AddWithValue("?", varTxt_Find)

            objDAdapter.Fill(objDSet, "Expense")

            Me.Find_List.DataSource = objDSet.Tables("Expense").DefaultView
            Me.Find_List.DataTextField = "ExpID"
            Me.Find_List.DataValueField = "ExpID"
            Me.Find_List.DataBind()

            objCnX.Close()
            objCnX = Nothing
            objDSet = Nothing
        End If

    End Sub

    Private Sub Find_List_ItemCommand(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.ListCommandEventArgs) Handles Find_List.ItemCommand
        Me.Session("Exp_val") = e.ListItem.Value

        RedirectToMobilePage("frm_MobileInsert0.aspx")


    End Sub

    Private Sub Form1_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Form1.Activate

    End Sub
End Class
