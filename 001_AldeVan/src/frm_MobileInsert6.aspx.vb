' Checks a number passed in the Mu request value and lets the user toggle three flags, storing the
' choices in session state for later pages. Page_Load checks Mu only while Session("Mu") is empty.
' When the value is not a non-negative number free of commas, it hides the label, lists and
' command and shows an error; otherwise it stores the value. Each list's item command flips the
' clicked item between a "Set" and a "Reset" caption and writes its value to Billable, Approved or
' Reimbursable in session.
Imports System.Web.UI
Imports System.Web.UI.MobileControls
Imports System
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Math
Imports System.Text
Imports System.Web
Imports System.Web.HttpUtility

Public Class frm_MobileInsert6
   Inherits System.Web.UI.MobileControls.MobilePage
   Implements System.Web.SessionState.IRequiresSessionState

   Protected WithEvents Label2 As System.Web.UI.MobileControls.Label
   Protected WithEvents List1 As System.Web.UI.MobileControls.List
   Protected WithEvents List2 As System.Web.UI.MobileControls.List
   Protected WithEvents List3 As System.Web.UI.MobileControls.List
   Protected WithEvents Link1 As System.Web.UI.MobileControls.Link
   Protected WithEvents Command1 As System.Web.UI.MobileControls.Command
   Protected WithEvents lbl_msg As System.Web.UI.MobileControls.Label
   Protected WithEvents Form1 As System.Web.UI.MobileControls.Form

   Protected ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile
      Get
         Return CType(Me.Context.Profile, Global.System.Web.Profile.DefaultProfile)
      End Get
   End Property

   Protected ReadOnly Property ApplicationInstance() As Global.ASP.global_asax
      Get
         Return CType(Me.Context.ApplicationInstance, Global.ASP.global_asax)
      End Get
   End Property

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

      Dim Flag As Boolean = False
      Dim myMu
      ' Request("Mu") searches the query string, form, cookies and server variables, so Mu may
      ' come from any of them.
      myMu = Request("Mu")
      Dim myLength As Integer = Len(myMu)

      ' The loop scans character by character for a comma, and only when the value has two or more
      ' characters; for example "1,5" sets Flag and is rejected below, even though IsNumeric may
      ' accept it.
      Dim myArray(myLength) As String
      If myLength > 1 Then
         Dim i As Integer
         For i = 0 To myLength - 1
            myArray(i) = myMu.Substring(i, 1)

            If myArray(i) = "," Then
               Flag = True
               Exit For
            End If
         Next i
      End If

      ' Once a valid Mu is stored, later loads, such as postbacks from the list clicks, skip these
      ' checks and keep the first value.
      If Session("Mu") = "" Then
         If IsNumeric(myMu) = False Then
            lbl_msg.Text = "Error! Enter a Valid Number."
            Label2.Visible = False
            List1.Visible = False
            List2.Visible = False
            List3.Visible = False
            Command1.Visible = False

         ElseIf myMu = "" Or Flag = True Or myMu < 0 Then
            lbl_msg.Text = "Error! Enter a Valid Number."
            Label2.Visible = False
            List1.Visible = False
            List2.Visible = False
            List3.Visible = False
            Command1.Visible = False

         Else
            Session("Mu") = Request("Mu")
         End If

      End If
   End Sub

   ''' <summary>
   ''' The caption is split on spaces and its fourth word reused, so it must read like "Set EL = 5":
   ''' clicking it turns it into "Reset EL = 5" and a value of 0 into -1. A caption with fewer than
   ''' four words throws.
   ''' </summary>
   Private Sub List1_ItemCommand(ByVal sender As System.Object, ByVal e As System.Web.UI.MobileControls.ListCommandEventArgs) Handles List1.ItemCommand
      Dim itmIndex As Integer = e.ListItem.Index
      Dim s As String = e.ListItem.Text 'must want the text
      Dim a() As String = Split(s, " ")
      If a(0) = "Set" Then
         List1.Items(itmIndex).Text = "Reset EL = " & a(3)
         ' Only 0 and -1 are swapped; any other value is stored in session unchanged.
         If List1.Items(itmIndex).Value = 0 Then
            List1.Items(itmIndex).Value = -1
         End If
         Session("Billable") = List1.Items(itmIndex).Value
      Else
         List1.Items(itmIndex).Text = "Set EL = " & a(3)
         If List1.Items(itmIndex).Value = -1 Then
            List1.Items(itmIndex).Value = 0 'Fix BQFM00007032
         End If
         Session("Billable") = List1.Items(itmIndex).Value
      End If
   End Sub

   ''' <summary>
   ''' Same toggle as List1, stored under Approved.
   ''' </summary>
   Private Sub List2_ItemCommand(ByVal sender As System.Object, ByVal e As System.Web.UI.MobileControls.ListCommandEventArgs) Handles List2.ItemCommand
      Dim itmIndex As Integer = e.ListItem.Index
      Dim s As String = e.ListItem.Text
      Dim a() As String = Split(s, " ")
      If a(0) = "Set" Then
         List2.Items(itmIndex).Text = "Reset EL = " & a(3)
         If List2.Items(itmIndex).Value = 0 Then
            List2.Items(itmIndex).Value = -1
         End If
         Session("Approved") = List2.Items(itmIndex).Value
      Else
         List2.Items(itmIndex).Text = "Set EL = " & a(3)
         If List2.Items(itmIndex).Value = -1 Then
            List2.Items(itmIndex).Value = 0 'Fix BQFM00007032
         End If
         Session("Approved") = List2.Items(itmIndex).Value
      End If
   End Sub

   ''' <summary>
   ''' Same toggle as List1, stored under Reimbursable.
   ''' </summary>
   Private Sub List3_ItemCommand(ByVal sender As System.Object, ByVal e As System.Web.UI.MobileControls.ListCommandEventArgs) Handles List3.ItemCommand
      Dim itmIndex As Integer = e.ListItem.Index
      Dim s As String = e.ListItem.Text 'must want the text
      Dim a() As String = Split(s, " ")
      If a(0) = "Set" Then
         List3.Items(itmIndex).Text = "Reset EL = " & a(3)
         If List3.Items(itmIndex).Value = 0 Then
            List3.Items(itmIndex).Value = -1
         End If
         Session("Reimbursable") = List3.Items(itmIndex).Value
      Else
         List3.Items(itmIndex).Text = "Set EL = " & a(3)
         If List3.Items(itmIndex).Value = -1 Then
            List3.Items(itmIndex).Value = 0
         End If
         Session("Reimbursable") = List3.Items(itmIndex).Value
      End If
   End Sub
End Class
