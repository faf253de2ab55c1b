' Lists up to nine active activity IDs and passes the chosen one back to MobileEditCard2. When the
' form activates, it saves the current ProjectID under sProjectID. MobileEditCard2 copies that
' back into ProjectID when no project ID is typed. It then binds the Activity IDs to the list.
' Picking an item stores its value in Session("Act_val"), which MobileEditCard2's form activation
' puts into its activity text box.
Imports System.Data.OleDb
Public Class MobileEditCard2_1
    Inherits System.Web.UI.MobileControls.MobilePage

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents Label2 As System.Web.UI.MobileControls.Label
    Protected WithEvents Act_list As System.Web.UI.MobileControls.List
    Protected WithEvents Link1 As System.Web.UI.MobileControls.Link
    Protected WithEvents Link2 As System.Web.UI.MobileControls.Link
    Protected WithEvents Form1 As System.Web.UI.MobileControls.Form

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


    End Sub

    Private Sub Form1_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Form1.Activate
        Dim sConnect As String = Session("gs_ConnectString")
        Dim cn As New OleDbConnection(sConnect)
        Dim dts As New DataSet

        Dim mSql As Object

        Session("sProjectID") = Session("ProjectID")  ' Session passed from MobileEditCard4
        cn.Open()

        ' TOP 9 has no ORDER BY, so the database decides which nine active rows come back.
        mSql = "SELECT TOP 9 Activity.ActivityID FROM Activity WHERE IsInActive = 0"

        Dim oAdp As New OleDbDataAdapter(mSql, cn)
        oAdp.Fill(dts, "Activity")
        Act_list.DataSource = dts.Tables("Activity").DefaultView
        Act_list.DataTextField = "ActivityID"

        ' Text and value share one column, so the value read on selection is the ActivityID shown.
        Act_list.DataValueField = "ActivityID"
        Act_list.DataBind()

        cn.Close()
        cn = Nothing
        dts = Nothing

    End Sub

    Private Sub Act_list_ItemCommand(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.ListCommandEventArgs) Handles Act_list.ItemCommand

        Session("Act_val") = e.ListItem.Value
        RedirectToMobilePage("MobileEditCard2.aspx")



    End Sub
End Class
