' Records a time-entry description and four toggle flags in session state for a mobile form. When
' the form activates, the posted description is copied into session. Each of the four lists flips
' an item's caption between "Set TE = x" and "Reset TE = x". It moves the item's value from 0 to
' -1 on set and from -1 to 0 on reset. It then stores that value under its own session key:
' Billable, OT, XT or App.
Partial Public Class MobileInsertCard6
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

    Private Sub Form1_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Form1.Activate
        ' Request searches the query string, form, cookies and server variables in turn, so a
        ' missing Txt_Descp field stores Nothing.
        Session("TEDescription") = Request("Txt_Descp")
    End Sub
    Private Sub List1_ItemCommand(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.ListCommandEventArgs) Handles List1.ItemCommand
        Dim idx As Integer
        Dim value() As String
        idx = e.ListItem.Index
        Dim sText As String
        sText = e.ListItem.Text
        ' Item text must hold at least four space-separated words, because value(3) is read below.
        ' For example, "Set TE = Yes" splits into Set, TE, =, Yes.
        value = Split(sText, " ")
        ' Only an exact first word "Set" takes this branch; "Reset" or any other first word takes
        ' the Else branch.
        If value(0) = "Set" Then
            ' Keeps the fourth word and swaps the leading verb, so "Set TE = Yes" becomes "Reset
            ' TE = Yes".
            List1.Items(idx).Text = "Reset TE = " + value(3)
            ' Value is a string compared with a number, so "0" matches; a value other than 0 is
            ' kept unchanged.
            If List1.Items(idx).Value = 0 Then
                List1.Items(idx).Value = -1
            End If
            ' The session holds the item's string value, for example "-1", and later clicks
            ' overwrite it.
            Session("Billable") = List1.Items(idx).Value
        Else
            ' Clicking "Reset TE = Yes" turns the caption back into "Set TE = Yes".
            List1.Items(idx).Text = "Set TE = " + value(3)
            If List1.Items(idx).Value = -1 Then
                List1.Items(idx).Value = 0
            End If
            Session("Billable") = List1.Items(idx).Value
        End If

    End Sub

    ''' <summary>
    ''' Same toggle as List1, but the value is stored under the OT session key.
    ''' </summary>
    Private Sub List2_ItemCommand(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.ListCommandEventArgs) Handles List2.ItemCommand
        Dim idx As Integer
        Dim value() As String
        idx = e.ListItem.Index
        Dim sText As String
        sText = e.ListItem.Text
        value = Split(sText, " ")
        If value(0) = "Set" Then
            List2.Items(idx).Text = "Reset TE = " + value(3)
            If List2.Items(idx).Value = 0 Then
                List2.Items(idx).Value = -1
            End If
            Session("OT") = List2.Items(idx).Value
        Else
            List2.Items(idx).Text = "Set TE = " + value(3)
            If List2.Items(idx).Value = -1 Then
                List2.Items(idx).Value = 0
            End If
            Session("OT") = List2.Items(idx).Value
        End If
    End Sub

    ''' <summary>
    ''' Same toggle as List1, but the value is stored under the XT session key.
    ''' </summary>
    Private Sub List3_ItemCommand(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.ListCommandEventArgs) Handles List3.ItemCommand
        Dim idx As Integer
        Dim value() As String
        idx = e.ListItem.Index
        Dim sText As String
        sText = e.ListItem.Text
        value = Split(sText, " ")
        If value(0) = "Set" Then
            List3.Items(idx).Text = "Reset TE = " + value(3)
            If List3.Items(idx).Value = 0 Then
                List3.Items(idx).Value = -1
            End If
            Session("XT") = List3.Items(idx).Value
        Else
            List3.Items(idx).Text = "Set TE = " + value(3)
            If List3.Items(idx).Value = -1 Then
                List3.Items(idx).Value = 0
            End If
            Session("XT") = List3.Items(idx).Value
        End If
    End Sub

    ''' <summary>
    ''' Same toggle as List1, but the value is stored under the App session key.
    ''' </summary>
    Private Sub List4_ItemCommand(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.ListCommandEventArgs) Handles List4.ItemCommand
        Dim idx As Integer
        Dim value() As String
        idx = e.ListItem.Index
        Dim sText As String
        sText = e.ListItem.Text
        value = Split(sText, " ")
        If value(0) = "Set" Then
            List4.Items(idx).Text = "Reset TE = " + value(3)
            If List4.Items(idx).Value = 0 Then
                List4.Items(idx).Value = -1
            End If
            Session("App") = List4.Items(idx).Value
        Else
            List4.Items(idx).Text = "Set TE = " + value(3)
            If List4.Items(idx).Value = -1 Then
                List4.Items(idx).Value = 0
            End If
            Session("App") = List4.Items(idx).Value
        End If
    End Sub
End Class
