Imports System.Web.UI
Imports System.Web.UI.MobileControls
Imports System
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Math
Imports System.Web
Imports System.Web.HttpUtility

''' <summary>
''' Saves the edited time entry from session values, taking bill and cost rates from the activity,
''' the fee schedule or the employee.
''' </summary>
Public Class MobileEditCard7
   Inherits System.Web.UI.MobileControls.MobilePage
   Implements System.Web.SessionState.IRequiresSessionState

   Protected WithEvents Label1 As System.Web.UI.MobileControls.Label
   Protected WithEvents Link1 As System.Web.UI.MobileControls.Link
   Protected WithEvents Link2 As System.Web.UI.MobileControls.Link
   Protected WithEvents Form1 As System.Web.UI.MobileControls.Form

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
        Dim myConnection As New OleDbConnection(myConnString)
        Dim num1, num2, num3, Flag2 As Integer

        ' Any failure, including a session value that won't convert to a number, lands in Catch
        ' and is shown in Label1.
        Try
            ' An empty or missing value counts as unset; Billable set on the flag page takes
            ' precedence over the entry's stored TEBill.
            If Session("Billable") <> "" Then
                num1 = Session("Billable")
            Else
                num1 = Session("TEBill")
            End If

            ' Overtime, extra work and posted flags keep the entry's own values when unset.
            If Session("OT") <> "" Then
                num2 = Session("OT")
            Else
                num2 = Session("TEOT")
            End If

            If Session("XT") <> "" Then
                num3 = Session("XT")
            Else
                num3 = Session("TEXT")
            End If

            If Session("App") <> "" Then
                Flag2 = Session("App")
            Else
                Flag2 = Session("TEPost")
            End If

            Dim EmployeeID As String
            EmployeeID = Session("UserID")
            Dim SelDate As String
            SelDate = Session("Sel_date")

            Dim ProjectID As String
            ProjectID = Session("ProjectID")

            Dim ActivityID As String
            ActivityID = Session("ActivityID")

            Dim ahrs, bhrs As Double
            ' Finally resets these to "", so a load before they are set again fails here with a
            ' conversion error.
            ahrs = Session("ahrs")
            bhrs = Session("bhrs")

            Dim TEDesc As String
            TEDesc = Session("TEDescription")

            Dim FSIDa As String
            Dim ProjNamea As String
            Dim ProjBRa As Double
            Dim ProjCRa As Double
            Dim ProjACa As Integer
            Dim ActBRa As Double
            Dim ActCRa As Double

            'Have to establish rates base on Project first,then Activity.
            Dim Qrya As String = "SELECT E.EmpBillRate,E.EmpCostRate,p.ProjectName, p.FSID,p.ACRateSwitch FROM Employee E, Project p,Activity a "
            ' There are no join conditions: a row comes back only when all three IDs exist, and
            ' the loop keeps the last row's values.
            Qrya += " WHERE(E.EmployeeID = ? "
            Qrya += " AND p.ProjectID = ? "
            Qrya += " AND a.ActivityID= ?)"
            myConnection.Open()
            Dim myCommanda As New OleDbCommand(Qrya, myConnection)
            myCommanda.Parameters.AddWithValue("?", EmployeeID & "")
            myCommanda.Parameters.AddWithValue("?", ProjectID & "")
            myCommanda.Parameters.AddWithValue("?", ActivityID & "")
            Dim myReadera As OleDbDataReader = myCommanda.ExecuteReader()

            ' If nothing matches, FSIDa stays Nothing and the switch and rates stay 0, so the fee
            ' schedule is skipped and the entry is saved with zero rates.
            Do While myReadera.Read()

                FSIDa = myReadera("FSID") & ""
                ' Appending "" turns DBNull into an empty string; for the numeric fields that
                ' string then fails conversion and ends in Catch.
                ProjBRa = myReadera("EmpBillRate") & ""
                ProjCRa = myReadera("EmpCostRate") & ""
                ProjNamea = myReadera("ProjectName") & ""
                ProjACa = myReadera("ACRateSwitch") & ""

            Loop
            myReadera.Close()
            myConnection.Close()

            ' -1 is the VB True value: the activity's own rates replace the employee's.
            If ProjACa = -1 Then 'Activity Rate Switch ON
                Dim SQLStringj As String = "SELECT AC_CostRate, AC_BillRate FROM Activity WHERE ActivityID = ?"

                Dim myReaderj As OleDb.OleDbDataReader
                myConnection.Open()
                Dim myCommandj As New OleDb.OleDbCommand(SQLStringj, myConnection)
                myCommandj.Parameters.AddWithValue("?", ActivityID & "")
                myReaderj = myCommandj.ExecuteReader()
                Do While myReaderj.Read
                    ActBRa = myReaderj.Item("AC_BillRate")
                    ActCRa = myReaderj.Item("AC_CostRate")

                Loop
                myReaderj.Close()
                myConnection.Close()
                myCommandj = Nothing

            ElseIf FSIDa = "" Then 'There is no match FSID between Employee and Project

            Else

                Dim StrSQLf As String
                ' Fee schedule rows match this FSID plus the activity, directly or through an
                ' activity group, and the employee, directly or through an employee group.
                StrSQLf = "SELECT FeeScheduleDetail.FSID, FeeScheduleDetail.ActivityID, FeeScheduleDetail.FSBillRate, FeeScheduleDetail.FSCostRate, FeeScheduleDetail.FSOTMulti, "
                StrSQLf += "FeeScheduleDetail.EmployeeID, FeeScheduleDetail.FSDirectMulti, FeeScheduleDetail.EGID, FeeScheduleDetail.AGID, FeeScheduleDetail.FSBRMarkup, FeeScheduleDetail.FSMinHours, "
                StrSQLf += "ActivityGroupDetail.ActivityID , EmployeeGroupDetail.EmployeeID, "
                StrSQLf += "Employee.EmpBillRate, Employee.EmpCostRate, Employee.EmpOTCostRate, "
                StrSQLf += "Employee.EmpOTBillRate, Employee1.EmpBillRate, Employee1.EmpOTCostRate "
                StrSQLf += "FROM Employee RIGHT JOIN (((FeeScheduleDetail LEFT JOIN ActivityGroupDetail "
                StrSQLf += "ON FeeScheduleDetail.AGID = ActivityGroupDetail.AGID) LEFT JOIN EmployeeGroupDetail ON "
                StrSQLf += "FeeScheduleDetail.EGID = EmployeeGroupDetail.EGID) LEFT JOIN Employee As Employee1 ON "
                StrSQLf += "FeeScheduleDetail.EmployeeID = Employee1.EmployeeID) ON "
                StrSQLf += "Employee.EmployeeID = EmployeeGroupDetail.EmployeeID "
                StrSQLf += " WHERE ((FSID = ?) "
                StrSQLf += " AND ((FeeScheduleDetail.ActivityID = ? OR "
                StrSQLf += "ActivityGroupDetail.ActivityID = ?) AND "
                StrSQLf += "(FeeScheduleDetail.EmployeeID = ? OR "
                StrSQLf += "EmployeeGroupDetail.EmployeeID = ?)))"

                myConnection.Open()
                Dim myCommandf As New OleDbCommand(StrSQLf, myConnection)
                ' OLE DB binds "?" by position, so the values must follow placeholder order: FSID,
                ' activity twice, employee twice.
                myCommandf.Parameters.AddWithValue("?", FSIDa & "")
                myCommandf.Parameters.AddWithValue("?", ActivityID & "")
                myCommandf.Parameters.AddWithValue("?", ActivityID & "")
                myCommandf.Parameters.AddWithValue("?", EmployeeID & "")
                myCommandf.Parameters.AddWithValue("?", EmployeeID & "")
                Dim myReaderf As OleDbDataReader = myCommandf.ExecuteReader()
                Do While myReaderf.Read()
                    ' A blank column leaves that rate as it was, so one fee rate can be set while
                    ' the other stays 0.
                    If myReaderf("FSBillRate") & "" <> "" Then 'preset according to the following criteria
                        ActBRa = myReaderf("FSBillRate")
                    End If

                    If myReaderf("FSCostRate") & "" <> "" Then 'preset according to the following criteria
                        ActCRa = myReaderf("FSCostRate")
                    End If
                    ' Only the first row returned is used; with no ORDER BY the provider decides
                    ' which row comes first.
                    Exit Do 'Get the one with highest priority
                Loop
                myReaderf.Close()
                myConnection.Close()

            End If

            ' Employee rates apply only when both rates are 0; e.g. fee bill 120 with cost 0 keeps
            ' 120 and 0.
            If ActBRa = 0 And ActCRa = 0 Then 'BQFM00010095 
                ActBRa = ProjBRa
                ActCRa = ProjCRa
            End If

            Dim SQLstring As String

            ' JET gets TEID as a Guid parameter; other providers get TEID as a "{...}" string.
            If Session("gs_DataProvider") = "JET" Then

                ' Flags go into the SQL text; hours, rates and the time are parameters, so parameter
                ' order is ProjectID, ActivityID, bhrs, TEDesc, SelDate, ActBRa, ActCRa, ProjNamea,
                ' ahrs, Now, TEID.
                SQLstring = "UPDATE TimeEntry SET ProjectId = ?,ActivityID = ?, " &
                          " TeHours = ?,TeDescription = ?, " &
                          " TeDate = ?,TeBill = " & num1 & ", " &
                          " TeBillRate = ?,TeCostRate = ?, " &
                          " ProjectName = ?,TEXtraWork = " & num3 & ", " &
                          " TEOT = " & num2 & ",TEPosted= " & Flag2 & " , aHours = ?, " &
                          " LastUpdated = ?" &
                          " WHERE TEID = ? "
                'GreatPlains does not require the modifiedby field.
                myReadera.Close()


                myConnection.Close()
                myConnection.Open()
                Dim myCommandb As New OleDbCommand(SQLstring, myConnection)
                myCommandb.Parameters.AddWithValue("?", ProjectID & "")
                myCommandb.Parameters.AddWithValue("?", ActivityID & "")
                myCommandb.Parameters.AddWithValue("?", bhrs)
                myCommandb.Parameters.AddWithValue("?", TEDesc & "")
                myCommandb.Parameters.AddWithValue("?", SelDate & "")
                myCommandb.Parameters.AddWithValue("?", ActBRa)
                myCommandb.Parameters.AddWithValue("?", ActCRa)
                myCommandb.Parameters.AddWithValue("?", ProjNamea & "")
                myCommandb.Parameters.AddWithValue("?", ahrs)
                myCommandb.Parameters.AddWithValue("?", Now)
                ' New Guid throws if Session("TEID") is not in a Guid format, ending in Catch.
                myCommandb.Parameters.AddWithValue("?", New Guid(CStr(Session("TEID"))))
                myCommandb.ExecuteNonQuery()

                Label1.Text = "Time Entry was updated sucessfully!"

            Else

                SQLstring = "UPDATE TimeEntry SET ProjectId = ?,ActivityID = ?, " &
                          " TeHours = ?,TeDescription = ?, " &
                          " TeDate = ?,TeBill = " & num1 & ", " &
                          " TeBillRate = ?,TeCostRate = ?, " &
                          " ProjectName = ?,TEXtraWork = " & num3 & ", " &
                          " TEOT = " & num2 & ",TEPosted= " & Flag2 & " , aHours = ?, " &
                          " LastUpdated = ? " &
                          " WHERE TEID = ? "

                myReadera.Close()


                myConnection.Close()
                myConnection.Open()
                Dim myCommandb As New OleDbCommand(SQLstring, myConnection)
                myCommandb.Parameters.AddWithValue("?", ProjectID & "")
                myCommandb.Parameters.AddWithValue("?", ActivityID & "")
                myCommandb.Parameters.AddWithValue("?", bhrs)
                myCommandb.Parameters.AddWithValue("?", TEDesc & "")
                myCommandb.Parameters.AddWithValue("?", SelDate & "")
                myCommandb.Parameters.AddWithValue("?", ActBRa)
                myCommandb.Parameters.AddWithValue("?", ActCRa)
                myCommandb.Parameters.AddWithValue("?", ProjNamea & "")
                myCommandb.Parameters.AddWithValue("?", ahrs)
                myCommandb.Parameters.AddWithValue("?", Now)
                myCommandb.Parameters.AddWithValue("?", "{" & Session("TEID") & "}")
                myCommandb.ExecuteNonQuery()
                Label1.Text = "Time Entry was updated sucessfully!"
            End If


        Catch myException As Exception
            ' Catch exception here
            Label1.Text = "Error! " & myException.Message
        Finally
            ' Runs after success or failure: the entry fields and the picks and flags are cleared
            ' so a retry needs them set again, while TEID is kept.
            myConnection.Close()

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
