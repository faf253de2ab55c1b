''' <summary>
''' Serves the first step of expense entry. Unless the request carries Form2=True, it shows Form1
''' with three date links (today, yesterday and the day before), each pointing to
''' frm_MobileInsert1.aspx with that date in the query string. The earlier dates are built by hand
''' as month/day/year. Separate branches cover the first two days of a month, so those links roll
''' back into the previous month or year.
''' </summary>
Public Class frm_MobileInsert : Inherits System.Web.UI.MobileControls.MobilePage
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

        ' Request("Form2") looks through query string, form, cookies and server variables. Any
        ' other value, including a missing one, falls through to Form1.
        If Request("Form2") = "True" Then
            Me.ActiveForm = Form2
        Else
            Me.ActiveForm = Form1

            ' Date.Today is turned into text by VB's date conversion, which follows the current
            ' culture. Its format can therefore differ from the hand-built M/D/YYYY text of Link2
            ' and Link3.
            Link1.Text = Date.Today
            Link1.NavigateUrl = "frm_MobileInsert1.aspx?Date=" + Link1.Text

            ' On 3/1/2024, DaysInMonth(2024, 2) gives 29, so Link2 is 2/29/2024 and Link3 is
            ' 2/28/2024.
            If Date.Today.Day = 1 And Date.Today.Month > 1 Then
                Link2.Text = Date.Today.Month - 1 & "/" & Date.DaysInMonth(Date.Today.Year, Date.Today.Month - 1) & "/" & Date.Today.Year
                Link2.NavigateUrl = "frm_MobileInsert1.aspx?Date=" + Link2.Text
                Link3.Text = Date.Today.Month - 1 & "/" & Date.DaysInMonth(Date.Today.Year, Date.Today.Month - 1) - 1 & "/" & Date.Today.Year
                Link3.NavigateUrl = "frm_MobileInsert1.aspx?Date=" + Link3.Text
            ElseIf Date.Today.Day = 1 And Date.Today.Month = 1 Then
                Link2.Text = 12 & "/" & 31 & "/" & Date.Today.Year - 1
                Link2.NavigateUrl = "frm_MobileInsert1.aspx?Date=" + Link2.Text
                Link3.Text = 12 & "/" & 30 & "/" & Date.Today.Year - 1
                Link3.NavigateUrl = "frm_MobileInsert1.aspx?Date=" + Link3.Text
            ElseIf Date.Today.Day = 2 And Date.Today.Month > 1 Then
                Link2.Text = Date.Today.Month & "/" & Date.Today.Day - 1 & "/" & Date.Today.Year
                Link2.NavigateUrl = "frm_MobileInsert1.aspx?Date=" + Link2.Text
                Link3.Text = Date.Today.Month - 1 & "/" & Date.DaysInMonth(Date.Today.Year, Date.Today.Month - 1) & "/" & Date.Today.Year
                Link3.NavigateUrl = "frm_MobileInsert1.aspx?Date=" + Link3.Text
            ElseIf Date.Today.Day = 2 And Date.Today.Month = 1 Then
                Link2.Text = Date.Today.Month & "/" & Date.Today.Day - 1 & "/" & Date.Today.Year
                Link2.NavigateUrl = "frm_MobileInsert1.aspx?Date=" + Link2.Text
                Link3.Text = 12 & "/" & 31 & "/" & Date.Today.Year - 1
                Link3.NavigateUrl = "frm_MobileInsert1.aspx?Date=" + Link3.Text
            Else
                Link2.Text = Date.Today.Month & "/" & Date.Today.Day - 1 & "/" & Date.Today.Year
                Link2.NavigateUrl = "frm_MobileInsert1.aspx?Date=" + Link2.Text
                Link3.Text = Date.Today.Month & "/" & Date.Today.Day - 2 & "/" & Date.Today.Year
                Link3.NavigateUrl = "frm_MobileInsert1.aspx?Date=" + Link3.Text
            End If
        End If

    End Sub

    Private Sub Form1_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Form1.Activate
    End Sub

End Class
