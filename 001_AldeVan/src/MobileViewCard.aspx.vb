' Shows one user's time entries on a mobile page, filtered by the first letter of the activity ID.
' Each lettered button stores a LIKE pattern such as "C%" in Session("comm") and makes frm_view1
' the active form. Activating that form raises its Activate event. That handler reads the pattern,
' the user ID and the connection string from the session. It queries TimeEntry and either binds
' the rows to olstTimeEntry or shows a "No Activity Found." message with a link. The "Menu" item
' command leaves for the menu page, so the session values must be set before frm_view1 is shown.
Imports System.Web.UI
Imports System.Web.UI.MobileControls
Imports System.Data.OleDb

Partial Public Class MobileViewCard
    Inherits System.Web.UI.MobileControls.MobilePage
    Implements System.Web.SessionState.IRequiresSessionState

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub


    ''' <summary>
    ''' Runs on page Init and only calls the empty designer method, so it has no effect on the data
    ''' flow.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal args As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal args As System.EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' Handles commands raised from an item of the bound object list; only the "Menu" command is
    ''' acted on, and any other command name does nothing.
    ''' </summary>
    Private Sub olstTimeEntry_ItemCommand(ByVal sender As Object, ByVal args As System.Web.UI.MobileControls.ObjectListCommandEventArgs) Handles olstTimeEntry.ItemCommand

        Select Case args.CommandName
            Case "Menu"
                RedirectToMobilePage("MobileMenuCard.aspx")
        End Select
    End Sub

    ''' <summary>
    ''' Runs each time frm_view1 becomes the active form, which the letter handlers below trigger.
    ''' It re-queries the database rather than reusing earlier results, so the list always reflects
    ''' the current Session("comm") filter.
    ''' </summary>
    Private Sub frm_view1_Activate(ByVal sender As Object, ByVal args As System.EventArgs) Handles frm_view1.Activate

        ' set variables for objectlist output
        Dim objfld_tedesc, objfld_projid, objfld_projname, objfld_taskid, _
               objfld_tehours, objfld_tedate As New ObjectListField

        ' The connection string comes only from the session, so a session without gs_ConnectString
        ' cannot open a connection here.
        Dim conn_string As String = Session("gs_ConnectString")
        Dim conn As New OleDbConnection(conn_string)
        Dim dt As New DataSet

        conn.Open()
        ' OleDb binds "?" markers by position, not by name, so the two AddWithValue calls below
        ' must stay in this order: employee first, then the activity pattern.
        Dim sql_entry As String = "SELECT ProjectName, TEDescription, ProjectID, ActivityID, TEDate, TEHours " & _
                                  "FROM TimeEntry " & _
                                  "WHERE EmployeeID = ? And ActivityID LIKE ? "

        ' Check records before going to the next screen

        Dim find_rec As New OleDbCommand(sql_entry, conn)
        ' CStr(...) & "" turns a missing session value into an empty string instead of Nothing
        ' before it is bound.
        find_rec.Parameters.AddWithValue("EmployeeID", CStr(Session("UserID")) & "")
        find_rec.Parameters.AddWithValue("ActivityID", CStr(Session("comm")) & "")
        Dim rec_found As Object
        ' ExecuteScalar returns the first column of the first row, or Nothing when no row matches.
        ' It acts here as an existence test before the full fill; a row whose ProjectName is null
        ' returns DBNull, not Nothing, and still counts as found.
        rec_found = find_rec.ExecuteScalar()
        ' Check records before going to the next screen, if no records, set default values.
        If rec_found Is Nothing Then
            ' No matching rows, so the message and Link2 are shown and the list is not bound.
            Label2.Visible = True
            Label2.Text = " No Activity Found."
            Link2.Visible = True
            find_rec = Nothing
            conn.Close()
        Else
            Label2.Visible = False
            Link2.Visible = False
            ' The adapter reuses the same parameterised command. The connection is already open,
            ' so Fill leaves it open, which is why it is closed explicitly further down.
            Dim sda As New OleDbDataAdapter(find_rec)

            sda.Fill(dt, "TimeEntry")

            objfld_projid.DataField = "ProjectID"
            objfld_projid.Title = "Project ID "

            objfld_projname.DataField = "ProjectName"
            objfld_projname.Title = "Project Name "

            objfld_taskid.DataField = "ActivityID"

            objfld_taskid.Title = "Activity ID "

            objfld_tedesc.DataField = "TEDescription"
            objfld_tedesc.Title = "Description "

            objfld_tehours.DataField = "TEHours"
            objfld_tehours.Title = "Hours"
            objfld_tedate.DataField = "TEDate"
            objfld_tedate.Title = "Date"

            ' With auto-generation off, only the six fields added below are shown, in the order
            ' they are added.
            olstTimeEntry.AutoGenerateFields = False

            ' Binds to the default view of the filled table; the rows stay in whatever order the
            ' query returned, since the SQL has no ORDER BY.
            olstTimeEntry.DataSource = dt.Tables("TimeEntry").DefaultView

            olstTimeEntry.Fields.Add(objfld_projid)
            olstTimeEntry.Fields.Add(objfld_projname)
            olstTimeEntry.Fields.Add(objfld_taskid)
            olstTimeEntry.Fields.Add(objfld_tedesc)
            olstTimeEntry.Fields.Add(objfld_tehours)
            olstTimeEntry.Fields.Add(objfld_tedate)

            ' Set label/title.
            olstTimeEntry.LabelField = "ProjectName"

            ' Bind.
            olstTimeEntry.DataBind()


            ' Closes the connection opened before the scalar check, since the adapter does not
            ' close a connection it did not open.
            conn.Close()
            conn = Nothing
            dt = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Each letter handler follows the same pattern. For example, clicking A stores "A%", so the
    ''' query's ActivityID LIKE ? matches IDs beginning with A, and the list then loads through the
    ''' Activate event.
    ''' </summary>
    Private Sub A_Click(ByVal sender As Object, ByVal args As System.EventArgs) Handles A.Click
        Session("comm") = "A%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub B_Click(ByVal sender As Object, ByVal args As System.EventArgs) Handles B.Click
        Session("comm") = "B%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub C_Click(ByVal sender As Object, ByVal args As System.EventArgs) Handles C.Click
        Session("comm") = "C%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub D_Click(ByVal sender As Object, ByVal args As System.EventArgs) Handles D.Click
        Session("comm") = "D%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub E_Click(ByVal sender As Object, ByVal args As System.EventArgs) Handles E.Click
        Session("comm") = "E%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub F_Click(ByVal sender As Object, ByVal args As System.EventArgs) Handles F.Click
        Session("comm") = "F%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub G_Click(ByVal sender As Object, ByVal args As System.EventArgs) Handles G.Click
        Session("comm") = "G%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub H_Click(ByVal sender As Object, ByVal args As System.EventArgs) Handles H.Click
        Session("comm") = "H%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub I_Click(ByVal sender As Object, ByVal args As System.EventArgs) Handles I.Click
        Session("comm") = "I%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub J_Click(ByVal sender As Object, ByVal args As System.EventArgs) Handles J.Click
        Session("comm") = "J%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub K_Click(ByVal sender As Object, ByVal args As System.EventArgs) Handles K.Click
        Session("comm") = "K%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub L_Click(ByVal sender As Object, ByVal args As System.EventArgs) Handles L.Click
        Session("comm") = "L%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub M_Click(ByVal sender As Object, ByVal args As System.EventArgs) Handles M.Click
        Session("comm") = "M%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub N_Click(ByVal sender As Object, ByVal args As System.EventArgs) Handles N.Click
        Session("comm") = "N%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub O_Click(ByVal sender As Object, ByVal args As System.EventArgs) Handles O.Click
        Session("comm") = "O%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub P_Click(ByVal sender As Object, ByVal args As System.EventArgs) Handles P.Click
        Session("comm") = "P%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub Q_Click(ByVal sender As Object, ByVal args As System.EventArgs) Handles Q.Click
        Session("comm") = "Q%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub R_Click(ByVal sender As Object, ByVal args As System.EventArgs) Handles R.Click
        Session("comm") = "R%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub S_Click(ByVal sender As Object, ByVal args As System.EventArgs) Handles S.Click
        Session("comm") = "S%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub T_Click(ByVal sender As Object, ByVal args As System.EventArgs) Handles T.Click
        Session("comm") = "T%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub U_Click(ByVal sender As Object, ByVal args As System.EventArgs) Handles U.Click
        Session("comm") = "U%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub V_Click(ByVal sender As Object, ByVal args As System.EventArgs) Handles V.Click
        Session("comm") = "V%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub W_Click(ByVal sender As Object, ByVal args As System.EventArgs) Handles W.Click
        Session("comm") = "W%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub X_Click(ByVal sender As Object, ByVal args As System.EventArgs) Handles X.Click
        Session("comm") = "X%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub Y_Click(ByVal sender As Object, ByVal args As System.EventArgs) Handles Y.Click
        Session("comm") = "Y%"
        Me.ActiveForm = frm_view1
    End Sub

    ''' <summary>
    ''' The last letter handler; Z stores "Z%" and, like the others, relies on frm_view1's Activate
    ''' event to run the query.
    ''' </summary>
    Private Sub Z_Click(ByVal sender As Object, ByVal args As System.EventArgs) Handles Z.Click
        Session("comm") = "Z%"
        Me.ActiveForm = frm_view1
    End Sub
End Class
