Imports System.Data.OleDb
Public Class MobileMenuCard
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

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
    End Sub

    ''' <summary>
    ''' Runs up to three lookups on one connection, in order: the SUPERVISOR row for module 0, the
    ''' current user's row for module 0, then the user's row for module 8. Each later lookup runs
    ''' only when a flag in the earlier result is nonzero, and the last result decides which links
    ''' stay visible.
    ''' </summary>
    Private Sub Form1_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Form1.Activate
        Dim Settings As String
        Dim TimeSettings As String
        Dim Expenses As String
        Dim sqlString As Object
        ' This first query has no parameters; it always reads the fixed SUPERVISOR row.
        sqlString = "SELECT Settings "
        sqlString += " FROM SecurityTable WHERE ModuleID = 0 AND EmployeeID = 'SUPERVISOR' "
        Dim strSql As String
        ' OleDb binds ? markers by position, so the name given to the parameter below is not used
        ' and only the order of adding matters.
        strSql = "SELECT Settings FROM SecurityTable WHERE ModuleID = 0 AND EmployeeID= ? "

        Dim strSql2 As String
        strSql2 = "SELECT Settings "
        strSql2 = strSql2 & " FROM SecurityTable WHERE EmployeeID = ? "
        strSql2 &= " AND "
        strSql2 &= " ModuleID = 8 "

        Dim strMyConnectString As String
        strMyConnectString = Me.Session("gs_ConnectString")
        Dim SecConn As New OleDbConnection(strMyConnectString)
        Dim SecCmd As New OleDbCommand(sqlString, SecConn)
        Dim SecCmd2 As New OleDbCommand(strSql, SecConn)
        ' UserID comes from the session, and Convert.ToString turns a missing value into an empty
        ' string rather than Nothing.
        SecCmd2.Parameters.AddWithValue("@EmployeeID", Convert.ToString(Me.Session("UserID")))
        Dim SecCmd3 As New OleDbCommand(strSql2, SecConn)
        SecCmd3.Parameters.AddWithValue("@EmployeeID", Convert.ToString(Me.Session("UserID")))

        Try
            SecConn.Open()

            Dim dr As OleDbDataReader = SecCmd.ExecuteReader()

            ' If several rows match, the last one read is kept; if none match, Settings stays
            ' Nothing and the Len check below ends the method.
            While dr.Read()
                Settings = dr("Settings")
            End While
            dr.Close()

        Catch objException As Exception
            ' Security could not be read: nothing is granted.
            Link7.Visible = False
            Link3.Visible = False
            Link2.Visible = False
            Link4.Visible = False
            Link5.Visible = False
            Label4.Text = "Access Denied"
        Finally
            ' Closing here lets the second Try reopen the same SecConn object.
            If Not (SecConn Is Nothing) Then
                SecConn.Close()
            End If
        End Try
        'If supervisor doesn't want to use simple screen....exit
        If Len(Settings) = 0 Then
        Else

            Dim ArraySettings() As String
            Dim strAccess As String

            ' Splitting on "|" turns a value such as "a|b|c|d|e|f|g|h|1" into nine parts, and
            ' element 8 ("1") is the flag checked next.
            ArraySettings = Split(Settings, "|", , CompareMethod.Binary)

            ' A string with fewer than nine parts counts as flag "0", so the index below is never
            ' out of range.
            If (ArraySettings.Length() < 9) Then
                strAccess = "0"
            Else
                strAccess = ArraySettings(8)
            End If

            ' The string is converted to a number for this comparison, so "0" stops processing and
            ' every link keeps its designed visibility.
            If strAccess = 0 Then
            Else

                'Get the Settings for the Employee..........
                Try
                    SecConn.Open()

                    Dim dr2 As OleDbDataReader = SecCmd2.ExecuteReader()
                    ' When the user has no module 0 row, nothing is hidden and nothing is written
                    ' to the session.
                    If dr2.HasRows = False Then

                    Else
                        While dr2.Read()
                            TimeSettings = dr2("Settings")
                        End While
                        dr2.Close()
                        ' The reader is closed before the connection is closed, and the connection
                        ' is reopened below for the third query.
                        SecConn.Close()
                        Dim ArraySettings2() As String
                        Dim strSettings2 As String
                        ArraySettings2 = Split(TimeSettings, "|", , CompareMethod.Binary)
                        ' Element 9 of the user's own string is the flag for the next step; the
                        ' string needs at least ten "|"-separated parts.
                        strSettings2 = ArraySettings2(9)

                        If strSettings2 = 0 Then
                        Else
                            SecConn.Open()

                            Dim dr3 As OleDbDataReader = SecCmd3.ExecuteReader()

                            While dr3.Read()
                                Expenses = dr3("Settings")
                            End While
                            dr3.Close()
                            'Grants user based access on what they can do for security
                            Dim strRead As String = Expenses.Substring(0, 1)
                            ' Expenses is read as single characters at positions 0, 2, 4 and 6.
                            ' For example, "1|0|1|1" gives Read=1, Update=0, Delete=1 and Add=1.
                            Dim strUpdate As String = Expenses.Substring(2, 1)
                            Dim strDelete As String = Expenses.Substring(4, 1)
                            Dim strAdd As String = Expenses.Substring(6, 1)

                            ' The four flags are kept in the session, so later requests in the
                            ' same session can read them.
                            Me.Session("add") = strAdd
                            Me.Session("delete") = strDelete
                            Me.Session("Read") = strRead
                            Me.Session("Update") = strUpdate

                            ' The checks run one after another and only ever hide links, so a link
                            ' hidden by an earlier check stays hidden. Link2 is hidden only when
                            ' read is "0".
                            If strRead = "0" Then ' don't show time functionality at all/denied
                                Link7.Visible = False
                                Link3.Visible = False
                                Link2.Visible = False
                                Link4.Visible = False
                                Link5.Visible = False
                                Label4.Text = "Access Denied"
                            End If

                            If strUpdate = "0" Then 'hide the edit link
                                Link3.Visible = False
                            End If

                            If strDelete = "0" Then 'hide the delete link
                                Link4.Visible = False
                            End If

                            ' A "0" add flag also hides Link3 and Link5 besides Link7, even when
                            ' update is allowed.
                            If strAdd = "0" Then ' this is the only one that can add new time
                                Link7.Visible = False
                                Link3.Visible = False
                                Link5.Visible = False
                            End If

                        End If
                    End If

                Catch objException As Exception
                    ' The user's settings could not be read: nothing is granted.
                    Link7.Visible = False
                    Link3.Visible = False
                    Link2.Visible = False
                    Link4.Visible = False
                    Link5.Visible = False
                    Label4.Text = "Access Denied"
                Finally
                    ' This runs whether or not the inner branches reopened the connection, and on
                    ' the error path as well.
                    If Not (SecConn Is Nothing) Then
                        SecConn.Close()
                    End If
                End Try
            End If
        End If
    End Sub
End Class
