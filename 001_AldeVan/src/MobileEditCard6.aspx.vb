' Lets a user toggle four flags on a time entry (billable, OT, XT and approved), each shown as the
' first item of its own mobile list. When Form1 activates, each item's label and value are set
' from the session flags TEBill, TEOT, TEXT and TEPost, with -1 meaning set and anything else
' meaning cleared. Each list's ItemCommand handler then flips its item between the "Set TE = …"
' and "Reset TE = …" wording and writes the matching -1 or 0 to a separate session key (Billable,
' OT, XT or App). The handlers work only from the label text, so that text must keep the wording
' Activate gives it.
Imports System.Web.UI.MobileControls

Public Class MobileEditCard6
    Inherits System.Web.UI.MobileControls.MobilePage

#Region " Windows Form Designer generated code "

    'Required by the Web Form Designer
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
    ''' Runs whenever Form1 becomes the active form, and each run rebuilds all four labels from
    ''' TEBill, TEOT, TEXT and TEPost, not from the keys the handlers below write.
    ''' </summary>
    Private Sub Form1_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Form1.Activate
        Me.Session("shrs") = Me.Session("ahrs")
        ' Request searches the query string, form, cookies and server variables; when none carries
        ' TeDes_txt, the description becomes Nothing.
        Me.Session("TEDescription") = Me.Request("TeDes_txt")


        ' A flag never stored in the session is Nothing, which VB compares as 0, so an unset flag
        ' shows the Set wording; -1 and 0 match VB's Integer values for True and False.
        If Me.Session("TEBill") = -1 Then
            List1.Items.Item(0).Text = "Reset TE = Billable"
            List1.Items.Item(0).Value = -1
        Else
            List1.Items.Item(0).Text = "Set TE = Billable"
            List1.Items.Item(0).Value = 0
        End If

        If Me.Session("TEOT") = -1 Then
            List2.Items.Item(0).Text = "Reset TE = OT"
            List2.Items.Item(0).Value = -1
        Else
            List2.Items.Item(0).Text = "Set TE = OT"
            List2.Items.Item(0).Value = 0
        End If

        If Me.Session("TEXT") = -1 Then
            List3.Items.Item(0).Text = "Reset TE = XT"
            List3.Items.Item(0).Value = -1
        Else
            List3.Items.Item(0).Text = "Set TE = XT"
            List3.Items.Item(0).Value = 0
        End If

        If Me.Session("TEPost") = -1 Then
            List4.Items.Item(0).Text = "Reset TE = Approved"
            List4.Items.Item(0).Value = -1
        Else
            List4.Items.Item(0).Text = "Set TE = Approved"
            List4.Items.Item(0).Value = 0
        End If

    End Sub

    Private Sub List1_ItemCommand(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.ListCommandEventArgs) Handles List1.ItemCommand
        Dim iIndex As Integer
        Dim sText As String
        Dim sArrTxt() As String

        iIndex = e.ListItem.Index
        sText = e.ListItem.Text
        ' Splitting "Set TE = Billable" on spaces gives Set, TE, =, Billable, so index 0 picks the
        ' branch and index 3 is the label carried into the new text. The text must keep this
        ' four-word form: a shorter one throws on index 3, and a label containing a space would be
        ' cut off at that space.
        sArrTxt = Split(sText, " ")

        If sArrTxt(0) = "Set" Then
            List1.Items(iIndex).Text = "Reset TE = " & sArrTxt(3)
            ' Item values are strings such as "0" or "-1" that VB converts for the numeric
            ' compare; only 0 is changed to -1, and any other value is written to the session
            ' unchanged.
            If List1.Items(iIndex).Value = 0 Then
                List1.Items(iIndex).Value = -1
            End If
            Me.Session("Billable") = List1.Items(iIndex).Value
        Else
            List1.Items(iIndex).Text = "Set TE = " & sArrTxt(3)
            ' Only -1 is changed to 0; any other value passes through unchanged.
            If List1.Items(iIndex).Value = -1 Then
                List1.Items(iIndex).Value = 0

            End If
            Me.Session("Billable") = List1.Items(iIndex).Value
        End If

    End Sub

    ''' <summary>
    ''' Same toggle as List1's handler, but it writes the result to Session("OT").
    ''' </summary>
    Private Sub List2_ItemCommand(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.ListCommandEventArgs) Handles List2.ItemCommand
        Dim iIndex As Integer
        Dim sText As String
        Dim sArrTxt() As String

        iIndex = e.ListItem.Index
        sText = e.ListItem.Text
        sArrTxt = Split(sText, " ")

        If sArrTxt(0) = "Set" Then
            List2.Items(iIndex).Text = "Reset TE = " & sArrTxt(3)
            If List2.Items(iIndex).Value = 0 Then
                List2.Items(iIndex).Value = -1
            End If
            Me.Session("OT") = List2.Items(iIndex).Value
        Else
            List2.Items(iIndex).Text = "Set TE = " & sArrTxt(3)
            If List2.Items(iIndex).Value = -1 Then
                List2.Items(iIndex).Value = 0

            End If
            Me.Session("OT") = List2.Items(iIndex).Value
        End If
    End Sub

    ''' <summary>
    ''' Same toggle as List1's handler, but it writes the result to Session("XT").
    ''' </summary>
    Private Sub List3_ItemCommand(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.ListCommandEventArgs) Handles List3.ItemCommand
        Dim iIndex As Integer
        Dim sText As String
        Dim sArrTxt() As String

        iIndex = e.ListItem.Index
        sText = e.ListItem.Text
        sArrTxt = Split(sText, " ")

        If sArrTxt(0) = "Set" Then
            List3.Items(iIndex).Text = "Reset TE = " & sArrTxt(3)
            If List3.Items(iIndex).Value = 0 Then
                List3.Items(iIndex).Value = -1
            End If
            Me.Session("XT") = List3.Items(iIndex).Value
        Else
            List3.Items(iIndex).Text = "Set TE = " & sArrTxt(3)
            If List3.Items(iIndex).Value = -1 Then
                List3.Items(iIndex).Value = 0

            End If
            Me.Session("XT") = List3.Items(iIndex).Value
        End If
    End Sub

    ''' <summary>
    ''' Same toggle as List1's handler, but it writes the result to Session("App"), not to the
    ''' TEPost key that Activate reads.
    ''' </summary>
    Private Sub List4_ItemCommand(ByVal sender As Object, ByVal e As System.Web.UI.MobileControls.ListCommandEventArgs) Handles List4.ItemCommand
        Dim iIndex As Integer
        Dim sText As String
        Dim sArrTxt() As String

        iIndex = e.ListItem.Index
        sText = e.ListItem.Text
        sArrTxt = Split(sText, " ")

        If sArrTxt(0) = "Set" Then
            List4.Items(iIndex).Text = "Reset TE = " & sArrTxt(3)
            If List4.Items(iIndex).Value = 0 Then
                List4.Items(iIndex).Value = -1
            End If
            Me.Session("App") = List4.Items(iIndex).Value
        Else
            List4.Items(iIndex).Text = "Set TE = " & sArrTxt(3)
            If List4.Items(iIndex).Value = -1 Then
                List4.Items(iIndex).Value = 0

            End If
            Me.Session("App") = List4.Items(iIndex).Value

        End If
    End Sub
End Class
