Imports System.Web.UI.MobileControls

Public Class MobileInsertCard
    Inherits System.Web.UI.MobileControls.MobilePage
    Implements System.Web.SessionState.IRequiresSessionState
    Dim totaldays_month As Integer

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following procedure is required by the Web Form Designer
    'It can be modified using the Web Form Designer.  
    'Do not modify it using the code editor.
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only the exact string "True" opens the typed-date form and skips building the links.
        If Request("Form2") = "True" Then
            'This property is set to the control that you want to be 
            'active when the user first browses to the document.
            ActiveForm = Form2
        Else
            ActiveForm = Form1
            Link1.Text = Date.Today
            ' The Date query value is the link text itself, so changing the text format changes
            ' what the entry page receives.
            Link1.NavigateUrl = "MobileInsertCard1.aspx?Date=" + Link1.Text
            ' Only days 1 and 2 reach back past the start of the month, so they are split out;
            ' January also rolls the year back.
            If Date.Today.Day = 1 And Date.Today.Month > 1 Then
                ' Month is at least 2 here, so Month - 1 is valid for DaysInMonth. On 3/1/2024
                ' this gives 2/29/2024 and 2/28/2024.
                Link2.Text = DateTime.Today.Month - 1 & "/" & DateTime.DaysInMonth(DateTime.Today.Year, DateTime.Today.Month - 1) & "/" & System.DateTime.Today.Year
                Link2.NavigateUrl = "MobileInsertCard1.aspx?Date=" + Link2.Text
                Link3.Text = DateTime.Today.Month - 1 & "/" & DateTime.DaysInMonth(DateTime.Today.Year, DateTime.Today.Month - 1) - 1 & "/" & System.DateTime.Today.Year
                Link3.NavigateUrl = "MobileInsertCard1.aspx?Date=" + Link3.Text
            ElseIf Date.Today.Day = 1 And Date.Today.Month = 1 Then
                ' On January 1 both earlier days fall in December of the previous year.
                Link2.Text = 12 & "/" & 31 & "/" & System.DateTime.Today.Year - 1
                Link2.NavigateUrl = "MobileInsertCard1.aspx?Date=" + Link2.Text
                Link3.Text = 12 & "/" & 30 & "/" & System.DateTime.Today.Year - 1
                Link3.NavigateUrl = "MobileInsertCard1.aspx?Date=" + Link3.Text
            ElseIf Date.Today.Day = 2 And Date.Today.Month > 1 Then
                Link2.Text = Date.Today.Month & "/" & Date.Today.Day - 1 & "/" & System.DateTime.Today.Year
                Link2.NavigateUrl = "MobileInsertCard1.aspx?Date=" + Link2.Text
                ' On day 2, yesterday is the 1st and the day before is the last day of the
                ' previous month.
                Link3.Text = DateTime.Today.Month - 1 & "/" & DateTime.DaysInMonth(DateTime.Today.Year, DateTime.Today.Month - 1) & "/" & System.DateTime.Today.Year
                Link3.NavigateUrl = "MobileInsertCard1.aspx?Date=" + Link3.Text
            ElseIf Date.Today.Day = 2 And Date.Today.Month = 1 Then
                Link2.Text = Date.Today.Month & "/" & Date.Today.Day - 1 & "/" & System.DateTime.Today.Year
                Link2.NavigateUrl = "MobileInsertCard1.aspx?Date=" + Link2.Text
                Link3.Text = 12 & "/" & 31 & "/" & System.DateTime.Today.Year - 1
                Link3.NavigateUrl = "MobileInsertCard1.aspx?Date=" + Link3.Text
            Else
                ' Day is 3 or more here, so Day - 2 is at least 1.
                Link2.Text = System.DateTime.Today.Month & "/" & Date.Today.Day - 1 & "/" & System.DateTime.Today.Year
                Link2.NavigateUrl = "MobileInsertCard1.aspx?Date=" + Link2.Text
                Link3.Text = System.DateTime.Today.Month & "/" & Date.Today.Day - 2 & "/" & System.DateTime.Today.Year
                Link3.NavigateUrl = "MobileInsertCard1.aspx?Date=" + Link3.Text
            End If

        End If

    End Sub

    Private Sub Form1_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Form1.Activate

    End Sub

    Private Sub Form2_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Form2.Activate
    End Sub
End Class
