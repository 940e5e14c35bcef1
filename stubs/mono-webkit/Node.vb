' Stand-in for the browser engine's document model: one Node is an element of a parsed page, a
' text run (name ""), or the page itself (the root, name "#document").
Namespace Mono.WebKit

    Public Class Node
        Implements IDocument, IElement

        Private Shared ReadOnly VoidTags As String() = {"area", "base", "br", "col", "embed", "hr", "img", "input", "link", "meta", "param", "source", "track", "wbr"}
        Private ReadOnly name As String
        Private ReadOnly attrs As New Dictionary(Of String, String)
        Private ReadOnly kids As New List(Of Node)
        Private content As String = ""
        Private parentNode As Node
        Private rootNode As Node
        ' Kept on the root only: the address, the engine, and the element the program read or looked up last.
        Private address As String
        Private engine As Engine
        Private lastRead As Node

        Private Sub New(name As String)
            Me.name = name
        End Sub

        ''' <summary>Parses html into a tree; void tags have no end, and an end tag closes the elements left open inside it.</summary>
        Friend Shared Function Parse(html As String, url As String, engine As Engine) As Node
            Dim page As New Node("#document") With {.address = url, .engine = engine}
            page.rootNode = page
            Dim open As Node = page
            For Each token As Match In Regex.Matches(html, "<!--[\s\S]*?-->|<![^>]*>|</([\w:-]+)[^>]*>|<([\w:-]+)((?:""[^""]*""|'[^']*'|[^'"">])*)>|[^<]+|<")
                If token.Groups(1).Success Then
                    Dim closing As Node = open
                    Do Until closing Is page OrElse closing.name = token.Groups(1).Value.ToLower()
                        closing = closing.parentNode
                    Loop
                    If closing IsNot page Then open = closing.parentNode
                ElseIf token.Groups(2).Success Then
                    Dim element As Node = open.Add(New Node(token.Groups(2).Value.ToLower()))
                    For Each attribute As Match In Regex.Matches(token.Groups(3).Value, "([^\s=/]+)(?:\s*=\s*(?:""([^""]*)""|'([^']*)'|([^\s]+)))?")
                        element.attrs(attribute.Groups(1).Value.ToLower()) = WebUtility.HtmlDecode(attribute.Groups(2).Value & attribute.Groups(3).Value & attribute.Groups(4).Value)
                    Next
                    If Not VoidTags.Contains(element.name) AndAlso Not token.Value.EndsWith("/>") Then open = element
                ElseIf Not token.Value.StartsWith("<!") Then
                    open.Add(New Node("")).content = WebUtility.HtmlDecode(token.Value)
                End If
            Next
            Return page
        End Function

        Private Function Add(child As Node) As Node
            child.parentNode = Me
            child.rootNode = rootNode
            kids.Add(child)
            Return child
        End Function

        ''' <summary>The elements below this node, in document order; all of them when tag is Nothing.</summary>
        Private Function Below(tag As String) As List(Of Node)
            Dim found As New List(Of Node)
            For Each child As Node In kids
                If child.name <> "" AndAlso (tag Is Nothing OrElse child.name = tag.ToLower()) Then found.Add(child)
                found.AddRange(child.Below(tag))
            Next
            Return found
        End Function

        Private Function Closest(tag As String) As Node
            Dim at As Node = Me
            Do Until at Is Nothing OrElse at.name = tag
                at = at.parentNode
            Loop
            Return at
        End Function

        Private Function Markup(outer As Boolean) As String
            If name = "" Then Return Escape(content)
            Dim html As New StringBuilder()
            For Each child As Node In kids
                html.Append(child.Markup(True))
            Next
            If Not outer OrElse name = "#document" Then Return html.ToString()
            Dim start As String = "<" & name & String.Concat(attrs.Select(Function(a) " " & a.Key & "=""" & Escape(a.Value) & """")) & ">"
            Return If(VoidTags.Contains(name), start, start & html.ToString() & "</" & name & ">")
        End Function

        ''' <summary>
        ''' A click on the element: the nearest link at or above it is followed; otherwise the form around
        ''' it is sent to its action, by its method, with the names and current values of its inputs.
        ''' </summary>
        Private Sub Press()
            Dim link As Node = Closest("a")
            If link IsNot Nothing AndAlso link.attrs.ContainsKey("href") Then
                rootNode.engine.Open(rootNode.Resolve(link.attrs("href")), Nothing)
                Return
            End If
            Dim form As Node = Closest("form")
            If form Is Nothing Then Return
            Dim fields As New List(Of String)
            For Each field As Node In form.Below("input")
                Dim kind As String = field.GetAttribute("type").ToLower()
                If Not field.HasAttribute("name") OrElse ({"submit", "button", "image", "reset"}.Contains(kind) AndAlso field IsNot Me) OrElse
                   ({"checkbox", "radio"}.Contains(kind) AndAlso Not field.HasAttribute("checked")) Then Continue For
                fields.Add(Uri.EscapeDataString(field.GetAttribute("name")) & "=" & Uri.EscapeDataString(field.GetAttribute("value")))
            Next
            Dim query As String = String.Join("&", fields)
            Dim action As String = rootNode.Resolve(form.GetAttribute("action"))
            If form.GetAttribute("method").ToLower() = "post" Then
                rootNode.engine.Open(action, query)
            Else
                rootNode.engine.Open(Regex.Replace(action, "\?.*$", "") & "?" & query, Nothing)
            End If
        End Sub

        ''' <summary>Markup for text: only &amp;, &lt;, &gt; and the quote are escaped (WebUtility would escape every CJK letter).</summary>
        Private Shared Function Escape(text As String) As String
            Return text.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("""", "&quot;")
        End Function

        Private Function Resolve(href As String) As String
            Return New Uri(New Uri(address), href).AbsoluteUri
        End Function

        Public Function GetElementsByTagName(tag As String) As IElementCollection Implements IDocument.GetElementsByTagName, IElement.GetElementsByTagName
            ' Unlike the DOM method, which returns every element for "*", "*" here matches no
            ' element; only Nothing gives all of them, as Below reads it.
            Return New ElementList(Below(tag))
        End Function

        Public Function GetElementById(id As String) As IElement Implements IDocument.GetElementById
            ' Besides finding the element, this records it on the root as the one a later
            ' "click()" script presses, which a browser's lookup does not do.
            rootNode.lastRead = Below(Nothing).FirstOrDefault(Function(element) element.GetAttribute("id") = id)
            Return rootNode.lastRead
        End Function

        ''' <summary>Mono's HtmlElement.InvokeMember("click") asks the document to run "click()": it clicks the element read last.</summary>
        Public Function InvokeScript(script As String) As String Implements IDocument.InvokeScript
            ' Any script containing "click()" presses the element found or read last, and every
            ' other script does nothing and gives "", whereas the browser engine would run the
            ' text as JavaScript.
            If script.Contains("click()") AndAlso lastRead IsNot Nothing Then lastRead.Press()
            Return ""
        End Function

        Public ReadOnly Property Body As IElement Implements IDocument.Body
            Get
                ' Parse adds no implied elements, so Body and DocumentElement give Nothing for
                ' markup without body or html tags, where a browser's parser always creates them.
                Return rootNode.Below("body").FirstOrDefault()
            End Get
        End Property

        Public ReadOnly Property DocumentElement As IElement Implements IDocument.DocumentElement
            Get
                Return rootNode.Below("html").FirstOrDefault()
            End Get
        End Property

        ''' <summary>
        ''' The title is the raw text of the first title element, with no whitespace collapsing as
        ''' in a browser, and setting it is ignored instead of changing the page title.
        ''' </summary>
        Public Property Title As String Implements IDocument.Title
            Get
                Dim heading As Node = rootNode.Below("title").FirstOrDefault()
                Return If(heading Is Nothing, "", heading.InnerText)
            End Get
            Set(value As String)
            End Set
        End Property

        Public ReadOnly Property Url As String Implements IDocument.Url
            Get
                Return rootNode.address
            End Get
        End Property

        Public ReadOnly Property Owner As IDocument Implements INode.Owner
            Get
                Return rootNode
            End Get
        End Property

        Public ReadOnly Property Parent As INode Implements INode.Parent
            Get
                Return parentNode
            End Get
        End Property

        Public ReadOnly Property LocalName As String Implements INode.LocalName
            Get
                Return name
            End Get
        End Property

        Public ReadOnly Property TagName As String Implements IElement.TagName
            Get
                Return name.ToUpper()
            End Get
        End Property

        Public ReadOnly Property Type As NodeType Implements INode.Type
            Get
                Return If(Me Is rootNode, NodeType.Document, NodeType.Element)
            End Get
        End Property

        Public Function GetAttribute(attribute As String) As String Implements IElement.GetAttribute
            Dim value As String = Nothing
            Return If(attrs.TryGetValue(attribute.ToLower(), value), value, "")
        End Function

        Public Sub SetAttribute(attribute As String, value As String) Implements IElement.SetAttribute
            attrs(attribute.ToLower()) = value
        End Sub

        Public Function HasAttribute(attribute As String) As Boolean Implements IElement.HasAttribute
            Return attrs.ContainsKey(attribute.ToLower())
        End Function

        ''' <summary>
        ''' Assigning OuterHTML, InnerHTML or InnerText is ignored in this stub; in a browser it
        ''' replaces the element or its content.
        ''' </summary>
        Public Property OuterHTML As String Implements IElement.OuterHTML
            Get
                rootNode.lastRead = Me
                Return Markup(True)
            End Get
            Set(value As String)
            End Set
        End Property

        Public Property InnerHTML As String Implements IElement.InnerHTML
            Get
                Return Markup(False)
            End Get
            Set(value As String)
            End Set
        End Property

        Public Property InnerText As String Implements IElement.InnerText, IElement.OuterText
            Get
                ' Text runs are joined as they stand, including those inside script and style,
                ' with no line breaks for block elements as a browser's InnerText gives.
                Return If(name = "", content, String.Concat(kids.Select(Function(child) child.InnerText)))
            End Get
            Set(value As String)
            End Set
        End Property

        Public ReadOnly Property All As IElementCollection Implements IElement.All
            Get
                Return New ElementList(Below(Nothing))
            End Get
        End Property

        Public ReadOnly Property Children As IElementCollection Implements IElement.Children
            Get
                Return New ElementList(kids.Where(Function(child) child.name <> ""))
            End Get
        End Property

        Public Overrides Function GetHashCode() As Integer Implements IDocument.GetHashCode, IElement.GetHashCode, INode.GetHashCode
            Return MyBase.GetHashCode()
        End Function

        Public Overrides Function Equals(other As Object) As Boolean Implements INode.Equals
            Return other Is Me
        End Function

        ' The members below are not used by the program: they do nothing.
        Public Event Click As NodeEventHandler Implements INode.Click
        Public Event DoubleClick As NodeEventHandler Implements INode.DoubleClick
        Public Event KeyDown As NodeEventHandler Implements INode.KeyDown
        Public Event KeyPress As NodeEventHandler Implements INode.KeyPress
        Public Event KeyUp As NodeEventHandler Implements INode.KeyUp
        Public Event MouseDown As NodeEventHandler Implements INode.MouseDown
        Public Event MouseEnter As NodeEventHandler Implements INode.MouseEnter
        Public Event MouseLeave As NodeEventHandler Implements INode.MouseLeave
        Public Event MouseMove As NodeEventHandler Implements INode.MouseMove
        Public Event MouseOver As NodeEventHandler Implements INode.MouseOver
        Public Event MouseUp As NodeEventHandler Implements INode.MouseUp
        Public Event OnFocus As NodeEventHandler Implements INode.OnFocus
        Public Event OnBlur As NodeEventHandler Implements INode.OnBlur
        Public ReadOnly Property Attributes As IAttributeCollection Implements INode.Attributes
        Public ReadOnly Property ChildNodes As INodeList Implements INode.ChildNodes
        Public ReadOnly Property FirstChild As INode Implements INode.FirstChild
        Public ReadOnly Property LastChild As INode Implements INode.LastChild
        Public ReadOnly Property [Next] As INode Implements INode.Next
        Public ReadOnly Property Previous As INode Implements INode.Previous
        Public Property Value As String = "" Implements INode.Value
        Public ReadOnly Property AccessibleObject As IntPtr Implements INode.AccessibleObject
        Public Function InsertBefore(newChild As INode, refChild As INode) As INode Implements INode.InsertBefore
            Return Nothing
        End Function
        Public Function ReplaceChild(newChild As INode, oldChild As INode) As INode Implements INode.ReplaceChild
            Return Nothing
        End Function
        Public Function RemoveChild(child As INode) As INode Implements INode.RemoveChild
            Return Nothing
        End Function
        Public Function AppendChild(child As INode) As INode Implements INode.AppendChild
            Return Nothing
        End Function
        Public Sub FireEvent(eventName As String) Implements INode.FireEvent
        End Sub
        Public Sub AttachEventHandler(eventName As String, handler As EventHandler) Implements INode.AttachEventHandler
        End Sub
        Public Sub DetachEventHandler(eventName As String, handler As EventHandler) Implements INode.DetachEventHandler
        End Sub
        Public Sub AttachEventHandler(eventName As String, handler As [Delegate]) Implements INode.AttachEventHandler
        End Sub
        Public Sub DetachEventHandler(eventName As String, handler As [Delegate]) Implements INode.DetachEventHandler
        End Sub
        Public Event LoadStopped As EventHandler Implements IDocument.LoadStopped
        Public ReadOnly Property Active As IElement Implements IDocument.Active
        Public Property ActiveLinkColor As String = "" Implements IDocument.ActiveLinkColor
        Public ReadOnly Property Anchors As IElementCollection Implements IDocument.Anchors
        Public ReadOnly Property Applets As IElementCollection Implements IDocument.Applets
        Public Property Background As String = "" Implements IDocument.Background
        Public Property BackColor As String = "" Implements IDocument.BackColor
        Public Property Charset As String = "" Implements IDocument.Charset
        Public Property Cookie As String = "" Implements IDocument.Cookie
        Public ReadOnly Property DocType As IDocumentType Implements IDocument.DocType
        Public ReadOnly Property Domain As String = "" Implements IDocument.Domain
        Public Property ForeColor As String = "" Implements IDocument.ForeColor
        Public ReadOnly Property Forms As IElementCollection Implements IDocument.Forms
        Public ReadOnly Property Images As IElementCollection Implements IDocument.Images
        Public ReadOnly Property Implementation As IDOMImplementation Implements IDocument.Implementation
        Public Property LinkColor As String = "" Implements IDocument.LinkColor
        Public ReadOnly Property Links As IElementCollection Implements IDocument.Links
        Public ReadOnly Property Stylesheets As IStylesheetList Implements IDocument.Stylesheets
        Public Property VisitedLinkColor As String = "" Implements IDocument.VisitedLinkColor
        Public ReadOnly Property Window As IWindow Implements IDocument.Window
        Public Function CreateAttribute(name As String) As IAttribute Implements IDocument.CreateAttribute
            Return Nothing
        End Function
        Public Function CreateElement(tagName As String) As IElement Implements IDocument.CreateElement
            Return Nothing
        End Function
        Public Function GetElement(x As Integer, y As Integer) As IElement Implements IDocument.GetElement
            Return Nothing
        End Function
        Public Sub Write(text As String) Implements IDocument.Write
        End Sub
        Public ReadOnly Property ClientWidth As Integer Implements IElement.ClientWidth
        Public ReadOnly Property ClientHeight As Integer Implements IElement.ClientHeight
        Public ReadOnly Property ScrollHeight As Integer Implements IElement.ScrollHeight
        Public ReadOnly Property ScrollWidth As Integer Implements IElement.ScrollWidth
        Public Property ScrollLeft As Integer Implements IElement.ScrollLeft
        Public Property ScrollTop As Integer Implements IElement.ScrollTop
        Public ReadOnly Property OffsetHeight As Integer Implements IElement.OffsetHeight
        Public ReadOnly Property OffsetWidth As Integer Implements IElement.OffsetWidth
        Public ReadOnly Property OffsetLeft As Integer Implements IElement.OffsetLeft
        Public ReadOnly Property OffsetTop As Integer Implements IElement.OffsetTop
        Public ReadOnly Property OffsetParent As IElement Implements IElement.OffsetParent
        Public Property Style As String = "" Implements IElement.Style
        Public Property TabIndex As Integer Implements IElement.TabIndex
        Public Property Disabled As Boolean Implements IElement.Disabled
        Public ReadOnly Property ContentStream As Stream Implements IElement.ContentStream
        Public Function AppendChild(child As IElement) As IElement Implements IElement.AppendChild
            Return Nothing
        End Function
        Public Sub Blur() Implements IElement.Blur
        End Sub
        Public Sub Focus() Implements IElement.Focus
        End Sub
        Public Sub ScrollIntoView(alignWithTop As Boolean) Implements IElement.ScrollIntoView
        End Sub
    End Class

    ''' <summary>A list of elements, as GetElementsByTagName returns it.</summary>
    Public Class ElementList
        Inherits CollectionBase
        Implements IElementCollection

        Friend Sub New(elements As IEnumerable(Of Node))
            For Each element As Node In elements
                InnerList.Add(element)
            Next
        End Sub

        Default Public Property Item(index As Integer) As IElement Implements IElementCollection.Item
            Get
                Return InnerList(index)
            End Get
            Set(value As IElement)
                InnerList(index) = value
            End Set
        End Property

        Private Property NodeItem(index As Integer) As INode Implements INodeList.Item
            Get
                Return InnerList(index)
            End Get
            Set(value As INode)
                InnerList(index) = value
            End Set
        End Property

        Public Overrides Function GetHashCode() As Integer Implements IElementCollection.GetHashCode, INodeList.GetHashCode
            Return MyBase.GetHashCode()
        End Function
    End Class
End Namespace
