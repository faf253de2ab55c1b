Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb
''' <summary>
''' Mobile page that writes the expense entry held in the session back to ExpenseLog when it loads,
''' then clears several session keys.
''' </summary>
Public Class frm_MobileUpdate
    Inherits System.Web.UI.MobileControls.MobilePage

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
    ''' Reads the entry's fields from the session, computes the charge amount, builds an UPDATE that
    ''' differs by provider, executes it and reports the outcome in Label1.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        Dim strMyConnectString As String
        strMyConnectString = Me.Session("gs_ConnectString")
        Dim myConnect As New OleDbConnection(strMyConnectString)
        Dim ds As New DataSet

        Dim strELID As String = Me.Session("ELID")
        Dim strELDate As String = Me.Session("ELDate")
        Dim strProjectID As String = Me.Session("ProjectID")
        Dim strExpID As String = Me.Session("ExpID")
        Dim strELDes As String = Me.Session("ELDescription")
        Dim dblELUnits As Double = Me.Session("ELUnits")
        Dim dblELCost As Double = Me.Session("ELCost")
        ' The base amount is cost times units; for example, 12.5 × 4 = 50.
        Dim AmountOriginal As Double = dblELCost * dblELUnits

        Dim dblELMu As Double = Me.Session("ELMarkUp")

        Dim dblTax1 As Double
        Dim dblTax2 As Double
        Dim dblTax3 As Double
        ' Tax values are held as percentages. An empty or zero value gives a rate of 0; otherwise
        ' the value is divided by 100, so "8" becomes 0.08.
        If Me.Session("tax1") <> "" AndAlso Me.Session("tax1") <> 0 Then
            dblTax1 = Me.Session("Tax1") / 100
        Else
            dblTax1 = 0
        End If

        If Me.Session("tax2") <> "" AndAlso Me.Session("tax2") <> 0 Then
            dblTax2 = Me.Session("Tax2") / 100
        Else
            dblTax2 = 0
        End If

        If Me.Session("tax3") <> "" AndAlso Me.Session("tax3") <> 0 Then
            dblTax3 = Me.Session("tax3") / 100
        Else
            dblTax3 = 0
        End If

        Dim intELBill As Integer
        ' A missing billable value defaults to -1, which is the value treated as billable below.
        If Not Me.Session("ELBillable") Is Nothing Then
            intELBill = Me.Session("ELBillable")
        Else
            intELBill = -1
        End If

        Dim intReimbursable As Integer
        ' A missing session value compares equal to "" here, so both empty and missing give 0.
        If Me.Session("Reimbursable") <> "" Then
            intReimbursable = Me.Session("Reimbursable")
        Else
            intReimbursable = 0
        End If

        Dim intELPosted As Integer
        If Not Me.Session("ELPosted") Is Nothing Then
            intELPosted = Me.Session("ELPosted")
        Else
            intELPosted = 0
        End If

        Dim dblFinalAmount As Double
        If intELBill = -1 Then
            ' Markup is applied to the base amount, and tax is applied only to the markup. For
            ' example, base 50, markup 10 and taxes 0.08 + 0.05 give 50 + 50 × 0.10 × 1.13 =
            ' 55.65. Any billable value other than -1 gives 0.
            dblFinalAmount = AmountOriginal + (AmountOriginal * (dblELMu / 100) * (1 + (dblTax1 + dblTax2 + dblTax3)))

        Else
            dblFinalAmount = 0
        End If

        Try

            Dim strSql As String
            ' ELID is parsed as a Guid and re-formatted before it is placed in the SQL text. A
            ' missing or non-GUID value throws, Label1 shows the error, and no update runs.
            Dim strELIDValue As String = New Guid(Convert.ToString(Me.Session("ELID"))).ToString("D")

            ' The two statements differ only in the WHERE clause: the braced GUID is quoted for
            ' the SQL provider and left bare for the other.
            If Me.Session("gs_DataProvider") = "SQL" Then

                strSql = "UPDATE ExpenseLog SET ProjectId = ?," & _
                "ExpID = ?, " & _
                " ELDescription = ?," & _
                "ELCost = ?, " & _
                " ELUnits = ?," & _
                "ELBillable = " & intELBill & ", " & _
                "ELMarkUp = ?, " & _
                " ELChgAmt = ?," & _
                "ELDate = ?, " & _
                " ELPosted= " & intELPosted & " , Reimbursable = " & intReimbursable & ", " & _
                " LastUpdated = ? " & _
                " WHERE ELID = '{" & strELIDValue & "}' "
            Else
                strSql = "UPDATE ExpenseLog SET ProjectId = ?," & _
                "ExpID = ?, " & _
                " ELDescription = ?," & _
                "ELCost = ?, " & _
                " ELUnits = ?," & _
                "ELBillable = " & intELBill & ", " & _
                "ELMarkUp = ?, " & _
                " ELChgAmt = ?," & _
                "ELDate = ?, " & _
                " ELPosted= " & intELPosted & " , Reimbursable = " & intReimbursable & ", " & _
                " LastUpdated = ?" & _
                " WHERE ELID = {" & strELIDValue & "} "
            End If

            myConnect.Open()

            Dim myCmd As New OleDbCommand(strSql, myConnect)
            ' Parameters are added in the same order as the ? markers in strSql because OleDb
            ' binds them by position. Nothing strings are sent as "".
            myCmd.Parameters.AddWithValue("@ProjectId", If(strProjectID, ""))
            myCmd.Parameters.AddWithValue("@ExpID", If(strExpID, ""))
            myCmd.Parameters.AddWithValue("@ELDescription", If(strELDes, ""))
            myCmd.Parameters.AddWithValue("@ELCost", dblELCost)
            myCmd.Parameters.AddWithValue("@ELUnits", dblELUnits)
            myCmd.Parameters.AddWithValue("@ELMarkUp", dblELMu)
            ' The charge amount is sent as a Decimal, while cost, units and markup go as Double.
            myCmd.Parameters.AddWithValue("@ELChgAmt", CDec(dblFinalAmount))
            myCmd.Parameters.AddWithValue("@ELDate", If(strELDate, ""))
            myCmd.Parameters.AddWithValue("@LastUpdated", Now)


            myCmd.ExecuteNonQuery()

            Label1.Text = "Expense Entry was updated sucessfully!"
            myCmd = Nothing

        Catch objException As Exception

            Label1.Text = "Error!" & objException.Message

        Finally
            ' The Finally runs after both success and failure, so these keys are cleared either
            ' way. ELID, ELDate, ELDescription, ELUnits, ELCost, ELMarkUp and ELPosted keep their
            ' values.
            myConnect.Close()
            Me.Session("ProjectID") = ""
            Me.Session("ExpID") = ""
            Me.Session("Billable") = ""
            Me.Session("Reimbursable") = ""
            Me.Session("Approved") = ""
            Me.Session("tax1") = ""
            Me.Session("tax2") = ""
            Me.Session("tax3") = ""
        End Try


    End Sub

    Private Sub Form1_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Form1.Activate

    End Sub
End Class
