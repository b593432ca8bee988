' mono-webkit (stand-in browser engine, not a real one): the document and element wrappers over AngleSharp.
Imports System.IO
Imports System.Text.RegularExpressions
Imports AngleSharp.Html.Dom
Imports Jint
Imports Jint.Native
Imports A = AngleSharp.Dom
Imports W = Mono.WebBrowser.DOM

Namespace Mono.WebKit

    ' What Mono's HtmlDocument and HtmlElement wrap: the page's document when el is Nothing, else
    ' one of its elements. HtmlElement.InvokeMember(name) sends "eval ('name()');" to the
    ' element's Owner.InvokeScript, so an element is its own Owner and runs the method on itself.
    ' Only what System.Windows.Forms calls on veldeDex's way works.
    Friend Class Node
        Implements W.IDocument, W.IElement

        Private ReadOnly doc As A.IDocument, el As A.IElement

        Sub New(doc As A.IDocument, el As A.IElement)
            Me.doc = doc
            Me.el = el
        End Sub

        ' Internet Explorer matched ids regardless of case.
        Public Function GetElementById(id As String) As W.IElement Implements W.IDocument.GetElementById
            Dim found = If(doc.GetElementById(id), doc.QuerySelectorAll("[id]").FirstOrDefault(
                Function(e) String.Equals(e.Id, id, StringComparison.OrdinalIgnoreCase)))
            Return If(found Is Nothing, Nothing, New Node(doc, found))
        End Function

        Public Function GetAttribute(name As String) As String Implements W.IElement.GetAttribute
            Dim input = LiveValue(name)
            Return If(input IsNot Nothing, input.Value, If(el.GetAttribute(name), ""))
        End Function

        Public Sub SetAttribute(name As String, value As String) Implements W.IElement.SetAttribute
            Dim input = LiveValue(name)
            If input IsNot Nothing Then input.Value = value Else el.SetAttribute(name, value)
        End Sub

        ' As in Internet Explorer, an input's "value" is its live value, not the attribute.
        Private Function LiveValue(name As String) As IHtmlInputElement
            Return If(String.Equals(name, "value", StringComparison.OrdinalIgnoreCase), TryCast(el, IHtmlInputElement), Nothing)
        End Function

        ' HtmlDocument.InvokeScript(name, args) arrives as eval ('name("a",2)'); with strings put
        ' in double quotes as they are, unescaped, and other arguments as ToString(). The call is
        ' taken apart and made on the page's script engine, so quotes and backslashes arrive
        ' intact; unquoted arguments go as numbers.
        Public Function InvokeScript(script As String) As String Implements W.IDocument.InvokeScript
            Dim engine = doc.Context.GetService(Of AngleSharp.Scripting.JsScriptingService)().GetOrCreateJint(doc)
            Dim m = Regex.Match(script, "^eval \('([\w$]+)\((.*)\)'\);$", RegexOptions.Singleline)
            Dim result As JsValue
            If m.Success Then
                Dim args = (From a As Match In Regex.Matches(m.Groups(2).Value, """(.*?)""(?=,|$)|[^,]+", RegexOptions.Singleline)
                            Select If(a.Groups(1).Success, a.Groups(1).Value, CObj(Val(a.Value)))).ToArray()
                Dim target As JsValue = If(el Is Nothing, engine.Global, JsValue.FromObject(engine, el))
                result = engine.Invoke(target.Get(m.Groups(1).Value), target, args)
            Else
                result = engine.Evaluate(script)
            End If
            Return If(result.IsUndefined() OrElse result.IsNull(), Nothing, result.ToString())
        End Function

        Public ReadOnly Property Url As String Implements W.IDocument.Url
            Get
                Return doc.Url
            End Get
        End Property

        Public ReadOnly Property Owner As W.IDocument Implements W.INode.Owner
            Get
                Return Me
            End Get
        End Property

        Public Overrides Function Equals(other As Object) As Boolean Implements W.INode.Equals
            Dim node = TryCast(other, Node)
            Return node IsNot Nothing AndAlso node.doc Is doc AndAlso node.el Is el
        End Function

        Public Overrides Function GetHashCode() As Integer Implements W.INode.GetHashCode, W.IElement.GetHashCode, W.IDocument.GetHashCode
            Return If(CObj(el), doc).GetHashCode()
        End Function

        ' The rest: functions throw NotSupportedException, subs do nothing, properties read as empty.
        Private Event NoEvent As W.NodeEventHandler Implements W.INode.Click, W.INode.DoubleClick, W.INode.KeyDown, W.INode.KeyPress,
            W.INode.KeyUp, W.INode.MouseDown, W.INode.MouseEnter, W.INode.MouseLeave, W.INode.MouseMove, W.INode.MouseOver,
            W.INode.MouseUp, W.INode.OnBlur, W.INode.OnFocus
        Private Event LoadStopped As EventHandler Implements W.IDocument.LoadStopped
        Private Function NoNode(a As W.INode) As W.INode Implements W.INode.AppendChild, W.INode.RemoveChild
            Throw New NotSupportedException()
        End Function
        Private Function NoNode(a As W.INode, b As W.INode) As W.INode Implements W.INode.InsertBefore, W.INode.ReplaceChild
            Throw New NotSupportedException()
        End Function
        Private Function NoElement(a As W.IElement) As W.IElement Implements W.IElement.AppendChild
            Throw New NotSupportedException()
        End Function
        Private Function NoElement(tag As String) As W.IElement Implements W.IDocument.CreateElement
            Throw New NotSupportedException()
        End Function
        Private Function NoElement(x As Integer, y As Integer) As W.IElement Implements W.IDocument.GetElement
            Throw New NotSupportedException()
        End Function
        Private Function NoElements(tag As String) As W.IElementCollection Implements W.IElement.GetElementsByTagName, W.IDocument.GetElementsByTagName
            Throw New NotSupportedException()
        End Function
        Private Function NoAttribute(name As String) As W.IAttribute Implements W.IDocument.CreateAttribute
            Throw New NotSupportedException()
        End Function
        Private Function NoBoolean(name As String) As Boolean Implements W.IElement.HasAttribute
            Throw New NotSupportedException()
        End Function
        Private Sub NoSub(name As String, handler As [Delegate]) Implements W.INode.AttachEventHandler, W.INode.DetachEventHandler : End Sub
        Private Sub NoSub(name As String, handler As EventHandler) Implements W.INode.AttachEventHandler, W.INode.DetachEventHandler : End Sub
        ''' <summary>
        ''' HtmlDocument.Write and HtmlElement.RaiseEvent end here and change nothing, whereas a
        ''' real engine writes the text into the page or dispatches the named event to the element.
        ''' </summary>
        Private Sub NoSub(text As String) Implements W.INode.FireEvent, W.IDocument.Write : End Sub
        Private Sub NoSub(alignWithTop As Boolean) Implements W.IElement.ScrollIntoView : End Sub
        Private Sub NoSub() Implements W.IElement.Blur, W.IElement.Focus : End Sub

        Private Property Text As String Implements W.INode.Value, W.IElement.InnerHTML, W.IElement.InnerText, W.IElement.OuterHTML,
            W.IElement.OuterText, W.IElement.Style, W.IDocument.ActiveLinkColor, W.IDocument.BackColor, W.IDocument.Background,
            W.IDocument.Charset, W.IDocument.Cookie, W.IDocument.ForeColor, W.IDocument.LinkColor, W.IDocument.Title, W.IDocument.VisitedLinkColor
        Private ReadOnly Property Name As String Implements W.INode.LocalName, W.IElement.TagName, W.IDocument.Domain
        Private Property Number As Integer Implements W.IElement.ScrollLeft, W.IElement.ScrollTop, W.IElement.TabIndex
        Private ReadOnly Property Size As Integer Implements W.IElement.ClientHeight, W.IElement.ClientWidth, W.IElement.OffsetHeight,
            W.IElement.OffsetLeft, W.IElement.OffsetTop, W.IElement.OffsetWidth, W.IElement.ScrollHeight, W.IElement.ScrollWidth
        Private Property Disabled As Boolean Implements W.IElement.Disabled
        Private ReadOnly Property Handle As IntPtr Implements W.INode.AccessibleObject
        Private ReadOnly Property Kind As W.NodeType Implements W.INode.Type
        Private ReadOnly Property Attributes As W.IAttributeCollection Implements W.INode.Attributes
        Private ReadOnly Property Nodes As W.INodeList Implements W.INode.ChildNodes
        Private ReadOnly Property Relative As W.INode Implements W.INode.FirstChild, W.INode.LastChild, W.INode.Next, W.INode.Parent, W.INode.Previous
        ''' <summary>
        ''' Body, DocumentElement, Active and OffsetParent read as Nothing here, so
        ''' HtmlDocument.Body is null even though the page parsed by AngleSharp has a body and a
        ''' root element, which a real engine would return.
        ''' </summary>
        Private ReadOnly Property Element As W.IElement Implements W.IElement.OffsetParent, W.IDocument.Active, W.IDocument.Body, W.IDocument.DocumentElement
        ''' <summary>
        ''' Forms, Links, Images, All and Children read as Nothing rather than the page's
        ''' collections, so a caller has to reach elements through GetElementById instead.
        ''' </summary>
        Private ReadOnly Property Elements As W.IElementCollection Implements W.IElement.All, W.IElement.Children, W.IDocument.Anchors,
            W.IDocument.Applets, W.IDocument.Forms, W.IDocument.Images, W.IDocument.Links
        Private ReadOnly Property Content As Stream Implements W.IElement.ContentStream
        Private ReadOnly Property DocType As W.IDocumentType Implements W.IDocument.DocType
        Private ReadOnly Property Implementation As W.IDOMImplementation Implements W.IDocument.Implementation
        Private ReadOnly Property Stylesheets As W.IStylesheetList Implements W.IDocument.Stylesheets
        Private ReadOnly Property Window As W.IWindow Implements W.IDocument.Window
    End Class

End Namespace
