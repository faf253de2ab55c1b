Imports System.web.mail
Imports System.Data.OleDb
Partial Public Class frm_MobileMenu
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

    Private Sub form1_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles form1.Activate
        Dim Secsettings1 As String
        Dim Secsettings2 As String
        Dim Secsettings3 As String
        Dim sSQL As String = "SELECT Settings "
        sSQL = sSQL + " FROM SecurityTable WHERE ModuleID = 0 AND EmployeeID = 'SUPERVISOR' "
        Dim sSQL1 As String = "SELECT Settings FROM SecurityTable WHERE ModuleID = 0 AND EmployeeID= ? "

        Dim sSQL2 As String = "SELECT Settings "
        sSQL2 = sSQL2 & " FROM SecurityTable WHERE EmployeeID = ? "
        sSQL2 = sSQL2 & " AND "
        sSQL2 = sSQL2 & " ModuleID = 10 "
        Dim MyConnectionString As String
        MyConnectionString = Session("gs_ConnectString")
        Dim MyConnection As OleDbConnection = New OleDbConnection(MyConnectionString)
        Dim Mycommand As OleDbCommand = New OleDbCommand(sSQL2, MyConnection)
        Mycommand.Parameters.AddWithValue("?", Convert.ToString(Session("UserID")))
        Dim Mycommand1 As OleDbCommand = New OleDbCommand(sSQL, MyConnection)
        Dim Mycommand2 As OleDbCommand = New OleDbCommand(sSQL1, MyConnection)
        Mycommand2.Parameters.AddWithValue("?", Convert.ToString(Session("UserID")))
        Try
            MyConnection.Open()
            Dim reader As OleDbDataReader = Mycommand1.ExecuteReader
            While reader.Read()
                Secsettings1 = reader.Item("Settings")
            End While
            reader.Close()
        Catch a As System.Exception
            ' Security could not be read: nothing is granted.
            Link7.Visible = False
            Link3.Visible = False
            Link2.Visible = False
            Link4.Visible = False
            Link5.Visible = False
            Label4.Text = "Access Denied"
        Finally
            If Not (MyConnection Is Nothing) Then
                MyConnection.Close()
            End If
        End Try

        If Len(Secsettings1) = 0 Then 'if the supervisor has not set the security yet then allow the user to have full access
        Else

            Dim strarray() As String = Split(Secsettings1, "|")
            Dim secvalue As String
            If strarray.Length < 11 Then
                secvalue = 0
            Else
                secvalue = strarray(10)
            End If

            If secvalue = 0 Then    'If the supervisor has granted full access then allow the user to have full access
                Exit Sub
            Else
                Try
                    MyConnection.Open()
                    Dim reader2 As OleDbDataReader = Mycommand2.ExecuteReader
                    If reader2.HasRows = False Then
                    Else
                        While reader2.Read()
                            Secsettings2 = reader2.Item("Settings")
                        End While
                        reader2.Close()
                        MyConnection.Close()
                        Dim strarray1() As String = Split(Secsettings2, "|")
                        Dim secvalue1 As String = strarray1(11)
                        If secvalue1 = 0 Then   ' IF the supervisor has not set individual security for the user then allow the user to have full access
                            Exit Sub
                        End If

                        MyConnection.Open()

                        Dim reader1 As OleDbDataReader = Mycommand.ExecuteReader
                        While reader1.Read()
                            Secsettings3 = reader1.Item("Settings")
                        End While
                        reader1.Close()
                        Dim strRead As String
                        Dim strUpdate As String
                        Dim strDelete As String
                        Dim strAdd As String
                        strRead = Secsettings3.Substring(0, 1)
                        strUpdate = Secsettings3.Substring(2, 1)
                        strDelete = Secsettings3.Substring(4, 1)
                        strAdd = Secsettings3.Substring(6, 1)
                        Session("add") = strAdd
                        Session("delete") = strDelete
                        Session("Read") = strRead
                        Session("Update") = strUpdate
                        If strRead = "0" Then 'If user has no right to read then hide the entire module
                            Link7.Visible = False
                            Link3.Visible = False
                            Link2.Visible = False
                            Link4.Visible = False
                            Link5.Visible = False
                            Label4.Text = "Access Denied"
                        End If
                        If strUpdate = "0" Then     ' if user has no right to update then hide only update option
                            Link3.Visible = False

                        End If
                        If strDelete = "0" Then      'If user has no rights to delete then hdie only delete option
                            Link4.Visible = False
                        End If
                        If strAdd = "0" Then    'If user has no right to insert then hide insert link
                            Link7.Visible = False
                            Link3.Visible = False
                            Link5.Visible = False
                        End If
                    End If
                Catch ex As Exception
                    ' The user's settings could not be read: nothing is granted.
                    Link7.Visible = False
                    Link3.Visible = False
                    Link2.Visible = False
                    Link4.Visible = False
                    Link5.Visible = False
                    Label4.Text = "Access Denied"
                Finally
                    If Not (MyConnection Is Nothing) Then
                        MyConnection.Close()
                    End If
                End Try
            End If
        End If

    End Sub
End Class
