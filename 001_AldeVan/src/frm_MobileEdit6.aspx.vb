' Lets a mobile user toggle three expense-line flags (billable, posted, paid) that are held in
' session state. When Form1 is activated, it stores the Mu request value in session and shows one
' item per list whose caption and value match the current flag: -1 means set and any other value
' means not set. Tapping an item flips its caption between Set and Reset, flips its value between
' 0 and -1, and writes the new value back to the matching session key. Later pages therefore read
' the flags from session rather than from these controls.
Imports System.Data.OleDb

Public Class frm_MobileEdit6
    Inherits System.Web.UI.MobileControls.MobilePage
    Implements System.Web.SessionState.IRequiresSessionState

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents List1 As System.Web.UI.MobileControls.List
    Protected WithEvents List2 As System.Web.UI.MobileControls.List
    Protected WithEvents List3 As System.Web.UI.MobileControls.List
    Protected WithEvents Link1 As System.Web.UI.MobileControls.Link
    Protected WithEvents Command1 As System.Web.UI.MobileControls.Command
    Protected WithEvents Form1 As System.Web.UI.MobileControls.Form

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub Form1_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Form1.Activate

        ' This runs on every activation, so a request without Mu overwrites any earlier value in
        ' session.
        Session("ELMu") = Request("Mu")

        ' Each list holds a single item at index 0. Its caption offers the action opposite to the
        ' stored state, and its value mirrors the flag (-1 set, 0 clear) so the ItemCommand
        ' handlers can toggle it.
        If Session("ELBillable") = -1 Then
            List1.Items(0).Text = "Reset EL = Billable"
            List1.Items(0).Value = "-1"
        Else
            List1.Items(0).Text = "Set EL = Billable"
            List1.Items(0).Value = "0"
        End If

        If Session("ELPosted") = -1 Then
            List2.Items(0).Text = "Reset EL = Posted"
            List2.Items(0).Value = "-1"
        Else
            List2.Items(0).Text = "Set EL = Posted"
            List2.Items(0).Value = "0"
        End If

        If Session("ELPaid") = -1 Then
            List3.Items(0).Text = "Reset EL = Paid"
            List3.Items(0).Value = "-1"
        Else
            List3.Items(0).Text = "Set EL = Paid"
            List3.Items(0).Value = "0"
        End If

    End Sub

    ''' <summary>
    ''' Toggles the billable flag by parsing the tapped caption rather than reading session.
    ''' Splitting "Set EL = Billable" on spaces gives {"Set", "EL", "=", "Billable"}. text(0) picks
    ''' the direction and text(3) keeps the flag word for the new caption, so captions must keep
    ''' exactly this four-word form.
    ''' </summary>
    Private Sub List1_ItemCommand(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.ListCommandEventArgs) Handles List1.ItemCommand
        Dim SelIndex As Integer
        Dim Seltext As String
        SelIndex = e.ListItem.Index
        Seltext = e.ListItem.Text
        Dim text() As String = Split(Seltext, " ")
        If text(0) = "Set" Then
            List1.Items(SelIndex).Text = "Reset EL = " & text(3)
            ' Only a value of 0 becomes -1; any other value is stored unchanged, so session
            ' receives whatever the item already held.
            If List1.Items(SelIndex).Value = 0 Then
                List1.Items(SelIndex).Value = "-1"
            End If
            Session("ELBillable") = List1.Items(SelIndex).Value
        Else
            List1.Items(SelIndex).Text = "Set EL = " & text(3)
            If List1.Items(SelIndex).Value = -1 Then
                List1.Items(SelIndex).Value = "0"
            End If
            Session("ELBillable") = List1.Items(SelIndex).Value
        End If
    End Sub

    ''' <summary>
    ''' Same toggle as List1_ItemCommand, writing the new value to ELPosted.
    ''' </summary>
    Private Sub List2_ItemCommand(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.ListCommandEventArgs) Handles List2.ItemCommand
        Dim SelIndex As Integer
        Dim Seltext As String
        SelIndex = e.ListItem.Index
        Seltext = e.ListItem.Text
        Dim text() As String = Split(Seltext, " ")
        If text(0) = "Set" Then
            List2.Items(SelIndex).Text = "Reset EL = " & text(3)
            If List2.Items(SelIndex).Value = 0 Then
                List2.Items(SelIndex).Value = "-1"
            End If
            Session("ELPosted") = List2.Items(SelIndex).Value
        Else
            List2.Items(SelIndex).Text = "Set EL = " & text(3)
            If List2.Items(SelIndex).Value = -1 Then
                List2.Items(SelIndex).Value = "0"
            End If
            Session("ELPosted") = List2.Items(SelIndex).Value
        End If
    End Sub

    ''' <summary>
    ''' Same toggle as List1_ItemCommand, except that each branch writes the new value to both
    ''' Reimbursable and ELPaid, which keeps the two session keys equal.
    ''' </summary>
    Private Sub List3_ItemCommand(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.ListCommandEventArgs) Handles List3.ItemCommand
        Dim SelIndex As Integer
        Dim Seltext As String
        SelIndex = e.ListItem.Index
        Seltext = e.ListItem.Text
        Dim text() As String = Split(Seltext, " ")
        If text(0) = "Set" Then
            List3.Items(SelIndex).Text = "Reset EL = " & text(3)
            If List3.Items(SelIndex).Value = 0 Then
                List3.Items(SelIndex).Value = "-1"
            End If
            Session("Reimbursable") = List3.Items(SelIndex).Value
            Session("ELPaid") = List3.Items(SelIndex).Value
        Else
            List3.Items(SelIndex).Text = "Set EL = " & text(3)
            If List3.Items(SelIndex).Value = -1 Then
                List3.Items(SelIndex).Value = "0"
            End If
            Session("Reimbursable") = List3.Items(SelIndex).Value
            Session("ELPaid") = List3.Items(SelIndex).Value
        End If
    End Sub

End Class
