' A three-step expense-log search for mobile devices, moving the user between three forms on one
' page. On frmSrcField the user picks a column in cmbSelectField, and cmdGo activates frmSrcFor.
' Its Activate handler labels the input, shows an example and stores the chosen column name in
' session. cmdSearch then activates frmSrcDisplay, which splits the comma-separated input and
' builds an IN clause with one placeholder per value. It binds the current employee and the values
' in placeholder order and shows the matching rows in oListDisplay, with the searched column
' listed first. Session entries carry the choice from one postback to the next.
Imports System.Web.UI.MobileControls

Public Class frm_MobileSearch
    Inherits System.Web.UI.MobileControls.MobilePage

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents cmbSelectField As System.Web.UI.MobileControls.SelectionList
    Protected WithEvents cmdGo As System.Web.UI.MobileControls.Command
    Protected WithEvents frmSrcField As System.Web.UI.MobileControls.Form
    Protected WithEvents lblSearchMsg As System.Web.UI.MobileControls.Label
    Protected WithEvents lblField As System.Web.UI.MobileControls.Label
    Protected WithEvents txtSearchFor As System.Web.UI.MobileControls.TextBox
    Protected WithEvents lblExample As System.Web.UI.MobileControls.Label
    Protected WithEvents cmdSearch As System.Web.UI.MobileControls.Command
    Protected WithEvents frmSrcFor As System.Web.UI.MobileControls.Form
    Protected WithEvents lblMsg As System.Web.UI.MobileControls.Label
    Protected WithEvents oListDisplay As System.Web.UI.MobileControls.ObjectList
    Protected WithEvents frmSrcDisplay As System.Web.UI.MobileControls.Form

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region
    ''' <summary>
    ''' These are used as the session keys for the chosen list index and column name; both Activate
    ''' handlers read them, so they must name the same entries.
    ''' </summary>
    Private srcFieldIndex As String
    Private srcFld As String
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
    End Sub

    ''' <summary>
    ''' Switching ActiveForm raises frmSrcFor.Activate, where the form for the chosen field is set
    ''' up.
    ''' </summary>
    Private Sub cmdGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGo.Click
        ActiveForm = frmSrcFor
    End Sub

    Private Sub frmSrcFor_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles frmSrcFor.Activate
        Dim sQuery As String = "SELECT ProjectID,ExpID,ELDescription, "

        sQuery = sQuery & "ELDate FROM ExpenseLog WHERE EmployeeID = ? "

        ' The index becomes a string that Select Case compares with 0, 1 and 2; any other index
        ' (e.g. -1 with nothing selected) runs no case, so labelName stays Nothing and lblField is
        ' cleared.
        Dim lIndex As String = Trim(CStr(cmbSelectField.SelectedIndex))
        Session(srcFieldIndex) = lIndex
        Dim fld As String
        Dim labelName As String
        Select Case lIndex
            Case 0
                fld = "ProjectID"
                labelName = "Project ID"

                ' frmSrcDisplay_Activate reads this column name back to build its IN clause and to
                ' order the list fields.
                Session(srcFld) = fld

                ' The hints show comma-separated values because the search form splits its input
                ' on commas.
                lblExample.Text = "Example : 98-455:R,97-563:"
            Case 1
                fld = "ExpID"
                labelName = " Expense ID"

                Session(srcFld) = fld

                lblExample.Text = "Example : AF:,CR:"
            Case 2
                fld = "ELDate"
                labelName = "Date"

                Session(srcFld) = fld

                lblExample.Text = "Example : 02/02/2002"
        End Select

        lblField.Text = labelName

        Try

            Dim lsConnectString As String = CStr(Session("gs_ConnectString"))
            Dim myConnection As New OleDb.OleDbConnection(lsConnectString)
            Dim myDataset As New DataSet
            myConnection.Open()

            Dim myAdapter As New OleDb.OleDbDataAdapter(sQuery, myConnection)
            ' OleDb placeholders are positional, so this one value fills the single ? in sQuery.
            myAdapter.SelectCommand.Parameters.AddWithValue("@EmployeeID", CStr(Session("UserID")))
            myAdapter.Fill(myDataset, "ExpenseLog")
            myConnection.Close()
            myConnection = Nothing
            myDataset = Nothing
        Catch ex As Exception
            Response.Write("Error")
        End Try

    End Sub

    ''' <summary>
    ''' Only the "Menu" command is handled; it leaves the search for the menu page.
    ''' </summary>
    Private Sub oListDisplay_ItemCommand(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.ObjectListCommandEventArgs) Handles oListDisplay.ItemCommand
        Select Case e.CommandName

            Case "Menu"

                Me.RedirectToMobilePage("frm_MobileMenu.aspx")

        End Select
    End Sub


    Private Sub cmdSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSearch.Click
        ActiveForm = frmSrcDisplay
    End Sub

    Private Sub frmSrcDisplay_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles frmSrcDisplay.Activate
        ' This column name, read back from session, decides the message label, whether values are
        ' parsed as dates, and the field layout.
        Dim fsFieldName As Object = Me.Session(srcFld)

        Dim lblStr As String = ""
        Select Case fsFieldName
            Case "ProjectID"
                lblStr = "Project ID"
            Case "ExpID"
                lblStr = "Expense ID"
            Case "ELDate"
                lblStr = "Date"
        End Select

        Dim fsSearchFor As String = Trim(txtSearchFor.Text)
        Dim fsChFor As String

        Dim fsSearchField As String = Session(srcFld)

        Dim fsStr As String
        Dim fsArray() As String
        Dim fiCount As Integer

        ' Both branches build the same placeholder list; dates differ only when their parameters
        ' are bound below.
        If fsFieldName = "ELDate" Then
            fsStr = ""
            ' For "AF:,CR:" the array is {"AF:","CR:"} and fsStr becomes "?,?"; empty input still
            ' splits into one empty string, giving a single ?.
            fsArray = fsSearchFor.Split(",")
            For fiCount = 0 To fsArray.Length - 1
                fsStr = fsStr & "?"
                If fiCount <> fsArray.Length - 1 Then
                    fsStr = fsStr & ","
                End If
            Next
        Else

            fsStr = ""
            fsArray = fsSearchFor.Split(",")
            For fiCount = 0 To fsArray.Length - 1
                fsStr = fsStr & "?"
                If fiCount <> fsArray.Length - 1 Then
                    fsStr = fsStr & ","
                End If
            Next
        End If

        fsChFor = fsStr
        Dim sQuery As String = "SELECT ProjectID,ExpID,ELDescription, "

        sQuery = sQuery & "ELDate FROM ExpenseLog WHERE EmployeeID = ?"
        sQuery = sQuery & " AND "
        ' A column name can't be passed as a parameter, so it is appended directly;
        ' frmSrcFor_Activate only stores one of three column names.
        sQuery = sQuery & fsSearchField & " IN"

        ' With two values the query ends "... AND ExpID IN(?,?)".
        fsChFor = "(" & fsChFor & ")"
        sQuery = sQuery & fsChFor

        Dim ProjID As New ObjectListField
        Dim expDescription As New ObjectListField
        Dim ExpID As New ObjectListField
        Dim Edate As New ObjectListField
        Dim myConnection As OleDb.OleDbConnection = Nothing

        Try

            Dim lsConnectString As String = CStr(Session("gs_ConnectString"))

            myConnection = New OleDb.OleDbConnection(lsConnectString)

            Dim myDataset As New DataSet

            myConnection.Open()

            Dim myAdapter As New OleDb.OleDbDataAdapter(sQuery, myConnection)

            ' EmployeeID must be added first because it fills the first ?; @Value0, @Value1...
            ' then fill the IN list in array order.
            myAdapter.SelectCommand.Parameters.AddWithValue("@EmployeeID", CStr(Session("UserID")))
            For fiCount = 0 To fsArray.Length - 1
                If fsFieldName = "ELDate" Then
                    ' Invariant culture reads "02/02/2002" as month/day/year; text that doesn't
                    ' parse throws and ends in the catch below.
                    myAdapter.SelectCommand.Parameters.Add("@Value" & fiCount, OleDb.OleDbType.Date).Value = Date.Parse(fsArray(fiCount), Globalization.CultureInfo.InvariantCulture)
                Else
                    myAdapter.SelectCommand.Parameters.AddWithValue("@Value" & fiCount, fsArray(fiCount))
                End If
            Next

            myAdapter.Fill(myDataset, "ExpenseLog")

            ' An empty result still binds the list below; the message pairs the friendly label
            ' with the raw input.
            If myDataset.Tables("ExpenseLog").Rows.Count = 0 Then
                lblMsg.Text = "No Data Found For " & lblStr & " : " & fsSearchFor
            End If

            ProjID.DataField = "ProjectID"
            ProjID.Title = "Project ID "

            expDescription.DataField = "ELDescription"
            expDescription.Title = "Description "

            ExpID.DataField = "ExpID"
            ExpID.Title = "Expense ID "

            Edate.DataField = "ELDate"
            Dim myDate As DateTime
            myDate.ToShortDateString()
            Edate.Title = "Date"

            'Bind the data.

            oListDisplay.AutoGenerateFields = False
            ' With auto-generation off, only the fields added below appear.
            oListDisplay.DataSource = myDataset.Tables("ExpenseLog").DefaultView

            ' The searched column is added first and made the LabelField, so each list item is
            ' headed by the value that matched; an unknown column adds no fields and skips
            ' DataBind.
            Select Case fsFieldName
                Case "ProjectID"
                    oListDisplay.Fields.Add(ProjID)
                    oListDisplay.Fields.Add(ExpID)
                    oListDisplay.Fields.Add(expDescription)
                    oListDisplay.Fields.Add(Edate)
                    oListDisplay.LabelField = "ProjectID"
                    oListDisplay.DataBind()

                Case "ExpID"
                    oListDisplay.Fields.Add(ExpID)
                    oListDisplay.Fields.Add(expDescription)
                    oListDisplay.Fields.Add(ProjID)
                    oListDisplay.Fields.Add(Edate)
                    oListDisplay.LabelField = "ExpID"
                    oListDisplay.DataBind()

                Case "ELDate"
                    oListDisplay.Fields.Add(Edate)
                    oListDisplay.Fields.Add(ProjID)
                    oListDisplay.Fields.Add(ExpID)
                    oListDisplay.Fields.Add(expDescription)
                    oListDisplay.LabelField = "ELDate"
                    oListDisplay.DataBind()

            End Select

            myConnection.Close()
            myDataset = Nothing
            myAdapter = Nothing

        Catch ex As Exception
            ' A bad date, a failed connection or a failed query all give this one message; the
            ' connection is closed only if it was created.
            lblMsg.Text = "Warning: You Have Entered Wrong Value for the Field"
            If myConnection IsNot Nothing Then myConnection.Close()
        End Try

    End Sub

    Private Sub frmSrcField_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles frmSrcField.Activate

    End Sub
End Class
