' Stands in for System.Web.Mobile's List, SelectionList and ObjectList (ASP.NET Mobile Web Forms) with their item, field, command and event types.
Namespace System.Web.UI.MobileControls

    Public Delegate Sub ListCommandEventHandler(sender As Object, e As ListCommandEventArgs)
    Public Delegate Sub ObjectListCommandEventHandler(sender As Object, e As ObjectListCommandEventArgs)

    ''' <summary>
    ''' This stub derives the class from EventArgs, while the library's ListCommandEventArgs derives
    ''' from CommandEventArgs, so CommandName and CommandArgument are not available here.
    ''' </summary>
    Public Class ListCommandEventArgs
        Inherits EventArgs
        Public ReadOnly Property ListItem As MobileListItem
        Public ReadOnly Property CommandSource As Object

        Public Sub New(item As MobileListItem, source As Object)
            ListItem = item
            CommandSource = source
        End Sub
    End Class

    ''' <summary>
    ''' This stub also derives from EventArgs rather than from CommandEventArgs as the library class
    ''' does, so CommandName is a property of its own here instead of an inherited one.
    ''' </summary>
    Public Class ObjectListCommandEventArgs
        Inherits EventArgs
        Public ReadOnly Property ListItem As ObjectListItem
        Public ReadOnly Property CommandName As String
        Public ReadOnly Property CommandSource As Object

        Public Sub New(item As ObjectListItem, name As String, source As Object)
            ListItem = item
            CommandName = name
            CommandSource = source
        End Sub
    End Class

    ''' <summary>Markup children: Item (List, SelectionList), Field and Command (ObjectList).</summary>
    Public Class MobileListBuilder
        Inherits ControlBuilder

        Public Overrides Function GetChildControlType(tagName As String, attribs As IDictionary) As Type
            Select Case tagName.ToLowerInvariant()
                Case "item" : Return GetType(MobileListItem)
                Case "field" : Return GetType(ObjectListField)
                Case "command" : Return GetType(ObjectListCommand)
            End Select
            Return Nothing
        End Function

        Public Overrides Function AllowWhitespaceLiterals() As Boolean
            Return False
        End Function
    End Class

    ''' <summary>An item of a List or SelectionList: markup &lt;Item Text=".." Value=".."/&gt;.</summary>
    Public Class MobileListItem
        Inherits Control
        Private _value As String
        Friend _index As Integer
        Public Property Text As String = ""
        Public Property Selected As Boolean

        Public Property Value As String
            Get
                Return If(_value, Text)
            End Get
            Set(v As String)
                _value = v
            End Set
        End Property

        Public ReadOnly Property Index As Integer
            Get
                Return _index
            End Get
        End Property
    End Class

    Public Class MobileListItemCollection
        Inherits ObjectModel.Collection(Of MobileListItem)

        Protected Overrides Sub InsertItem(index As Integer, item As MobileListItem)
            MyBase.InsertItem(index, item)
            For i = index To Count - 1 : Me(i)._index = i : Next
        End Sub
    End Class

    ''' <summary>Items from markup or data binding, kept in view state with any later changes.</summary>
    Public MustInherit Class ListBase
        Inherits MobileControl
        Public ReadOnly Property Items As New MobileListItemCollection
        Public Property DataSource As Object
        Public Property DataTextField As String = ""
        Public Property DataValueField As String = ""

        Protected Overrides Sub AddParsedSubObject(obj As Object)
            If TypeOf obj Is MobileListItem Then Items.Add(DirectCast(obj, MobileListItem))
        End Sub

        Protected Overrides Sub OnDataBinding(e As EventArgs)
            MyBase.OnDataBinding(e)
            If DataSource Is Nothing Then Return
            Items.Clear()
            For Each d In DataRows(DataSource)
                Dim t = Field(d, DataTextField, "")
                Items.Add(New MobileListItem With {.Text = t, .Value = If(DataValueField = "", t, Field(d, DataValueField, ""))})
            Next
        End Sub

        Friend Shared Function DataRows(src As Object) As IEnumerable
            Return If(TypeOf src Is ComponentModel.IListSource, DirectCast(src, ComponentModel.IListSource).GetList(), DirectCast(src, IEnumerable))
        End Function

        ' A data item's field as text, through its format string ("{0:...}") when given.
        Friend Shared Function Field(d As Object, name As String, fmt As String) As String
            Dim v = If(name = "", d, DataBinder.GetPropertyValue(d, name))
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return ""
            Return If(fmt = "", Convert.ToString(v), String.Format(fmt, v))
        End Function

        Protected Overrides Function SaveViewState() As Object
            Dim a As New ArrayList
            For Each i In Items : a.Add(New String() {i.Text, i.Value, If(i.Selected, "1", "")}) : Next
            Return New Pair(MyBase.SaveViewState(), a)
        End Function

        Protected Overrides Sub LoadViewState(state As Object)
            Dim p = DirectCast(state, Pair)
            MyBase.LoadViewState(p.First)
            Items.Clear()
            For Each s As String() In DirectCast(p.Second, ArrayList)
                Items.Add(New MobileListItem With {.Text = s(0), .Value = s(1), .Selected = s(2) = "1"})
            Next
        End Sub
    End Class

    ''' <summary>A list of items; with an ItemCommand handler each item is a choice raising ItemCommand.</summary>
    <ControlBuilder(GetType(MobileListBuilder))>
    Public Class List
        Inherits ListBase
        Public Event ItemCommand As ListCommandEventHandler

        ''' <summary>
        ''' The stub writes HTML itself for every device, while the library's List renders through
        ''' device adapters that choose markup (HTML, cHTML or WML) for the requesting device.
        ''' </summary>
        Protected Overrides Sub RenderContents(w As HtmlTextWriter)
            For Each i In Items
                If i.Index > 0 Then w.Write("<br/>")
                w.Write(If(ItemCommandEvent Is Nothing, MobilePage.Enc(i.Text), MobilePage.Choice(UniqueID, CStr(i.Index), i.Text)))
            Next
        End Sub

        Friend Overrides Function RaiseCommand(posted As NameValueCollection) As Boolean
            Dim n As Integer
            If Not Integer.TryParse(posted(UniqueID), n) OrElse n < 0 OrElse n >= Items.Count Then Return False
            RaiseEvent ItemCommand(Me, New ListCommandEventArgs(Items(n), Me))
            Return True
        End Function
    End Class

    Public Enum ListSelectType
        DropDown
        ListBox
        Radio
        MultiSelectListBox
        CheckBox
    End Enum

    ''' <summary>A drop-down, list box, radio or check box choice posted under its ID as item indexes.</summary>
    <ControlBuilder(GetType(MobileListBuilder))>
    Public Class SelectionList
        Inherits ListBase
        Public Event SelectedIndexChanged As EventHandler
        Public Property SelectType As ListSelectType
        Public Property Rows As Integer = 4
        Private _changed As Boolean

        Public Property SelectedIndex As Integer
            Get
                For Each i In Items
                    If i.Selected Then Return i.Index
                Next
                Return -1
            End Get
            Set(value As Integer)
                For Each i In Items : i.Selected = i.Index = value : Next
            End Set
        End Property

        Public ReadOnly Property Selection As MobileListItem
            Get
                Return If(SelectedIndex < 0, Nothing, Items(SelectedIndex))
            End Get
        End Property

        Friend Overrides Sub LoadPost(posted As NameValueCollection)
            Dim old = SelectedIndex, picked = If(posted.GetValues(UniqueID), New String() {})
            For Each i In Items : i.Selected = Array.IndexOf(picked, CStr(i.Index)) >= 0 : Next
            _changed = SelectedIndex <> old
        End Sub

        Friend Overrides Sub RaiseChanged()
            If _changed Then RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' The stub always writes HTML form elements, while the library renders a SelectionList
        ''' through device adapters, so other devices can receive different markup.
        ''' </summary>
        Protected Overrides Sub RenderContents(w As HtmlTextWriter)
            Dim name = MobilePage.Enc(UniqueID)
            If SelectType = ListSelectType.Radio OrElse SelectType = ListSelectType.CheckBox Then
                For Each i In Items
                    w.Write(If(i.Index > 0, "<br/>", "") & "<label><input type=""" & If(SelectType = ListSelectType.Radio, "radio", "checkbox") & """ name=""" & name &
                        """ value=""" & i.Index & """" & If(i.Selected, " checked", "") & "/>" & MobilePage.Enc(i.Text) & "</label>")
                Next
                Return
            End If
            w.Write("<select name=""" & name & """" & If(SelectType = ListSelectType.DropDown, "", " size=""" & Rows & """") & If(SelectType = ListSelectType.MultiSelectListBox, " multiple", "") & ">")
            For Each i In Items
                w.Write("<option value=""" & i.Index & """" & If(i.Selected, " selected", "") & ">" & MobilePage.Enc(i.Text) & "</option>")
            Next
            w.Write("</select>")
        End Sub
    End Class

    ''' <summary>A field of an ObjectList: markup &lt;Field Name=".." Title=".." DataField=".." DataFormatString=".."/&gt;.</summary>
    Public Class ObjectListField
        Inherits Control
        Public Property Name As String = ""
        Public Property Title As String = ""
        Public Property DataField As String = ""
        Public Property DataFormatString As String = ""
    End Class

    ''' <summary>A command shown with an ObjectList's picked item: markup &lt;Command Name=".." Text=".."/&gt;.</summary>
    Public Class ObjectListCommand
        Inherits Control
        Public Property Name As String = ""
        Public Property Text As String = ""
    End Class

    ''' <summary>A bound row of an ObjectList; its field values (as shown) by field Name or DataField: item("TEID").</summary>
    Public Class ObjectListItem
        Private ReadOnly _owner As ObjectList
        Public ReadOnly Property Index As Integer

        Friend Sub New(owner As ObjectList, index As Integer)
            _owner = owner
            Me.Index = index
        End Sub

        Default Public ReadOnly Property Item(fieldName As String) As String
            Get
                Dim c = _owner.Col(fieldName)
                Return If(c < 0, Nothing, DirectCast(_owner._rows(Index), String())(c))
            End Get
        End Property
    End Class

    ''' <summary>Rows listed by LabelField; picking one shows its fields and commands; a command raises ItemCommand.</summary>
    <ControlBuilder(GetType(MobileListBuilder))>
    Public Class ObjectList
        Inherits MobileControl
        Public Event ItemCommand As ObjectListCommandEventHandler
        Public ReadOnly Property Fields As New ObjectModel.Collection(Of ObjectListField)
        Public ReadOnly Property Commands As New ObjectModel.Collection(Of ObjectListCommand)
        Public Property DataSource As Object
        Public Property LabelField As String = ""
        Public Property AutoGenerateFields As Boolean = True
        Public Property BackCommandText As String = "Back"
        ' Bound at DataBind and kept in view state: columns {Name, DataField, Title, visible "1"}, rows of shown texts.
        Private _cols As New ArrayList
        Friend _rows As New ArrayList
        Private _label As Integer, _sel As Integer = -1

        Protected Overrides Sub AddParsedSubObject(obj As Object)
            If TypeOf obj Is ObjectListField Then Fields.Add(DirectCast(obj, ObjectListField))
            If TypeOf obj Is ObjectListCommand Then Commands.Add(DirectCast(obj, ObjectListCommand))
        End Sub

        Friend Function Col(name As String) As Integer
            If String.IsNullOrEmpty(name) Then Return -1
            For k = 0 To 1
                For c = 0 To _cols.Count - 1
                    If String.Equals(DirectCast(_cols(c), String())(k), name, StringComparison.OrdinalIgnoreCase) Then Return c
                Next
            Next
            Return -1
        End Function

        Protected Overrides Sub OnDataBinding(e As EventArgs)
            MyBase.OnDataBinding(e)
            If DataSource Is Nothing Then Return
            Dim data = ListBase.DataRows(DataSource), fmts As New ArrayList
            _cols = New ArrayList : _rows = New ArrayList : _sel = -1
            For Each f In Fields
                _cols.Add(New String() {f.Name, f.DataField, f.Title, If(f.Visible, "1", "")}) : fmts.Add(f.DataFormatString)
            Next
            If AutoGenerateFields AndAlso TypeOf data Is ComponentModel.ITypedList Then
                For Each p As ComponentModel.PropertyDescriptor In DirectCast(data, ComponentModel.ITypedList).GetItemProperties(Nothing)
                    _cols.Add(New String() {p.Name, p.Name, p.Name, "1"}) : fmts.Add("")
                Next
            End If
            For Each d In data
                Dim r(_cols.Count - 1) As String
                For c = 0 To _cols.Count - 1 : r(c) = ListBase.Field(d, DirectCast(_cols(c), String())(1), CStr(fmts(c))) : Next
                _rows.Add(r)
            Next
            _label = Math.Max(Col(LabelField), 0)
        End Sub

        Protected Overrides Function SaveViewState() As Object
            Return New Object() {MyBase.SaveViewState(), _cols, _rows, _label, _sel}
        End Function

        Protected Overrides Sub LoadViewState(state As Object)
            Dim a = DirectCast(state, Object())
            MyBase.LoadViewState(a(0))
            _cols = DirectCast(a(1), ArrayList) : _rows = DirectCast(a(2), ArrayList) : _label = CInt(a(3)) : _sel = CInt(a(4))
        End Sub

        ' Posted values: "s<row>" picks a row, "c<row>:<name>" runs a command on it, "b" goes back to the list.
        Friend Overrides Function RaiseCommand(posted As NameValueCollection) As Boolean
            Dim v = posted(UniqueID), n As Integer
            If String.IsNullOrEmpty(v) Then Return False
            If v = "b" Then _sel = -1 : Return True
            Dim k = v.IndexOf(":"c)
            If Not Integer.TryParse(v.Substring(1, If(k < 0, v.Length, k) - 1), n) OrElse n < 0 OrElse n >= _rows.Count Then Return False
            _sel = n
            If v(0) = "c"c AndAlso k > 0 Then RaiseEvent ItemCommand(Me, New ObjectListCommandEventArgs(New ObjectListItem(Me, n), v.Substring(k + 1), Me))
            Return True
        End Function

        Protected Overrides Sub RenderContents(w As HtmlTextWriter)
            If _sel < 0 OrElse _sel >= _rows.Count Then
                For n = 0 To _rows.Count - 1
                    w.Write(If(n > 0, "<br/>", "") & MobilePage.Choice(UniqueID, "s" & n, Label(n)))
                Next
                Return
            End If
            Dim r = DirectCast(_rows(_sel), String())
            w.Write("<b>" & MobilePage.Enc(Label(_sel)) & "</b>")
            For c = 0 To _cols.Count - 1
                Dim f = DirectCast(_cols(c), String())
                If f(3) = "1" Then w.Write("<br/>" & MobilePage.Enc(f(2)) & ": " & MobilePage.Enc(r(c)))
            Next
            For Each cmd In Commands
                w.Write("<br/>" & MobilePage.Choice(UniqueID, "c" & _sel & ":" & cmd.Name, cmd.Text))
            Next
            w.Write("<br/>" & MobilePage.Choice(UniqueID, "b", BackCommandText))
        End Sub

        Private Function Label(n As Integer) As String
            Dim r = DirectCast(_rows(n), String())
            Return If(_label < r.Length, r(_label), "")
        End Function
    End Class

End Namespace
