' Shows expense log entries on a mobile page, filtered by the first letter of the expense ID. Each
' letter button stores a LIKE pattern in session state and switches to the results form.
' Activating that form reads the pattern and the connection string from session, queries the
' ExpenseLog table and binds the rows to an object list. From an item, the object list's Menu
' command leads to the menu page. The Click handlers must run before the results form is activated
' so that the pattern exists.
Imports System.Web.UI
Imports System.Web.UI.Page
Imports System.web
Imports System.Web.UI.MobileControls
Imports System.Data
Imports System.Data.OleDb

''' <summary>
''' Implements IRequiresSessionState because every handler below reads or writes Session, both the
''' letter pattern and the connection string.
''' </summary>
Public Class frm_MobileView
    Inherits System.Web.UI.MobileControls.MobilePage
    Implements IRequiresSessionState

#Region " Web Form Designer Generated Code "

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
    ''' Only the "Menu" command is handled. Any other command name is ignored and leaves the user on
    ''' the results form.
    ''' </summary>
    Private Sub olstTimeEntry_ItemCommand(ByVal sender As System.Object, ByVal e As System.Web.UI.MobileControls.ObjectListCommandEventArgs) Handles olstTimeEntry.ItemCommand
        Select Case e.CommandName
            Case "Menu"
                RedirectToMobilePage("frm_MobileMenu.aspx")
        End Select

    End Sub

    ''' <summary>
    ''' Each of the 26 letter handlers follows this pattern. Clicking M, for example, stores "M%",
    ''' so the query matches every expense ID that starts with M. Setting ActiveForm raises
    ''' frm_view1's Activate event, which runs the query.
    ''' </summary>
    Private Sub A_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles A.Click
        Session("comm") = "A%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub B_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B.Click
        Session("comm") = "B%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub C_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C.Click
        Session("comm") = "C%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub D_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles D.Click
        Session("comm") = "D%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles E.Click
        Session("comm") = "E%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub F_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles F.Click
        Session("comm") = "F%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub G_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles G.Click
        Session("comm") = "G%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub H_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles H.Click
        Session("comm") = "H%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub I_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles I.Click
        Session("comm") = "I%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub J_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles J.Click
        Session("comm") = "J%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub K_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles K.Click
        Session("comm") = "K%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub L_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles L.Click
        Session("comm") = "L%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub M_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M.Click
        Session("comm") = "M%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub N_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles N.Click
        Session("comm") = "N%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub O_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles O.Click
        Session("comm") = "O%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub P_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P.Click
        Session("comm") = "P%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub Q_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Q.Click
        Session("comm") = "Q%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub R_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R.Click
        Session("comm") = "R%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub S_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles S.Click
        Session("comm") = "S%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub T_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T.Click
        Session("comm") = "T%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub U_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles U.Click
        Session("comm") = "U%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub V_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles V.Click
        Session("comm") = "V%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub W_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles W.Click
        Session("comm") = "W%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub X_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles X.Click
        Session("comm") = "X%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub Y_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Y.Click
        Session("comm") = "Y%"
        Me.ActiveForm = frm_view1
    End Sub

    Private Sub Z_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Z.Click
        Session("comm") = "Z%"
        Me.ActiveForm = frm_view1
    End Sub

    ''' <summary>
    ''' Runs each time the results form becomes active, so the list reflects the pattern stored by
    ''' the most recent letter click.
    ''' </summary>
    Private Sub frm_view1_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles frm_view1.Activate

        Dim ofldELDescription As New ObjectListField()
        Dim ofldELCost As New ObjectListField()
        Dim ofldELChgAmt As New ObjectListField()
        Dim ofldELDate As New ObjectListField()
        Dim obj_ELUnits As New ObjectListField()
        Dim obj_ProjectId As New ObjectListField()
        Dim obj_ExpId As New ObjectListField()

        Dim gs_ConnectString As String

        ' The connection string must already be in session. Nothing on this page sets it.
        gs_ConnectString = Session.Item("gs_ConnectString")

        Dim MobConnection As New OleDbConnection(gs_ConnectString)
        Dim ds As New DataSet

        Dim sqlText As String
        MobConnection.Open()
        ' The OLE DB placeholder "?" is positional. The parameter name added below does not
        ' matter, only the order in which parameters are added.
        sqlText = "SELECT ProjectID,ExpID,ELDescription,ELCost,ELDate,ELChgAmt,ELUnits FROM ExpenseLog WHERE ExpID LIKE ? "
        Dim MobCommand As New OleDbCommand(sqlText, MobConnection)
        ' Appending "" turns a missing session value into an empty string instead of Nothing. With
        ' no letter chosen, the pattern is empty rather than null.
        MobCommand.Parameters.AddWithValue("@comm", Session("comm") & "")
        Dim firstProjectID As String
        ' ExecuteScalar returns the first column of the first row, which is ProjectID. It returns
        ' Nothing when no row matches, and that case is caught below as an empty result.
        firstProjectID = MobCommand.ExecuteScalar
        ' When nothing matches, the page shows a message and a link instead of binding an empty
        ' list. It closes the connection and returns before the adapter is built.
        If firstProjectID = vbNullString Then
            Me.Label2.Text = " No Expense Found."
            Me.Link2.Visible = True
            MobConnection.Close()
            MobCommand = Nothing
            Exit Sub
        End If
        ' The adapter builds its own command from the same SQL text, so the pattern parameter has
        ' to be added again. Without it, the "?" would have no value.
        Dim dsDataAdapter As New OleDbDataAdapter(sqlText, MobConnection)
        dsDataAdapter.SelectCommand.Parameters.AddWithValue("@comm", Session("comm") & "")

        ' The connection is already open, so Fill leaves it open. The explicit Close on the next
        ' line is what releases it.
        dsDataAdapter.Fill(ds, "ExpenseLog")
        MobConnection.Close()


        '******   The separate column
        obj_ProjectId.DataField = "ProjectID"
        ' Each field's DataField must match a column name in the SELECT above, or binding fails
        ' for that field.
        obj_ProjectId.Title = "Project ID "
        obj_ExpId.DataField = "ExpID"
        obj_ExpId.Title = "Expense ID "
        ofldELDescription.DataField = "ELDescription"
        ofldELDescription.Title = "Expense Description "
        ofldELCost.DataField = "ELCost"
        ofldELCost.Title = " Cost "
        obj_ELUnits.DataField = "ELUnits"
        obj_ELUnits.Title = " Units "
        ofldELChgAmt.DataField = "ELChgAmt"
        ofldELChgAmt.Title = "Change Amount"
        ofldELDate.DataField = "ELDate"
        ofldELDate.Title = "Date"

        '********** Read Normal Field

        olstTimeEntry.AutoGenerateFields = False
        ' Automatic field generation is turned off on the line above, so only the seven fields
        ' added below are shown, in the order they are added.
        olstTimeEntry.DataSource = ds.Tables("ExpenseLog").DefaultView

        olstTimeEntry.Fields.Add(ofldELDescription)
        olstTimeEntry.Fields.Add(obj_ProjectId)
        olstTimeEntry.Fields.Add(obj_ExpId)
        olstTimeEntry.Fields.Add(ofldELCost)
        olstTimeEntry.Fields.Add(obj_ELUnits)
        olstTimeEntry.Fields.Add(ofldELChgAmt)
        olstTimeEntry.Fields.Add(ofldELDate)

        ' The description column supplies the text for each item in the list. The other fields
        ' appear when an item is opened.
        olstTimeEntry.LabelField = "ELDescription"
        ' DataBind has to come after DataSource, the fields and LabelField are set, because it
        ' renders the items from those settings.
        olstTimeEntry.DataBind()
    End Sub

    Private Sub Form2_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Form2.Activate

    End Sub
End Class
