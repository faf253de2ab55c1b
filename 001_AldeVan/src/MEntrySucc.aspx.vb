' Saves one mobile expense entry to the ExpenseLog table when the page loads, then shows the
' outcome in Label1. The entry's values are read from session state, where earlier pages put them,
' and the charge amount is worked out from cost, units, markup and up to three tax rates. One
' OleDb INSERT is built, and its positional parameters are bound in placeholder order. The session
' values are cleared only after the insert succeeds, so a later load with nothing left in them
' saves nothing.
Imports System.Data.OleDb
Imports system.web.UI.MobileControls

Partial Public Class frm_MobileInsertSucc
    Inherits MobilePage
    Implements System.Web.SessionState.IRequiresSessionState

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()

    End Sub
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Returns a newly generated Guid in its default hyphenated text form; each call gives a
    ''' different value.
    ''' </summary>
    Function GUID() As String 'Function to generate "GUID" 
        Dim Id As System.Guid
        Id = System.Guid.NewGuid()
        Return Id.ToString
    End Function
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strConnString As String = CStr(Session("gs_ConnectString"))
        Dim objConnection As New OleDbConnection(strConnString)
        Dim strID As String
        Dim strSQL As String

        Dim strELDate As String
        Dim strProjectID As String
        Dim strExpenseID As String
        Dim strELDescription As String
        Dim dblELUnit As Double
        Dim dblCost As Double
        Dim dblChgAmt As Double
        Dim dblBaseCost As Double
        Dim dblMU As Double
        Dim dblTax1 As Double
        Dim dblTax2 As Double
        Dim dblTax3 As Double
        Dim iBillable As Integer
        Dim iReimbursable As Integer
        Dim iApproved As Integer
        Dim isSub As Integer

        ' Nothing to save: the entry's values were cleared when an earlier load saved it.
        If CStr(Session("Exp_val")) = "" Then Exit Sub
        ' A fresh key is made on every load that gets past the empty check, so each saved row gets
        ' its own ELID.
        strID = GUID()
        strELDate = CStr(Session("ELDate"))
        strProjectID = CStr(Session("Prj_val"))
        strExpenseID = CStr(Session("Exp_val"))
        strELDescription = CStr(Session("ELDescription"))
        ' These conversions run before the Try, so a value that cannot be converted raises outside
        ' the handler that sets the error label.
        dblELUnit = CDbl(Session("ELUnit"))
        dblCost = CDbl(Session("cost"))
        dblBaseCost = dblCost * dblELUnit
        dblMU = CDbl(Session("Mu"))
        ' Tax is held as a percentage and turned into a fraction, so 7 becomes 0.07; an empty or
        ' zero value gives 0.
        If Session("tax1") <> "" AndAlso Session("tax1") <> 0 Then
            dblTax1 = CDbl(Session("Tax1") / 100)
        Else
            dblTax1 = 0
        End If
        If Session("tax2") <> "" AndAlso Session("tax2") <> 0 Then
            dblTax2 = CDbl(Session("Tax2") / 100)
        Else
            dblTax2 = 0
        End If
        If Session("tax3") <> "" AndAlso Session("tax3") <> 0 Then
            dblTax3 = CDbl(Session("tax3") / 100)
        Else
            dblTax3 = 0
        End If

        ' When no Billable value was chosen for the entry, the default of the expense type in
        ' ExpBillable is used.
        If Session("Billable") <> "" Then
            iBillable = CInt(Session("Billable"))
        Else
            iBillable = CInt(Session("ExpBillable"))
        End If
        'It doesnot reimbursable  , take 0 value
        If Session("Reimbursable") <> "" Then
            iReimbursable = CInt(Session("Reimbursable"))
        Else
            iReimbursable = 0
        End If
        If Session("Approved") <> "" Then
            iApproved = CInt(Session("Approved"))
        Else
            iApproved = 0
        End If

        ' -1 is the integer form of True. The markup is a percentage of the base cost, and the
        ' taxes are charged on the markup part only. For example, cost 10 and units 3 give a base
        ' of 30; markup 20 gives 6; taxes of 5 and 8 give 6 × 1.13 = 6.78, so the charge is 36.78.
        ' A non-billable entry is charged 0.
        If iBillable = -1 Then
            dblChgAmt = dblBaseCost + ((dblBaseCost * (dblMU / 100)) * (1 + (dblTax1 + dblTax2 + dblTax3)))
        Else
            dblChgAmt = 0
        End If
        isSub = CInt(Session("ls_IsSub"))

        Try
            ' Both branches give the same columns and placeholder order. The four integer flags
            ' are written into the SQL text itself rather than bound as parameters.
            If Session("gs_DataProvider") = "SQL" Then
                ' ELPosted receives the Approved flag. Cost, markup, charge, units and the timestamp
                ' are parameters.
                strSQL = "INSERT INTO ExpenseLog(ELID,EmployeeID,ProjectID,ExpID,ELDescription, " _
                    & "ELCost,ELMarkup,ELBillable,ELChgAmt,ELDate,ELUnits,ELPosted,Reimbursable,isSub ,LastUpdated) " _
                    & "VALUES(?,?, " _
                    & " ?,?,?," & "  ?,?," & iBillable & ", " _
                    & "?, " & " ? ,?," & iApproved & "," & " " & iReimbursable & " , " & isSub & ",?)"
            Else
                strSQL = "INSERT INTO ExpenseLog(ELID,EmployeeID,ProjectID,ExpID,ELDescription, " _
                    & "ELCost,ELMarkup,ELBillable,ELChgAmt,ELDate,ELUnits,ELPosted,Reimbursable,isSub ,LastUpdated) " _
                    & "VALUES(?,?, " _
                    & " ?,?,?," & "  ?,?," & iBillable & ", " _
                    & "?, " & " ? ,?," & iApproved & "," _
                    & " " & iReimbursable & "," & isSub & ",? ) "
            End If

            objConnection.Open()


            ' OleDb binds parameters by position, not by name, so they must be added in the order
            ' of the ? placeholders: ELID, EmployeeID, ProjectID, ExpID, ELDescription, ELCost,
            ' ELMarkup, ELChgAmt, ELDate, ELUnits, LastUpdated.
            Dim objCommand As OleDbCommand = New OleDbCommand(strSQL, objConnection)
            objCommand.Parameters.AddWithValue("@ELID", strID)
            ' Adding "" turns a missing session value into an empty string, so the parameter is
            ' never given Nothing.
            objCommand.Parameters.AddWithValue("@EmployeeID", CStr(Session("UserID")) & "")
            objCommand.Parameters.AddWithValue("@ProjectID", strProjectID & "")
            objCommand.Parameters.AddWithValue("@ExpID", strExpenseID & "")
            objCommand.Parameters.AddWithValue("@ELDescription", strELDescription & "")
            objCommand.Parameters.AddWithValue("@ELCost", dblCost)
            objCommand.Parameters.AddWithValue("@ELMarkup", dblMU)
            ' CDec passes the charge as a Decimal, while cost, markup and units stay Double.
            objCommand.Parameters.AddWithValue("@ELChgAmt", CDec(dblChgAmt))
            objCommand.Parameters.AddWithValue("@ELDate", strELDate & "")
            objCommand.Parameters.AddWithValue("@ELUnits", dblELUnit)
            ' LastUpdated is taken from the web server's local clock at the moment of saving.
            objCommand.Parameters.AddWithValue("@LastUpdated", Now())
            objCommand.ExecuteNonQuery()
            Label1.Text = "Expenses Entered Successfully!."
        Catch ex As Exception
            ' Exit Sub skips the session clearing below, but the Finally block still closes the
            ' connection.
            Label1.Text = "Error! Expense Entry not entered.Pls Retry."
            Exit Sub
        Finally
            objConnection.Close()
        End Try


        ' These values are cleared once the insert succeeded; a failed one keeps them for the retry.
        Session("Prj_val") = ""
        Session("Billable") = ""
        Session("Reimbursable") = ""
        Session("Approved") = ""
        Session("Exp_val") = ""
        Session("tax1") = ""
        Session("tax2") = ""
        Session("tax3") = ""
        Session("MU") = ""
        Session("cost") = ""
        Session("ELUnit") = ""
    End Sub

    ''' <summary>
    ''' This handler has no body, so activating Form2 runs no code of this page.
    ''' </summary>
    Private Sub Form2_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles Form2.Activate

    End Sub
End Class
