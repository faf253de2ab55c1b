' Looks up active activities whose ID starts with the typed text, lists the matches, and passes
' the chosen ID on to the edit card page. Command1 switches to Form2 and queries with the
' connection string held in session, then binds the matches to Find_List. Picking an item stores
' its value in session and redirects.
Imports System.Web.UI.MobileControls
Imports System.Web.UI
Imports System.Web
Imports System.Data
Imports System.Data.OleDb
Imports Microsoft.VisualBasic

Imports System.Web.Mobile
Public Class MobileEditCard2_2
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

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here

    End Sub

    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        Dim ConnectString As String
        ConnectString = Session("gs_ConnectString")
        Dim cn As New OleDbConnection(ConnectString)
        Dim ds As New DataSet
        Dim Find As Object
        Dim CommandText As Object
        Dim FoundActivityID As String
        ' The trailing % makes LIKE a prefix match, so "AB" becomes "AB%" and matches "AB12".
        ' Empty input matches every active activity.
        Find = Txt_Find.Text & "%"
        ActiveForm = Form2
        cn.Open()
        CommandText = "SELECT Activity.ActivityID FROM Activity " & _
        "WHERE Activity.IsInActive = 0 AND Activity.ActivityID LIKE ? "
        Dim cmd As OleDbCommand = New OleDbCommand(CommandText, cn)
        cmd.Parameters.AddWithValue("@Find", Find)
        ' ExecuteScalar reads only the first match. With no rows it gives Nothing, which the next
        ' line treats as not found.
        FoundActivityID = CStr(cmd.ExecuteScalar())
        If FoundActivityID = Nothing Then
            lbl_avail.Text = "Activity does not Exist."
            cn.Close()
        Else
            Link1.Visible = False
            lbl_avail.Text = "Activity ID:"
            ' The adapter reruns the same command and parameter, so the list shows every match,
            ' not just the first.
            Dim da As New OleDbDataAdapter(cmd)

            da.Fill(ds, "TimeEntry")
            Find_List.DataSource = ds.Tables("TimeEntry").DefaultView
            Find_List.DataTextField = "ActivityID"
            Find_List.DataValueField = "ActivityID"
            Find_List.DataBind()
            cn.Close()
            cn = Nothing : ds = Nothing
        End If
    End Sub

    Private Sub Find_List_ItemCommand(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.ListCommandEventArgs) Handles Find_List.ItemCommand
        ' The chosen ID goes into session under "Act_val" for the next page to read.
        Session.Item("Act_val") = e.ListItem.Value
        RedirectToMobilePage("MobileEditCard2.aspx")
    End Sub
End Class
