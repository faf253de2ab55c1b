' Saves one time entry built from the values the earlier cards left in session, then clears those
' values. Page_Load reads the employee, project and activity IDs, the hours, the description and
' the flags from session, and looks up employee and project data. It then chooses bill and cost
' rates from the activity's own rates, a fee schedule, overtime rates or the employee's base
' rates, and inserts a TimeEntry row keyed by a new GUID. The single OleDbConnection is opened and
' closed around each query and closed once more in Finally. lbl_insert shows whether the save
' succeeded.
Imports System.Data.OleDb
Partial Class MobileInsertCard7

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
    ''' Returns a new random GUID in its default hyphenated string form, which Page_Load uses as the
    ''' TEID key.
    ''' </summary>
    Public Function GUID() As String
        Dim newId As System.Guid = System.Guid.NewGuid()
        Return newId.ToString()
    End Function

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Writing command string to insert to the TimeEntry table

        Dim ConnString As String = Session("gs_ConnectString")
        Dim Conn As New OleDbConnection(ConnString)
        Dim strGUID As String
        Dim EmployeeID As String
        Dim TEDate As String
        Dim ProjectID As String
        Dim ActivityID As String
        Dim aHours As Double
        Dim bHours As Double
        Dim TEDescription As String
        Dim TEBillable As Integer
        Dim TEXT As Integer
        Dim TEOT As Integer
        Dim TEAPP As Integer
        Dim CostRate As Double
        Dim BillRate As Double
        Dim EmpCostRate As Double
        Dim EmpBillRate As Double
        Dim fsid As String
        Dim fsSql As String
        Dim rsfs As OleDbDataReader
        Dim strTemp As String
        Dim tempSQlString As String
        Dim EmpOTBillRate As Double
        Dim EmpOTCostRate As Double
        Dim isSub As Integer
        Dim ACRate As Integer
        Dim ProjectName As String
        ' The session values are converted into typed locals here, before the Try block. aHours is
        ' the value MobileInsertCard5 validated into Session("ahrs").
        strGUID = GUID()
        EmployeeID = Session("UserID")
        TEDate = Trim(Session("TEDate"))
        ProjectID = Session("Prj_val")
        ActivityID = Session("Act_val")
        aHours = Session("ahrs")
        bHours = Session("bhrs")
        TEDescription = Session("TEDescription")

        If Session("Billable") <> "" Then  'this is for the rare case if someone alt-addresses the card then ignores the box.
            TEBillable = (Session("Billable"))
        Else
            TEBillable = Session("Act_Billable")
        End If
        ' OT, XT and App default to 0 when empty. Their values are later written into the SQL text
        ' as integers, with App going to the TEPosted column.
        If Session("OT") <> "" Then
            TEOT = (Session("OT"))
        Else
            TEOT = 0
        End If
        If Session("XT") <> "" Then
            TEXT = (Session("XT"))
        Else
            TEXT = 0
        End If
        If Session("App") <> "" Then
            TEAPP = (Session("App"))
        Else
            TEAPP = 0
        End If

        Try
            ' Employee, Project and Activity are listed with no join conditions, so the query
            ' returns a row only when all three IDs exist. If any ID is missing, the loop below
            ' never runs, and fsid, ACRate and the employee rates keep their defaults.
            Dim comString1 As String = "SELECT E.EmpBillRate,E.EmpCostRate,E.EmpOTCostRate, E.EmpOTBillRate,E.IsSub,p.ProjectName,p.FSID,p.ACRateSwitch  FROM Employee E, Project p,Activity a " _
                                        & " WHERE(E.EmployeeID = ? " _
                                        & " AND p.ProjectID = ? " _
                                        & " AND a.ActivityID= ?)"

            Conn.Open()
            Dim Cmd As New OleDbCommand(comString1, Conn)
            Cmd.Parameters.AddWithValue("?", EmployeeID & "")
            Cmd.Parameters.AddWithValue("?", ProjectID & "")
            Cmd.Parameters.AddWithValue("?", ActivityID & "")
            Dim rsEmployeeProject As OleDbDataReader = Cmd.ExecuteReader

            ' Each row overwrites the locals, so the last row read wins. A null EmpBillRate,
            ' EmpCostRate, IsSub or ACRateSwitch becomes "" after & "", which cannot convert to a
            ' number and sends control to the Catch. Null overtime rates are skipped and stay 0.
            Do While rsEmployeeProject.Read()
                fsid = rsEmployeeProject("FSID") & ""
                EmpBillRate = rsEmployeeProject("EmpBillRate") & ""
                EmpCostRate = rsEmployeeProject("EmpCostRate") & ""
                isSub = rsEmployeeProject("IsSub") & ""
                If IsDBNull(rsEmployeeProject("EmpOTBillRate")) = False Then
                    EmpOTBillRate = (rsEmployeeProject("EmpOTBillRate"))
                Else
                End If
                If IsDBNull(rsEmployeeProject("EmpOTCostRate")) = False Then
                    EmpOTCostRate = (rsEmployeeProject("EmpOTCostRate"))
                Else
                End If
                ProjectName = rsEmployeeProject("ProjectName") & ""
                ACRate = rsEmployeeProject("ACRateSwitch") & ""

            Loop

            rsEmployeeProject.Close()
            Conn.Close()

            ' An ACRateSwitch of -1 takes the rates from the activity itself. Otherwise the rates
            ' come from the project's fee schedule when the project has one. With neither, both
            ' rates stay 0 until the fallback after done.
            If ACRate = -1 Then
                Dim ActivitySql As String = "SELECT AC_CostRate, AC_BillRate FROM Activity WHERE ActivityID = ?"
                Conn.Open()
                Dim actcmd As New OleDbCommand(ActivitySql, Conn)
                actcmd.Parameters.AddWithValue("?", ActivityID & "")
                Dim actRs As OleDbDataReader = actcmd.ExecuteReader
                Do While actRs.Read()
                    BillRate = actRs("AC_BillRate")
                    CostRate = actRs("AC_CostRate")
                Loop
                actRs.Close()
                Conn.Close()

            Else

                If fsid <> "" Then
                    ' A fee schedule row matches when it names the activity directly or through an
                    ' activity group, and the employee directly or through an employee group. The
                    ' five placeholders are filled in this order: FSID, ActivityID twice,
                    ' EmployeeID twice.
                    fsSql = "SELECT FeeScheduleDetail.FSID, FeeScheduleDetail.ActivityID, FeeScheduleDetail.FSBillRate, FeeScheduleDetail.FSCostRate, FeeScheduleDetail.FSOTMulti, "
                    fsSql = fsSql & "FeeScheduleDetail.EmployeeID, FeeScheduleDetail.FSDirectMulti, FeeScheduleDetail.EGID, FeeScheduleDetail.AGID, FeeScheduleDetail.FSBRMarkup, FeeScheduleDetail.FSMinHours, "
                    fsSql = fsSql & "ActivityGroupDetail.ActivityID , EmployeeGroupDetail.EmployeeID, "
                    fsSql = fsSql & "Employee.EmpBillRate, Employee.EmpCostRate, Employee.EmpOTCostRate, "
                    fsSql = fsSql & "Employee.EmpOTBillRate, Employee1.EmpBillRate, Employee1.EmpOTCostRate "
                    fsSql = fsSql & " FROM Employee RIGHT JOIN (((FeeScheduleDetail LEFT JOIN ActivityGroupDetail "
                    fsSql = fsSql & "ON FeeScheduleDetail.AGID = ActivityGroupDetail.AGID) LEFT JOIN EmployeeGroupDetail ON "
                    fsSql = fsSql & "FeeScheduleDetail.EGID = EmployeeGroupDetail.EGID) LEFT JOIN Employee As Employee1 ON "
                    fsSql = fsSql & "FeeScheduleDetail.EmployeeID = Employee1.EmployeeID) ON "
                    fsSql = fsSql & "Employee.EmployeeID = EmployeeGroupDetail.EmployeeID "
                    fsSql = fsSql & " WHERE ((FSID = ?) "
                    fsSql = fsSql & " AND ((FeeScheduleDetail.ActivityID = ? OR "
                    fsSql = fsSql & "ActivityGroupDetail.ActivityID = ?) AND "
                    fsSql = fsSql & "(FeeScheduleDetail.EmployeeID = ? OR "
                    fsSql = fsSql & "EmployeeGroupDetail.EmployeeID = ?)))" ' can use OR between two condition like above.
                    Conn.Open()
                    Dim fscmd As New OleDbCommand(fsSql, Conn)
                    fscmd.Parameters.AddWithValue("?", fsid & "")
                    fscmd.Parameters.AddWithValue("?", ActivityID & "")
                    fscmd.Parameters.AddWithValue("?", ActivityID & "")
                    fscmd.Parameters.AddWithValue("?", EmployeeID & "")
                    fscmd.Parameters.AddWithValue("?", EmployeeID & "")

                    ' ExecuteScalar runs the same query once just to see whether any row matches.
                    ' With no match it returns Nothing, and the jump to done skips the reader so
                    ' the rates stay 0.
                    strTemp = fscmd.ExecuteScalar()
                    If strTemp = Nothing Then
                        GoTo done
                    End If

                    rsfs = fscmd.ExecuteReader
                    ' If several fee schedule rows match, the last one read sets both rates.
                    Do While rsfs.Read()
                        BillRate = rsfs("FSBillRate")
                        CostRate = rsfs("FSCostRate")
                    Loop
                    rsfs.Close()

                    Conn.Close()
                End If
            End If
' done is reached after a normal rate lookup and also from the scalar check that found no match.
' For overtime entries, each rate is raised to the employee's overtime rate when that is higher.
' For example, a fee schedule bill rate of 100 and cost rate of 60, with an OT bill rate of 120
' and OT cost rate of 50, gives a bill rate of 120 and a cost rate of 60.
done:
            'OT
            If Session("OT") = "-1" Then
                If EmpOTBillRate > BillRate Then
                    BillRate = EmpOTBillRate
                End If

                If EmpOTCostRate > CostRate Then
                    CostRate = EmpOTCostRate
                End If
            End If
            ' The employee's base rates replace the current ones only when both are 0. A single
            ' zero rate is kept, so a bill rate of 0 with a cost rate of 40 stays as it is.
            If CostRate = 0 And BillRate = 0 Then 'if the rates stay 0 after OT feeSchedule process, then
                BillRate = EmpBillRate
                CostRate = EmpCostRate
            End If
            ' Hours, rates and LastUpdated are parameters, so the server's culture does not change them.
            If Session("gs_DataProvider") = "JET" Then
                ' TEID, TeBill, TEXtraWork, TEOT, TEPosted and IsSub are written into the SQL text
                ' from the GUID and integer locals, and every other value goes through the eleven
                ' ? placeholders. TeHours receives bHours, while the aHours column receives
                ' aHours.
                tempSQlString = "INSERT INTO TimeEntry(TEID,EmployeeId,ProjectId,ActivityId,TeHours, TeDescription,TeDate,TeBill,TeBillRate,TeCostRate,ProjectName, TEXtraWork, TEOT,TEPosted,aHours,IsSub,LastUpdated) VALUES('" & strGUID & "',?,  ?,?,   ?,?,? ,  " & CStr(TEBillable) & ",?,?, ? ," & CStr(TEXT) & "," & CStr(TEOT) & "," & CStr(TEAPP) & ", ? ," & CStr(isSub) & ",?) "

                ' Closing and reopening gives the insert a freshly opened connection whichever
                ' path led here, including the GoTo path, where the fee schedule query had left
                ' the connection open.
                rsEmployeeProject.Close()
                Conn.Close()
                Conn.Open()
                Dim Cmd2 As New OleDbCommand(tempSQlString, Conn)
                ' Order must match the placeholders: EmployeeID, ProjectID, ActivityID, bHours,
                ' TeDescription, TeDate, BillRate, CostRate, ProjectName, aHours, Now.
                Cmd2.Parameters.AddWithValue("?", EmployeeID & "")
                Cmd2.Parameters.AddWithValue("?", ProjectID & "")
                Cmd2.Parameters.AddWithValue("?", ActivityID & "")
                Cmd2.Parameters.AddWithValue("?", bHours)
                Cmd2.Parameters.AddWithValue("?", TEDescription & "")
                Cmd2.Parameters.AddWithValue("?", TEDate & "")
                Cmd2.Parameters.AddWithValue("?", BillRate)
                Cmd2.Parameters.AddWithValue("?", CostRate)
                Cmd2.Parameters.AddWithValue("?", ProjectName & "")
                Cmd2.Parameters.AddWithValue("?", aHours)
                Cmd2.Parameters.AddWithValue("?", Now())
                Cmd2.ExecuteNonQuery()

                lbl_insert.Text = "Time Entry Entered Successfully!!"
            Else
                ' Else means MS SQL
                tempSQlString = "INSERT INTO TimeEntry(TEID,EmployeeId,ProjectId,ActivityId,TeHours, TeDescription,TeDate,TeBill,TeBillRate,TeCostRate,ProjectName, TEXtraWork, TEOT,TEPosted,aHours,IsSub,LastUpdated) VALUES('" & strGUID & "',?,  ?,?,   ?,?,? ,  " & CStr(TEBillable) & ",?,?, ? ," & CStr(TEXT) & "," & CStr(TEOT) & "," & CStr(TEAPP) & ", ?," & CStr(isSub) & ",?) "

                ' The SQL Server branch runs the same statement with the same parameters in the
                ' same order as the JET branch; only the whitespace in the SQL text differs.
                rsEmployeeProject.Close()
                Conn.Close()
                Conn.Open()
                Dim Cmd2 As New OleDbCommand(tempSQlString, Conn)
                Cmd2.Parameters.AddWithValue("?", EmployeeID & "")
                Cmd2.Parameters.AddWithValue("?", ProjectID & "")
                Cmd2.Parameters.AddWithValue("?", ActivityID & "")
                Cmd2.Parameters.AddWithValue("?", bHours)
                Cmd2.Parameters.AddWithValue("?", TEDescription & "")
                Cmd2.Parameters.AddWithValue("?", TEDate & "")
                Cmd2.Parameters.AddWithValue("?", BillRate)
                Cmd2.Parameters.AddWithValue("?", CostRate)
                Cmd2.Parameters.AddWithValue("?", ProjectName & "")
                Cmd2.Parameters.AddWithValue("?", aHours)
                Cmd2.Parameters.AddWithValue("?", Now())

                Cmd2.ExecuteNonQuery()

                lbl_insert.Text = "Time Entry Entered Successfully!!"


            End If

        Catch ex As Exception
            ' Any failure in the lookups or the insert ends here, so the user sees only this
            ' message and none of the exception's detail.
            lbl_insert.Text = "Error! Time Entry failed to save."
        Finally
            Conn.Close()
        End Try

        'clear all session variables to make it true and correct testing.
        Session("Prj_val") = ""
        ' These session values are cleared whether or not the insert succeeded, so a retry needs
        ' the earlier cards to set them again. UserID, TEDate, gs_ConnectString and Act_Billable
        ' are kept.
        Session("Act_val") = ""
        Session("Billable") = ""
        Session("OT") = ""
        Session("XT") = ""
        Session("App") = ""
        Session("ahrs") = ""
        Session("bhrs") = ""
        Session("TEDescription") = ""


    End Sub


    Private Sub Form1_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Form1.Activate

    End Sub
End Class
