' Saves changes to an existing time entry from values that earlier pages left in session state,
' then reports the result in Label1. Page_Load reads the flags, IDs, hours and description from
' session and looks up the employee's and project's rates. It then picks the rates to store: the
' activity's rates when the project's switch is on, otherwise the first matching fee schedule row,
' and the employee's own rates when both rates are still zero. A single OleDbConnection is opened
' and closed around each query in turn, the UPDATE is keyed by the session's TEID, and the Finally
' block clears the entry's session values whatever happens.
Imports System.Web.UI
Imports System.Web.UI.MobileControls
Imports System
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Math
Imports System.Web
Imports System.Web.HttpUtility

''' <summary>
''' The page has no postback handlers of its own: all the work runs in Page_Load on every request,
''' so the session must already hold the entry's values and TEID.
''' </summary>
Public Class MobileEditCard7
   Inherits System.Web.UI.MobileControls.MobilePage
   Implements System.Web.SessionState.IRequiresSessionState

   Protected WithEvents Label1 As System.Web.UI.MobileControls.Label
   Protected WithEvents Link1 As System.Web.UI.MobileControls.Link
   Protected WithEvents Link2 As System.Web.UI.MobileControls.Link
   Protected WithEvents Form1 As System.Web.UI.MobileControls.Form

   ''' <summary>
   ''' Gives typed access to the request's profile by casting it to DefaultProfile.
   ''' </summary>
   Protected ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile
      Get
         Return CType(Me.Context.Profile, Global.System.Web.Profile.DefaultProfile)
      End Get
   End Property

   Protected ReadOnly Property ApplicationInstance() As Global.ASP.global_asax
      Get
         Return CType(Me.Context.ApplicationInstance, Global.ASP.global_asax)
      End Get
   End Property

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

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        ' Get DB connection string from Session state variable
        Dim myConnString As String
        myConnString = Session("gs_ConnectString")
        ' The connection is created before the Try so that the Finally block can close it
        ' whichever step fails; it is opened and closed once per query below.
        Dim myConnection As New OleDbConnection(myConnString)
        Dim BillFlag, OTFlag, XTFlag, PostFlag As Integer

        Try
            ' An empty session value counts as unset, so a choice such as the -1 or 0 stored by
            ' frm_MobileInsert6's List1 handler wins over the stored entry's TEBill value.
            If Session("Billable") <> "" Then
                BillFlag = Session("Billable")
            Else
                BillFlag = Session("TEBill")
            End If

            ' Overtime, extra work and posted flags keep the entry's own values when unset.
            If Session("OT") <> "" Then
                OTFlag = Session("OT")
            Else
                OTFlag = Session("TEOT")
            End If

            If Session("XT") <> "" Then
                XTFlag = Session("XT")
            Else
                XTFlag = Session("TEXT")
            End If

            If Session("App") <> "" Then
                PostFlag = Session("App")
            Else
                PostFlag = Session("TEPost")
            End If

            Dim EmployeeID As String
            EmployeeID = Session("UserID")
            Dim SelDate As String
            SelDate = Session("Sel_date")

            Dim ProjectID As String
            ProjectID = Session("ProjectID")

            Dim ActivityID As String
            ActivityID = Session("ActivityID")

            ' Both values are converted to Double from session; bhrs is written to TeHours and
            ' ahrs to aHours.
            Dim ahrs, bhrs As Double
            ahrs = Session("ahrs")
            bhrs = Session("bhrs")

            Dim TEDesc As String
            TEDesc = Session("TEDescription")

            Dim FSID As String
            Dim ProjectName As String
            Dim EmpBillRate As Double
            Dim EmpCostRate As Double
            Dim ACRate As Integer
            Dim BillRate As Double
            Dim CostRate As Double

            'Have to establish rates base on Project first,then Activity.
            Dim EmpProjQry As String = "SELECT E.EmpBillRate,E.EmpCostRate,p.ProjectName, p.FSID,p.ACRateSwitch FROM Employee E, Project p,Activity a "
            ' Activity is joined with no condition, so it only makes the lookup return no row when
            ' ActivityID does not exist; none of its columns are read.
            EmpProjQry += " WHERE(E.EmployeeID = ? "
            EmpProjQry += " AND p.ProjectID = ? "
            EmpProjQry += " AND a.ActivityID= ?)"
            myConnection.Open()
            Dim myEmpProjCommand As New OleDbCommand(EmpProjQry, myConnection)
            ' OleDb matches ? placeholders by position, not by name, so the values must follow the
            ' order of the WHERE clause; appending an empty string turns a missing session value
            ' into an empty string.
            myEmpProjCommand.Parameters.AddWithValue("?", EmployeeID & "")
            myEmpProjCommand.Parameters.AddWithValue("?", ProjectID & "")
            myEmpProjCommand.Parameters.AddWithValue("?", ActivityID & "")
            Dim myEmpProjReader As OleDbDataReader = myEmpProjCommand.ExecuteReader()

            ' If nothing matches, FSID stays Nothing and the switch and rates stay 0, so the fee
            ' schedule is skipped and the entry is saved with zero rates.
            Do While myEmpProjReader.Read()

                ' If several rows come back, the values from the last row read are kept.
                FSID = myEmpProjReader("FSID") & ""
                EmpBillRate = myEmpProjReader("EmpBillRate") & ""
                EmpCostRate = myEmpProjReader("EmpCostRate") & ""
                ProjectName = myEmpProjReader("ProjectName") & ""
                ACRate = myEmpProjReader("ACRateSwitch") & ""

            Loop
            myEmpProjReader.Close()
            myConnection.Close()

            ' -1 is the true value of the project's switch, and it means the activity's own rates
            ' are used and the fee schedule is not consulted; if the activity row is missing, both
            ' rates stay 0 and fall back to the employee rates below.
            If ACRate = -1 Then 'Activity Rate Switch ON
                Dim ActRateSQL As String = "SELECT AC_CostRate, AC_BillRate FROM Activity WHERE ActivityID = ?"

                Dim myActRateReader As OleDb.OleDbDataReader
                myConnection.Open()
                Dim myActRateCommand As New OleDb.OleDbCommand(ActRateSQL, myConnection)
                myActRateCommand.Parameters.AddWithValue("?", ActivityID & "")
                myActRateReader = myActRateCommand.ExecuteReader()
                Do While myActRateReader.Read
                    BillRate = myActRateReader.Item("AC_BillRate")
                    CostRate = myActRateReader.Item("AC_CostRate")

                Loop
                myActRateReader.Close()
                myConnection.Close()
                myActRateCommand = Nothing

            ElseIf FSID = "" Then 'There is no match FSID between Employee and Project

            Else

                ' Finds fee schedule rows for this FSID whose activity matches directly or through
                ' an activity group, and whose employee matches directly or through an employee
                ' group.
                Dim FeeSQL As String
                FeeSQL = "SELECT FeeScheduleDetail.FSID, FeeScheduleDetail.ActivityID, FeeScheduleDetail.FSBillRate, FeeScheduleDetail.FSCostRate, FeeScheduleDetail.FSOTMulti, "
                FeeSQL += "FeeScheduleDetail.EmployeeID, FeeScheduleDetail.FSDirectMulti, FeeScheduleDetail.EGID, FeeScheduleDetail.AGID, FeeScheduleDetail.FSBRMarkup, FeeScheduleDetail.FSMinHours, "
                FeeSQL += "ActivityGroupDetail.ActivityID , EmployeeGroupDetail.EmployeeID, "
                FeeSQL += "Employee.EmpBillRate, Employee.EmpCostRate, Employee.EmpOTCostRate, "
                FeeSQL += "Employee.EmpOTBillRate, Employee1.EmpBillRate, Employee1.EmpOTCostRate "
                FeeSQL += "FROM Employee RIGHT JOIN (((FeeScheduleDetail LEFT JOIN ActivityGroupDetail "
                FeeSQL += "ON FeeScheduleDetail.AGID = ActivityGroupDetail.AGID) LEFT JOIN EmployeeGroupDetail ON "
                FeeSQL += "FeeScheduleDetail.EGID = EmployeeGroupDetail.EGID) LEFT JOIN Employee As Employee1 ON "
                FeeSQL += "FeeScheduleDetail.EmployeeID = Employee1.EmployeeID) ON "
                FeeSQL += "Employee.EmployeeID = EmployeeGroupDetail.EmployeeID "
                FeeSQL += " WHERE ((FSID = ?) "
                FeeSQL += " AND ((FeeScheduleDetail.ActivityID = ? OR "
                FeeSQL += "ActivityGroupDetail.ActivityID = ?) AND "
                FeeSQL += "(FeeScheduleDetail.EmployeeID = ? OR "
                FeeSQL += "EmployeeGroupDetail.EmployeeID = ?)))"

                myConnection.Open()
                Dim myFeeCommand As New OleDbCommand(FeeSQL, myConnection)
                ' The five positional values are FSID, then ActivityID for both activity tests,
                ' then EmployeeID for both employee tests.
                myFeeCommand.Parameters.AddWithValue("?", FSID & "")
                myFeeCommand.Parameters.AddWithValue("?", ActivityID & "")
                myFeeCommand.Parameters.AddWithValue("?", ActivityID & "")
                myFeeCommand.Parameters.AddWithValue("?", EmployeeID & "")
                myFeeCommand.Parameters.AddWithValue("?", EmployeeID & "")
                Dim myFeeReader As OleDbDataReader = myFeeCommand.ExecuteReader()
                Do While myFeeReader.Read()
                    ' A null rate reads as an empty string here and leaves the earlier value, 0,
                    ' in place.
                    If myFeeReader("FSBillRate") & "" <> "" Then 'preset according to the following criteria
                        BillRate = myFeeReader("FSBillRate")
                    End If

                    If myFeeReader("FSCostRate") & "" <> "" Then 'preset according to the following criteria
                        CostRate = myFeeReader("FSCostRate")
                    End If
                    ' Only the first row returned is used, so the query's row order decides which
                    ' rates apply.
                    Exit Do 'Get the one with highest priority
                Loop
                myFeeReader.Close()
                myConnection.Close()

            End If

            ' The fallback needs both rates to be zero: a fee row giving bill 120 and cost 0 keeps
            ' 120 and 0, while 0 and 0 becomes the employee's bill and cost rates. The empty-FSID
            ' branch leaves both rates at 0, so it always lands here.
            If BillRate = 0 And CostRate = 0 Then 'BQFM00010095 
                BillRate = EmpBillRate
                CostRate = EmpCostRate
            End If

            Dim SQLstring As String

            ' JET gets TEID as a Guid parameter; other providers get TEID as a "{...}" string.
            If Session("gs_DataProvider") = "JET" Then

                ' Flags go into the SQL text; hours, rates and the time are parameters, so parameter
                ' order is ProjectID, ActivityID, bhrs, TEDesc, SelDate, BillRate, CostRate, ProjectName,
                ' ahrs, Now, TEID.
                SQLstring = "UPDATE TimeEntry SET ProjectId = ?,ActivityID = ?, " &
                          " TeHours = ?,TeDescription = ?, " &
                          " TeDate = ?,TeBill = " & BillFlag & ", " &
                          " TeBillRate = ?,TeCostRate = ?, " &
                          " ProjectName = ?,TEXtraWork = " & XTFlag & ", " &
                          " TEOT = " & OTFlag & ",TEPosted= " & PostFlag & " , aHours = ?, " &
                          " LastUpdated = ?" &
                          " WHERE TEID = ? "
                'GreatPlains does not require the modifiedby field.
                myEmpProjReader.Close()


                ' Closing an already closed OleDbConnection does nothing, so this close-then-open
                ' leaves a freshly opened connection whichever branch ran before.
                myConnection.Close()
                myConnection.Open()
                Dim myUpdateCommand As New OleDbCommand(SQLstring, myConnection)
                myUpdateCommand.Parameters.AddWithValue("?", ProjectID & "")
                myUpdateCommand.Parameters.AddWithValue("?", ActivityID & "")
                myUpdateCommand.Parameters.AddWithValue("?", bhrs)
                myUpdateCommand.Parameters.AddWithValue("?", TEDesc & "")
                myUpdateCommand.Parameters.AddWithValue("?", SelDate & "")
                myUpdateCommand.Parameters.AddWithValue("?", BillRate)
                myUpdateCommand.Parameters.AddWithValue("?", CostRate)
                myUpdateCommand.Parameters.AddWithValue("?", ProjectName & "")
                myUpdateCommand.Parameters.AddWithValue("?", ahrs)
                myUpdateCommand.Parameters.AddWithValue("?", Now)
                ' The Guid constructor accepts the usual string forms with or without braces; a
                ' TEID that is not a GUID throws here, and the Catch then shows the error instead
                ' of the success text.
                myUpdateCommand.Parameters.AddWithValue("?", New Guid(CStr(Session("TEID"))))
                myUpdateCommand.ExecuteNonQuery()

                Label1.Text = "Time Entry was updated sucessfully!"

            Else

                ' Same statement and parameter order as the JET branch, and here too the Integer
                ' flags are written into the text, so a BillFlag of -1 gives TeBill = -1; only the
                ' TEID binding differs.
                SQLstring = "UPDATE TimeEntry SET ProjectId = ?,ActivityID = ?, " &
                          " TeHours = ?,TeDescription = ?, " &
                          " TeDate = ?,TeBill = " & BillFlag & ", " &
                          " TeBillRate = ?,TeCostRate = ?, " &
                          " ProjectName = ?,TEXtraWork = " & XTFlag & ", " &
                          " TEOT = " & OTFlag & ",TEPosted= " & PostFlag & " , aHours = ?, " &
                          " LastUpdated = ? " &
                          " WHERE TEID = ? "

                myEmpProjReader.Close()


                myConnection.Close()
                myConnection.Open()
                Dim myUpdateCommand As New OleDbCommand(SQLstring, myConnection)
                myUpdateCommand.Parameters.AddWithValue("?", ProjectID & "")
                myUpdateCommand.Parameters.AddWithValue("?", ActivityID & "")
                myUpdateCommand.Parameters.AddWithValue("?", bhrs)
                myUpdateCommand.Parameters.AddWithValue("?", TEDesc & "")
                myUpdateCommand.Parameters.AddWithValue("?", SelDate & "")
                myUpdateCommand.Parameters.AddWithValue("?", BillRate)
                myUpdateCommand.Parameters.AddWithValue("?", CostRate)
                myUpdateCommand.Parameters.AddWithValue("?", ProjectName & "")
                myUpdateCommand.Parameters.AddWithValue("?", ahrs)
                myUpdateCommand.Parameters.AddWithValue("?", Now)
                ' TEID is sent as text wrapped in braces, so the key is compared as a braced GUID
                ' string.
                myUpdateCommand.Parameters.AddWithValue("?", "{" & Session("TEID") & "}")
                myUpdateCommand.ExecuteNonQuery()
                Label1.Text = "Time Entry was updated sucessfully!"
            End If


        Catch myException As Exception
            ' Catch exception here
            Label1.Text = "Error! " & myException.Message
        Finally
            ' Runs after success or failure: the entry fields and the picks and flags are cleared
            ' so a retry needs them set again, while TEID is kept.
            myConnection.Close()

            ' Only the entry and choice keys are reset; TEBill, TEOT, TEXT, TEPost and
            ' gs_ConnectString stay, so the fallback flags read at the top are still there on the
            ' next request.
            Session("Sel_date") = ""
            Session("ProjectID") = ""
            Session("ActivityID") = ""
            Session("ahrs") = ""
            Session("bhrs") = ""
            Session("TEDescription") = ""
            Session("Prj_val") = ""
            Session("Act_val") = ""
            Session("Billable") = ""
            Session("OT") = ""
            Session("XT") = ""
            Session("App") = ""

        End Try

    End Sub

    Private Sub Form1_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Form1.Activate


    End Sub

End Class
