' Finds the current user's expense log entries whose expense ID or description equals the search
' text, shows them in an object list, and acts on each row's Delete or Edit command. Page_Load
' picks a SQL dialect from the session's data provider, queries ExpenseLog and binds the rows to
' OlstExpenseEntry through fields built in code. The item command handler either deletes the row
' by its ELID and shows the confirmation form, or copies the row's values into session and
' redirects to the edit page. Both paths read the connection string from session, and the query
' also reads the user ID.
Imports System.Web.UI
Imports System.Web.UI.MobileControls
Imports System.Data
Imports System.Data.OleDb
Imports System.Web.UI.WebControls

Partial Public Class frm_MobileDelete1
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
    ''' The command runs twice: once through ExecuteScalar to see whether any row exists, and again
    ''' through the adapter to fill the DataSet.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The order of these declarations is not the display order; the order of Fields.Add below
        ' decides it.
        Dim oListELID As New ObjectListField()
        Dim oListProjectID As New ObjectListField()
        Dim oListELMarkUp As New ObjectListField()
        Dim oListExpID As New ObjectListField()
        Dim oListELDescription As New ObjectListField()
        Dim oListELPaid As New ObjectListField()
        Dim oListELUnits As New ObjectListField()
        Dim oListELCost As New ObjectListField()
        Dim oListELChgAmt As New ObjectListField()
        Dim oListELDate As New ObjectListField()
        Dim oListELPosted As New ObjectListField()
        Dim oListELBillable As New ObjectListField()
        Dim oListSummary As New ObjectListField()
        Dim cn As OleDbConnection = Nothing
        Try
            Dim searchText As String = Request("Exp_text")
            ' In VB, Nothing = "" is True, so a missing Exp_text parameter gets the same error as
            ' an empty one.
            If searchText = "" Then
                Label1.Text = " Error!Please enter ExpenseID Or Expense Name."
                Link1.Visible = True
                Exit Sub
            End If
            Dim mySQL As String = ""
            ' "SQL" selects CAST and + concatenation; any other value, including a missing one,
            ' selects the & syntax. Both build MyText, for example date, project, expense and
            ' charge amount joined by spaces.
            If Session.Item("gs_DataProvider") = "SQL" Then
                mySQL = "SELECT (cast(ELDate as varchar) + ' ' + ProjectID + ' ' + ExpID + ' ' + Cast(ELChgAmt as varchar)) as MyText,ProjectID,ELID,ExpID,ELDescription,ELCost,ELMarkUp,ELBillable,ELChgAmt,ELDate,ELUnits,ELPosted,ELPaid FROM ExpenseLog WHERE EmployeeID = ? AND " & _
                          "(ExpID = ? OR ELDescription = ? )"
            Else
                mySQL = "SELECT (ELDate & ' ' & ProjectID & ' ' & ExpID & ' ' & ELChgAmt) as MyText,ProjectID,ELID,ExpID,ELDescription,ELCost,ELMarkUp,ELBillable,ELChgAmt,ELDate,ELUnits,ELPosted,ELPaid FROM ExpenseLog WHERE EmployeeID = ? AND " & _
                           "(ExpID = ? OR ELDescription = ? )"

            End If
            Dim gs_connectstring As String = Session.Item("gs_ConnectString")
            cn = New OleDbConnection(gs_connectstring)
            Dim ds As New DataSet
            cn.Open()
            Dim myCmd As New OleDbCommand(mySQL, cn)
            ' OleDb binds parameters by position, not by name, so these three calls must stay in
            ' the order of the ? marks: employee, then ExpID, then ELDescription. The same search
            ' text fills both of the last two. Appending "" turns a missing UserID into an empty
            ' string.
            myCmd.Parameters.AddWithValue("@EmployeeID", Session.Item("UserID") & "")
            myCmd.Parameters.AddWithValue("@ExpID", searchText)
            myCmd.Parameters.AddWithValue("@ELDescription", searchText)
            ' ExecuteScalar returns the first column (MyText) of the first row, or Nothing when no
            ' row matches; CStr keeps Nothing, which equals vbNullString.
            Dim firstSummary As String = CStr(myCmd.ExecuteScalar)
            If firstSummary = vbNullString Then
                Label1.Text = " No Record Found."
                Link1.Visible = True
                cn.Close()
                myCmd = Nothing
                Exit Sub
            End If
            ' The adapter reuses myCmd with its parameters. Because the connection is already
            ' open, Fill leaves it open, so the next line closes it.
            Dim adp As New OleDbDataAdapter(myCmd)
            adp.Fill(ds, "ExpenseLog")
            cn.Close()
            oListSummary.DataField = "MyText"
            oListSummary.Title = "Summary"
            oListProjectID.DataField = "ProjectID"
            oListProjectID.Title = " Project ID "
            oListExpID.DataField = "ExpID"
            oListExpID.Title = " Expense ID "
            oListELDescription.DataField = "ELDescription"
            oListELDescription.Title = " Expense Name "
            oListELCost.DataField = "ELCost"
            oListELCost.Title = " Cost "
            oListELDate.DataField = "ELDate"
            oListELDate.Title = " Date "
            oListELID.DataField = "ELID"
            oListELID.Title = " ELID "
            oListELUnits.DataField = "ELUnits"
            oListELUnits.Title = " Units "
            oListELChgAmt.DataField = "ELChgAmt"
            oListELChgAmt.Title = " Charge Amount "
            oListELBillable.DataField = "ELBillable"
            oListELBillable.Title = " Billable "
            ' A three-section format: positive values take the first section, negative values the
            ' second and zero the third. Example: an Access true stored as -1 shows "Yes". The
            ' Edit handler depends on this text being "Yes".
            oListELBillable.DataFormatString = "{0:'Yes';'Yes';No'}"
            oListELMarkUp.DataField = "ELMarkUp"
            oListELMarkUp.Title = " MarkUp "
            oListELPosted.DataField = "ELPosted"
            oListELPosted.Title = " Post "
            oListELPosted.DataFormatString = "{0:'Yes';'Yes';No'}"
            oListELPaid.DataField = "ELPaid"
            oListELPaid.Title = " Paid "
            oListELPaid.DataFormatString = "{0:'Yes';'Yes';No'}"
            ' With auto-generation off, only the fields added below appear, in the order of the
            ' Add calls.
            OlstExpenseEntry.AutoGenerateFields = False
            OlstExpenseEntry.DataSource = ds.Tables!ExpenseLog.DefaultView
            ' Summary is added first, so the list uses it as each item's label unless a LabelField
            ' is set.
            OlstExpenseEntry.Fields.Add(oListSummary)
            OlstExpenseEntry.Fields.Add(oListELDescription)
            OlstExpenseEntry.Fields.Add(oListExpID)
            OlstExpenseEntry.Fields.Add(oListELDate)
            OlstExpenseEntry.Fields.Add(oListProjectID)
            OlstExpenseEntry.Fields.Add(oListELCost)
            OlstExpenseEntry.Fields.Add(oListELUnits)
            OlstExpenseEntry.Fields.Add(oListELChgAmt)
            OlstExpenseEntry.Fields.Add(oListELMarkUp)
            OlstExpenseEntry.Fields.Add(oListELID)
            ' ELID is hidden from display but stays in each list item, which the command handler
            ' needs to read e.ListItem("ELID").
            oListELID.Visible = False
            OlstExpenseEntry.Fields.Add(oListELBillable)
            OlstExpenseEntry.Fields.Add(oListELPosted)
            OlstExpenseEntry.Fields.Add(oListELPaid)
            OlstExpenseEntry.DataBind()
        Catch ex As Exception
            ' Any failure, including an open or query error, shows the exception text and the back
            ' link. The connection is closed only if it was created.
            Label1.Text = ex.Message
            Link1.Visible = True
            If cn IsNot Nothing Then cn.Close()
        End Try
    End Sub

    Private Sub Form1_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Form1.Activate
    End Sub

    Private Sub frm_del_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles frm_del.Activate
        ' Runs when the delete handler makes frm_del the active form.
        Label2.Text = "Expense Entry Deleted successfully"
    End Sub

    ''' <summary>
    ''' Delete and Edit arrive as item commands from the list. Each reads the selected item's field
    ''' text by field name.
    ''' </summary>
    Private Sub OlstExpenseEntry_ItemCommand(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.ObjectListCommandEventArgs) Handles OlstExpenseEntry.ItemCommand
        Select Case e.CommandName
            Case "Delete"
                ' ELID is kept in session before parsing, so it is stored even when the delete
                ' fails.
                Session.Item("ELID") = e.ListItem("ELID")
                Dim sql As String = "DELETE FROM ExpenseLog WHERE ELID = ? "
                Dim cnERPSuite As OleDbConnection = Nothing
                Try
                    ' ELID must be GUID text. Anything else throws here, before the connection
                    ' opens, and the catch below shows "Error!".
                    Dim elid As New Guid(CStr(Session.Item("ELID")))
                    Dim gs_ConnectString As String = CStr(Session.Item("gs_ConnectString"))
                    cnERPSuite = New OleDbConnection(gs_ConnectString)
                    cnERPSuite.Open()
                    Dim objCMD As New OleDbCommand(sql, cnERPSuite)
                    objCMD.Parameters.AddWithValue("@ELID", elid)
                    objCMD.ExecuteNonQuery()
                    cnERPSuite.Close()
                    ' The form switches only after ExecuteNonQuery succeeds. On failure the
                    ' current form stays and Label1 shows "Error!".
                    ActiveForm = Me.frm_del
                Catch ex As Exception
                    Label1.Text = "Error!"
                    If cnERPSuite IsNot Nothing Then cnERPSuite.Close()
                End Try

            Case "Edit"
                Session.Item("ELID") = e.ListItem("ELID")
                Session.Item("ProjectID") = e.ListItem("ProjectID")
                Session.Item("ExpID") = e.ListItem("ExpID")
                Session.Item("ELDescription") = e.ListItem("ELDescription")
                Session.Item("ELDate") = e.ListItem("ELDate")
                Session.Item("ELCost") = e.ListItem("ELCost")
                Session.Item("ELUnits") = e.ListItem("ELUnits")
                Session.Item("ELID") = e.ListItem("ELID")
                Session.Item("ELMarkUp") = e.ListItem("ELMarkUp")
                Session.Item("ELChgAmt") = e.ListItem("ELChgAmt")
                ' The list formats the flags as text, so "Yes" maps back to -1 (true) and any
                ' other text maps to 0. The same mapping is repeated for ELPosted and ELPaid.
                If e.ListItem("ELBillable") = "Yes" Then
                    Session.Item("ELBillable") = -1
                Else
                    Session.Item("ELBillable") = 0
                End If

                If e.ListItem("ELPosted") = "Yes" Then
                    Session.Item("ELPosted") = -1
                Else
                    Session.Item("ELPosted") = 0
                End If


                If e.ListItem("ELPaid") = "Yes" Then
                    Session.Item("ELPaid") = -1
                Else
                    Session.Item("ELPaid") = 0
                End If
                ' The edit page gets the selected entry only through the session values set above.
                Me.RedirectToMobilePage("frm_MobileEdit.aspx")
        End Select
    End Sub
End Class
