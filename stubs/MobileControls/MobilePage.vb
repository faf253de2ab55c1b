' Stands in for System.Web.Mobile's MobilePage, Form, Label, Link, Command, TextBox and Image (ASP.NET Mobile Web Forms), which Mono lacks.
Namespace System.Web.UI.MobileControls

    ''' <summary>A page of several Forms: only the active one is rendered, as a plain HTML form that posts back to this page.</summary>
    Public Class MobilePage
        Inherits Page
        Private _active, _start As Form
        Private _redirected As Boolean

        ' Identifies this page in its own posts (hidden __MP) and names its view state in the session.
        Friend ReadOnly Property Key As String
            Get
                Return Me.GetType().FullName
            End Get
        End Property

        ' Only a post carrying this page's own key is a postback; a post from another page's Form Action is a fresh request.
        ' (The base call is kept for what it records about the posted values: Mono loads view state only after it.)
        Protected Overrides Function DeterminePostBackMode() As NameValueCollection
            MyBase.DeterminePostBackMode()
            If Request.HttpMethod = "POST" AndAlso Request.Form("__MP") = Key Then Return Request.Form
            Return Nothing
        End Function

        Protected Overrides Sub OnInit(e As EventArgs)
            RegisterViewStateHandler()
            MyBase.OnInit(e)
        End Sub

        Public Property ActiveForm As Form
            Get
                If _active Is Nothing Then
                    Dim id = If(IsPostBack, Request.Form("__MF"), Request.QueryString("__mform"))
                    If Not String.IsNullOrEmpty(id) Then _active = TryCast(FindControl(id), Form)
                    If _active Is Nothing Then
                        For Each c As Control In Controls
                            If TypeOf c Is Form Then _active = DirectCast(c, Form) : Exit For
                        Next
                    End If
                End If
                Return _active
            End Get
            Set(value As Form)
                _active = value
            End Set
        End Property

        Public Sub RedirectToMobilePage(url As String)
            Response.Redirect(url, False)
            _redirected = True
            Context.ApplicationInstance.CompleteRequest()
        End Sub

        Private Shared Function Descendants(c As Control, found As ArrayList) As ArrayList
            For Each k As Control In c.Controls
                If TypeOf k Is MobileControl Then found.Add(k)
                Descendants(k, found)
            Next
            Return found
        End Function

        ' Posted fields reach the posted form's controls before Load.
        Protected Overrides Sub OnLoad(e As EventArgs)
            If IsPostBack Then
                _start = ActiveForm
                For Each c As MobileControl In Descendants(_start, New ArrayList) : c.LoadPost(Request.Form) : Next
            End If
            MyBase.OnLoad(e)
        End Sub

        ' After Load: changed events, then the one command posted, then Activate of each form made active.
        Protected Overrides Sub OnLoadComplete(e As EventArgs)
            If _start IsNot Nothing Then
                Dim all = Descendants(_start, New ArrayList)
                For Each c As MobileControl In all : c.RaiseChanged() : Next
                For Each c As MobileControl In all
                    If _redirected OrElse c.RaiseCommand(Request.Form) Then Exit For
                Next
            End If
            Dim cur = _start
            For n = 1 To 10
                If _redirected OrElse ActiveForm Is cur Then Exit For
                cur = ActiveForm
                cur.RaiseActivate()
            Next
            MyBase.OnLoadComplete(e)
        End Sub

        ' View state stays on the server, one copy per page in the session, so choices need no hidden state.
        Protected Overrides Function LoadPageStateFromPersistenceMedium() As Object
            Return If(Context.Session Is Nothing, Nothing, Session("__MVS " & Key))
        End Function

        Protected Overrides Sub SavePageStateToPersistenceMedium(state As Object)
            If Not _redirected AndAlso Context.Session IsNot Nothing Then Session("__MVS " & Key) = state
        End Sub

        Protected Overrides Sub Render(w As HtmlTextWriter)
            If _redirected Then Return
            Dim f = ActiveForm
            If f Is Nothing Then MyBase.Render(w) : Return
            w.Write("<!DOCTYPE html><html><head><meta name=""viewport"" content=""width=device-width""/><title>" & Enc(f.Title) & "</title></head><body>")
            f.RenderControl(w)
            w.Write("</body></html>")
        End Sub

        ' This page's URL (query kept), showing form formId when given.
        Friend Function SelfUrl(formId As String) As String
            Dim q = HttpUtility.ParseQueryString(Request.Url.Query)
            q.Remove("__mform")
            If formId IsNot Nothing Then q("__mform") = formId
            Dim s = q.ToString()
            Return VirtualPathUtility.GetFileName(Request.Path) & If(s = "", "", "?" & s)
        End Function

        Friend Function Url(u As String) As String
            If String.IsNullOrEmpty(u) Then Return ""
            If u.StartsWith("#") Then Return SelfUrl(u.Substring(1))
            Return If(u.StartsWith("~"), ResolveUrl(u), u)
        End Function

        Friend Shared Function Enc(s As String) As String
            Return HttpUtility.HtmlEncode(s)
        End Function

        ' A submit button that looks like a link: posts name=value with its form.
        Friend Shared Function Choice(name As String, value As String, text As String) As String
            Return "<button type=""submit"" name=""" & Enc(name) & """ value=""" & Enc(value) &
                """ style=""border:0;background:none;padding:0;color:#00c;text-decoration:underline;cursor:pointer;font:inherit"">" & Enc(text) & "</button>"
        End Function
    End Class

    ''' <summary>One card of a MobilePage; Action posts its fields (named by ID) to another page instead (in its query string with Method="Get").</summary>
    Public Class Form
        Inherits Control
        Public Event Activate As EventHandler
        Public Property Title As String = ""
        Public Property Action As String = ""
        Public Property Method As String = "Post"

        Friend Sub RaiseActivate()
            RaiseEvent Activate(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub Render(w As HtmlTextWriter)
            Dim p = DirectCast(Page, MobilePage)
            w.Write("<form method=""" & Method.ToLower() & """ action=""" & MobilePage.Enc(If(Action = "", p.SelfUrl(Nothing), p.Url(Action))) & """>")
            If Action = "" Then w.Write("<input type=""hidden"" name=""__MP"" value=""" & MobilePage.Enc(p.Key) & """/><input type=""hidden"" name=""__MF"" value=""" & MobilePage.Enc(ID) & """/>")
            RenderChildren(w)
            w.Write("</form>")
        End Sub
    End Class

    ''' <summary>Base of the mobile controls: one block each, followed by a line break unless BreakAfter="False".</summary>
    Public MustInherit Class MobileControl
        Inherits Control
        Public Property BreakAfter As Boolean = True

        Protected MustOverride Sub RenderContents(w As HtmlTextWriter)

        Protected Overrides Sub Render(w As HtmlTextWriter)
            RenderContents(w)
            If BreakAfter Then w.Write("<br/>")
        End Sub

        Friend Overridable Sub LoadPost(posted As NameValueCollection)
        End Sub

        Friend Overridable Sub RaiseChanged()
        End Sub

        Friend Overridable Function RaiseCommand(posted As NameValueCollection) As Boolean
            Return False
        End Function
    End Class

    ''' <summary>A control with Text, given as attribute or as inner text.</summary>
    Public MustInherit Class TextControl
        Inherits MobileControl

        Public Property Text As String
            Get
                Return If(CStr(ViewState("Text")), "")
            End Get
            Set(value As String)
                ViewState("Text") = value
            End Set
        End Property

        Protected Overrides Sub AddParsedSubObject(obj As Object)
            If TypeOf obj Is LiteralControl Then Text = DirectCast(obj, LiteralControl).Text.Trim() Else MyBase.AddParsedSubObject(obj)
        End Sub
    End Class

    Public Class Label
        Inherits TextControl
        Protected Overrides Sub RenderContents(w As HtmlTextWriter)
            w.Write("<span>" & MobilePage.Enc(Text) & "</span>")
        End Sub
    End Class

    ''' <summary>A link to NavigateUrl, or with "#FormId" to that form of the same page.</summary>
    Public Class Link
        Inherits TextControl

        Public Property NavigateUrl As String
            Get
                Return If(CStr(ViewState("NavigateUrl")), "")
            End Get
            Set(value As String)
                ViewState("NavigateUrl") = value
            End Set
        End Property

        Protected Overrides Sub RenderContents(w As HtmlTextWriter)
            w.Write("<a href=""" & MobilePage.Enc(DirectCast(Page, MobilePage).Url(NavigateUrl)) & """>" & MobilePage.Enc(If(Text = "", NavigateUrl, Text)) & "</a>")
        End Sub
    End Class

    ''' <summary>A submit button; Click is raised on the page that rendered it.</summary>
    Public Class Command
        Inherits TextControl
        Public Event Click As EventHandler

        Protected Overrides Sub RenderContents(w As HtmlTextWriter)
            w.Write("<input type=""submit"" name=""" & MobilePage.Enc(UniqueID) & """ value=""" & MobilePage.Enc(Text) & """/>")
        End Sub

        Friend Overrides Function RaiseCommand(posted As NameValueCollection) As Boolean
            If posted(UniqueID) Is Nothing Then Return False
            RaiseEvent Click(Me, EventArgs.Empty)
            Return True
        End Function
    End Class

    ''' <summary>A text field posted under its ID; Text holds what was posted.</summary>
    Public Class TextBox
        Inherits TextControl
        Public Event TextChanged As EventHandler
        Public Property Password As Boolean
        Public Property Numeric As Boolean
        Public Property MaxLength As Integer
        Public Property Size As Integer
        Private _changed As Boolean

        Friend Overrides Sub LoadPost(posted As NameValueCollection)
            Dim v = posted(UniqueID)
            If v Is Nothing OrElse v = Text Then Return
            Text = v
            _changed = True
        End Sub

        Friend Overrides Sub RaiseChanged()
            If _changed Then RaiseEvent TextChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub RenderContents(w As HtmlTextWriter)
            w.Write("<input type=""" & If(Password, "password", "text") & """ name=""" & MobilePage.Enc(UniqueID) & """ value=""" &
                MobilePage.Enc(If(Password, "", Text)) & """" & If(MaxLength > 0, " maxlength=""" & MaxLength & """", "") & If(Size > 0, " size=""" & Size & """", "") & "/>")
        End Sub
    End Class

    Public Class Image
        Inherits MobileControl
        Public Property ImageUrl As String = ""
        Public Property AlternateText As String = ""
        Public Property NavigateUrl As String = ""

        Protected Overrides Sub RenderContents(w As HtmlTextWriter)
            Dim p = DirectCast(Page, MobilePage), img = "<img src=""" & MobilePage.Enc(p.Url(ImageUrl)) & """ alt=""" & MobilePage.Enc(AlternateText) & """/>"
            w.Write(If(NavigateUrl = "", img, "<a href=""" & MobilePage.Enc(p.Url(NavigateUrl)) & """>" & img & "</a>"))
        End Sub
    End Class

End Namespace
