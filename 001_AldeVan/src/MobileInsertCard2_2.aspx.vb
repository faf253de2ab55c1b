' Finds active activities whose ID starts with the text typed into Txt_Find, lists them on Form2,
' and passes the chosen ID on to MobileInsertCard3.aspx. Command1_Click runs the search and binds
' Find_List. Find_List_ItemCommand stores the picked ID in session key "Act_val" before
' redirecting. Session key "gs_ConnectString" must hold the connection string before a search
' runs.
Imports System.Data.OleDb

Public Class MobileInsertCard2_2
    Inherits System.Web.UI.MobileControls.MobilePage
#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following procedure is required by the Web Form Designer
    'DO NOT modify it using the code editor.
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

#Region " Coded added "

    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        Dim objConnection As OleDbConnection
        Dim objCommand As OleDbCommand
        Dim objDataAdapter As OleDbDataAdapter
        Dim objDataSet As DataSet
        Dim dbPath As String = Session("gs_ConnectString")
        Dim vstrSQL As Object
        Dim vFindPattern As Object

        objConnection = New OleDbConnection(dbPath)
        objDataSet = New DataSet()
        ' The trailing "%" makes this a prefix match, so "AB" matches both "AB1" and "ABC". Empty
        ' input gives "%", which matches every active activity.
        vFindPattern = Txt_Find.Text & "%"

        ActiveForm = Form2
        objConnection.Open()
        vstrSQL = "SELECT Activity.ActivityID FROM Activity WHERE Activity.IsInActive = 0 AND Activity.ActivityID LIKE ? "

        objCommand = New OleDbCommand(vstrSQL, objConnection)
        objCommand.Parameters.AddWithValue("@ActivityID", vFindPattern)
        ' ExecuteScalar returns only the first ID found, and Nothing when no row matches, so it
        ' serves as an existence check.
        Dim exist As String = objCommand.ExecuteScalar()

        If exist = Nothing Then
            lbl_avail.Text = "Activity does not Exist."
            objConnection.Close()
        Else
            Link1.Visible = False
            lbl_avail.Text = "Activity ID:"
            ' The same query runs again so that every match, not just the first, fills the table.
            ' This command needs its own parameter.
            objDataAdapter = New OleDbDataAdapter(vstrSQL, objConnection)
            objDataAdapter.SelectCommand.Parameters.AddWithValue("@ActivityID", vFindPattern)
            objDataAdapter.Fill(objDataSet, "TimeEntry")

            Find_List.DataSource = objDataSet.Tables("TimeEntry").DefaultView
            Find_List.DataTextField = "ActivityID"
            Find_List.DataValueField = "ActivityID"
            Find_List.DataBind()

            objConnection.Close()
            objConnection = Nothing
            objDataSet = Nothing
        End If

    End Sub

    Private Sub Find_List_ItemCommand(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.ListCommandEventArgs) Handles Find_List.ItemCommand
        ' The value is the ActivityID, because both the text field and the value field were bound
        ' to it.
        Session("Act_val") = e.ListItem.Value
        Call RedirectToMobilePage("MobileInsertCard3.aspx")
    End Sub

    Private Sub Form1_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Form1.Activate

    End Sub
#End Region

End Class
