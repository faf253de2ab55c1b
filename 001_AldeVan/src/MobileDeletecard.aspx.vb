Option Strict Off
Option Explicit On

Imports System.Web.UI
Imports System.Web.UI.MobileControls
Imports System.Data.OleDb


''' <summary>
''' Mobile page that lists the signed-in employee's time entries for one date and lets the user
''' delete an entry or send it to the edit page, keeping the selected values in Session between
''' requests.
''' </summary>
Public Class MobileDeletecard
    Inherits MobilePage

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents olstTimeEntry As System.Web.UI.MobileControls.ObjectList
    Protected WithEvents Label3 As System.Web.UI.MobileControls.Label
    Protected WithEvents Link3 As System.Web.UI.MobileControls.Link
    Protected WithEvents Form2 As System.Web.UI.MobileControls.Form
    Protected WithEvents Label4 As System.Web.UI.MobileControls.Label
    Protected WithEvents Link2 As System.Web.UI.MobileControls.Link
    Protected WithEvents Link1 As System.Web.UI.MobileControls.Link
    Protected WithEvents frm_del As System.Web.UI.MobileControls.Form

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region
    ''' <summary>
    ''' Typed accessor that shadows the base Profile and returns the current request's profile as
    ''' DefaultProfile.
    ''' </summary>
    Protected Overloads ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return Me.Context.Profile
        End Get
    End Property
    ''' <summary>
    ''' Typed accessor that returns the running application instance as the generated global_asax
    ''' class.
    ''' </summary>
    Protected Overloads ReadOnly Property ApplicationInstance() As ASP.global_asax
        Get
            Return Me.Context.ApplicationInstance
        End Get
    End Property

    ''' <summary>
    ''' There is no IsPostBack check, so the query, field setup and binding run on every request,
    ''' including the postback that carries an item command.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim ProjectID As ObjectListField = New ObjectListField
        Dim ProjectName As ObjectListField = New ObjectListField
        Dim ActivityID As ObjectListField = New ObjectListField
        Dim BHours As ObjectListField = New ObjectListField
        Dim TEDate As ObjectListField = New ObjectListField
        Dim TEDescription As ObjectListField = New ObjectListField
        Dim TEID As ObjectListField = New ObjectListField
        Dim aHours As ObjectListField = New ObjectListField
        Dim TEBill As ObjectListField = New ObjectListField
        Dim TEXtraWork As ObjectListField = New ObjectListField
        Dim TEOT As ObjectListField = New ObjectListField
        Dim TEPosted As ObjectListField = New ObjectListField
        Dim cpText As ObjectListField = New ObjectListField

        ' Declared outside the Try so that the Catch block can close a connection that opened
        ' before the failure.
        Dim mySQLConnection As OleDbConnection = Nothing
        Try

            ' The date comes from the request's Txt_date value. If it is missing, IsDate fails and
            ' the error message shows an empty date.
            Dim myDate As Object = Request.Item("Txt_date")

            Dim myDS As New DataSet
            Dim mySQL As String
            ' When the date is invalid, no table is filled, so the Tables("TimeEntry") check below
            ' skips all binding and only the message and Link3 are shown.
            If IsDate(myDate) = False Then
                Label3.Text = "The date you entered " & myDate & " is not valid."
                Link3.Visible = True

            ElseIf Me.Session("gs_DataProvider") = "SQL" Then
                mySQL = "SELECT (ProjectID + ' ' + ActivityID + ' ' + cast(TEHours as varchar)) as MyText" + _
                "," + _
                "TEID,ProjectName,ProjectID,ActivityID,TEDate,TEHours, TEDescription,TEBill,TEXtraWork,TEOT,TEPosted,aHours FROM TimeEntry WHERE EmployeeID = ?" _
                            & " AND TEDate = ? "

                Dim gsrvTimeEntry As String = Me.Session("gs_ConnectString")
                mySQLConnection = New OleDbConnection(gsrvTimeEntry)
                mySQLConnection.Open()
                Dim myAdapter As New OleDbDataAdapter(mySQL, mySQLConnection)
                ' OleDb binds ? placeholders by position, not by name, so these two AddWithValue
                ' calls must stay in the same order as EmployeeID and TEDate in the WHERE clause.
                myAdapter.SelectCommand.Parameters.AddWithValue("@EmployeeID", "" & Me.Session("UserID"))
                myAdapter.SelectCommand.Parameters.AddWithValue("@TEDate", "" & myDate)
                myAdapter.Fill(myDS, "TimeEntry")
            Else
                ' In the other dialect the summary is joined with &, and the date parameter is
                ' converted with CDate. An unparsable value cannot reach this point because of the
                ' IsDate check.
                mySQL = "SELECT (ProjectID & ' ' & ActivityID & ' ' & TEHours) as MyText" + _
                ", " + _
                "TEID,ProjectName,ProjectID,ActivityID,TEDate,TEHours, TEDescription,TEBill,TEXtraWork,TEOT,TEPosted,aHours FROM TimeEntry WHERE EmployeeID = ?" _
                            & " AND TEDate = ? "

                Dim gsrvTimeEntry As String = Me.Session("gs_ConnectString")
                mySQLConnection = New OleDbConnection(gsrvTimeEntry)
                mySQLConnection.Open()
                Dim myAdapter As New OleDbDataAdapter(mySQL, mySQLConnection)
                myAdapter.SelectCommand.Parameters.AddWithValue("@EmployeeID", "" & Me.Session("UserID"))
                myAdapter.SelectCommand.Parameters.AddWithValue("@TEDate", CDate(myDate))
                myAdapter.Fill(myDS, "TimeEntry")
            End If

            ' The table exists only if one of the two query branches ran. A query that matches
            ' nothing still creates it with zero rows.
            If Not myDS.Tables("TimeEntry") Is Nothing Then
                If myDS.Tables("TimeEntry").Rows.Count = 0 Then
                    Label3.Text = " No Record Found "
                    mySQLConnection.Close()

                Else
                    ' Each ObjectListField maps a result column to a title. cpText shows the
                    ' computed MyText column.
                    cpText.DataField = "MyText"
                    cpText.Title = "Summary"

                    ProjectName.DataField = "ProjectName"
                    ProjectName.Title = "Project Name "

                    ProjectID.DataField = "ProjectID"
                    ProjectID.Title = "Project ID "

                    ActivityID.DataField = "ActivityID"
                    ActivityID.Title = "Activity ID "

                    BHours.DataField = "TEHours"
                    BHours.Title = "B-Hours"

                    TEDate.DataField = "TEDate"
                    TEDate.Title = "Date"

                    TEDescription.DataField = "TEDescription"
                    TEDescription.Title = "Description"

                    TEID.DataField = "TEID"
                    TEID.Title = "TEID"

                    aHours.DataField = "aHours"
                    aHours.Title = "Hours"

                    TEBill.DataField = "TEBill"
                    TEBill.Title = "Billable"
                    ' The Yes/No format also decides what the Edit case later reads back, because
                    ' that case compares the field text with "Yes".
                    TEBill.DataFormatString = "{0:'Yes';'Yes';No'}"


                    TEXtraWork.DataField = "TEXtraWork"
                    TEXtraWork.Title = "EXtra Work"
                    TEXtraWork.DataFormatString = "{0:'Yes';'Yes';No'}"


                    TEOT.DataField = "TEOT"
                    TEOT.Title = "Over Time"
                    TEOT.DataFormatString = "{0:'Yes';'Yes';No'}"

                    TEPosted.DataField = "TEPosted"
                    TEPosted.Title = "Approved"
                    TEPosted.DataFormatString = "{0:'Yes';'Yes';No'}"

                    ' Turning off automatic fields means only the fields added below are shown, in
                    ' the order they are added.
                    olstTimeEntry.AutoGenerateFields = False
                    olstTimeEntry.DataSource = myDS.Tables("TimeEntry").DefaultView

                    ' cpText is added first. With no LabelField set, the first field is the label
                    ' for each item in the list view.
                    olstTimeEntry.Fields.Add(cpText)

                    olstTimeEntry.Fields.Add(TEDate)

                    olstTimeEntry.Fields.Add(ProjectName)
                    olstTimeEntry.Fields.Add(ProjectID)
                    olstTimeEntry.Fields.Add(ActivityID)

                    olstTimeEntry.Fields.Add(TEDescription)
                    olstTimeEntry.Fields.Add(BHours)

                    olstTimeEntry.Fields.Add(TEBill)


                    olstTimeEntry.Fields.Add(TEID)
                    ' TEID stays in the field collection while hidden, so the command handler can
                    ' still read it through e.ListItem("TEID").
                    TEID.Visible = False

                    olstTimeEntry.Fields.Add(aHours)
                    olstTimeEntry.Fields.Add(TEXtraWork)
                    olstTimeEntry.Fields.Add(TEOT)
                    olstTimeEntry.Fields.Add(TEPosted)

                    olstTimeEntry.DataBind()
                    mySQLConnection.Close()
                End If

            End If

        Catch ex As Exception
            ' Any failure in the query or binding shows the same generic message and closes the
            ' connection if it was created.
            Label3.Text = "Error!"
            If mySQLConnection IsNot Nothing Then mySQLConnection.Close()
            Return
        End Try


    End Sub

    ''' <summary>
    ''' Runs for the command chosen on one list item. The item's field values are reached by field
    ''' name through e.ListItem.
    ''' </summary>
    Private Sub olstTimeEntry_ItemCommand(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.ObjectListCommandEventArgs) Handles olstTimeEntry.ItemCommand
        Select Case e.CommandName

            Case "Delete"
                ' The row ID is stored in Session before the delete, so it stays there after this
                ' request.
                Me.Session("TEID") = e.ListItem("TEID")
                Dim myUpdateQueryString As String

                myUpdateQueryString = "DELETE FROM TimeEntry WHERE TEID = ? "

                Dim mySQLConnection As OleDbConnection = Nothing
                Try

                    Dim srvUpdateTimeEntry As String = Me.Session("gs_ConnectString")
                    mySQLConnection = New OleDbConnection(srvUpdateTimeEntry)
                    mySQLConnection.Open()
                    Dim myCommand As New OleDbCommand(myUpdateQueryString, mySQLConnection)
                    ' The stored text is trimmed and parsed as a Guid. Text that is not a valid
                    ' Guid throws, and the Catch block reports "Error!".
                    myCommand.Parameters.AddWithValue("@TEID", New Guid(Trim(Me.Session("TEID"))))
                    myCommand.ExecuteNonQuery()
                    ' Switching ActiveForm to frm_del only after ExecuteNonQuery succeeds means
                    ' its confirmation text appears only for a delete that ran.
                    ActiveForm = frm_del
                    mySQLConnection.Close()
                    myCommand = Nothing
                Catch ex As Exception

                    Label3.Text = "Error!"
                    If mySQLConnection IsNot Nothing Then mySQLConnection.Close()

                End Try


            Case "Edit"
                ' The selected entry's values are copied into Session for the page reached by the
                ' redirect below.
                Me.Session("TEID") = e.ListItem("TEID")
                Me.Session("ProjectID") = e.ListItem("ProjectID")
                Me.Session("ActivityID") = e.ListItem("ActivityID")
                Me.Session("TEDate") = e.ListItem("TEDate")
                Me.Session("TEHours") = e.ListItem("TEHours")
                Me.Session("aHours") = e.ListItem("aHours")

                ' Flags are stored as -1 for "Yes" and 0 for any other text. Note that the Session
                ' keys TEXT and TEPost differ from their column names.
                If e.ListItem("TEBill") = "Yes" Then
                    Me.Session("TEBill") = -1
                Else : Me.Session("TEBill") = 0
                End If
                If e.ListItem("TEOT") = "Yes" Then
                    Me.Session("TEOT") = -1
                Else : Me.Session("TEOT") = 0
                End If
                If e.ListItem("TEXtraWork") = "Yes" Then
                    Me.Session("TEXT") = -1
                Else : Me.Session("TEXT") = 0
                End If
                If e.ListItem("TEPosted") = "Yes" Then
                    Me.Session("TEPost") = -1
                Else : Me.Session("TEPost") = 0
                End If
                Me.Session("TEDescription") = e.ListItem("TEDescription")

                ' This redirect is the only way out of the Edit case, so every Session value must
                ' be set before it.
                RedirectToMobilePage("MobileEditCard.aspx")


        End Select
    End Sub

    Private Sub Form2_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Form2.Activate

    End Sub

    ''' <summary>
    ''' Runs when the delete handler makes frm_del the active form.
    ''' </summary>
    Private Sub frm_del_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles frm_del.Activate
        Label4.Text = "Time Entry Deleted"
    End Sub
End Class
