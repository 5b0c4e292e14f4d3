' Stand-in for the engine's DOM behind Mono's HtmlDocument/HtmlElement: a loaded page kept as its
' HTML source, in which GetElementById finds an element and its InnerText. There is no tree,
' style or script; the other DOM members are empty.
Imports Mono.WebBrowser.DOM

Namespace Mono.WebKit

    ' What documents and elements share as DOM nodes: nothing used here.
    Public Class Node
        Implements INode

        Public Overrides Function GetHashCode() As Integer Implements INode.GetHashCode
            Return MyBase.GetHashCode()
        End Function
        Public Overrides Function Equals(obj As Object) As Boolean Implements INode.Equals
            Return MyBase.Equals(obj)
        End Function

        Private Function NoChildPlaced(newChild As INode, refChild As INode) As INode Implements INode.InsertBefore, INode.ReplaceChild
            Return Nothing
        End Function
        Private Function NoChildMoved(child As INode) As INode Implements INode.AppendChild, INode.RemoveChild
            Return Nothing
        End Function
        Public Sub FireEvent(eventName As String) Implements INode.FireEvent
        End Sub
        Private Sub NoHandler(eventName As String, handler As EventHandler) Implements INode.AttachEventHandler, INode.DetachEventHandler
        End Sub
        Private Sub NoHandler(eventName As String, handler As [Delegate]) Implements INode.AttachEventHandler, INode.DetachEventHandler
        End Sub

        Public ReadOnly Property Attributes As IAttributeCollection Implements INode.Attributes
        Public ReadOnly Property ChildNodes As INodeList Implements INode.ChildNodes
        Private ReadOnly Property NoNode As INode Implements INode.FirstChild, INode.LastChild, INode.Next, INode.Parent, INode.Previous
        Public ReadOnly Property LocalName As String Implements INode.LocalName
        Public ReadOnly Property Owner As IDocument Implements INode.Owner
        Public ReadOnly Property Type As NodeType Implements INode.Type
        Public Property Value As String Implements INode.Value
        Public ReadOnly Property AccessibleObject As IntPtr Implements INode.AccessibleObject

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

    End Class

    ' A loaded page: its address and HTML source.
    Public Class Document
        Inherits Node
        Implements IDocument

        Private ReadOnly _html As String

        Public Sub New(url As String, html As String)
            Me.Url = url
            _html = html
        End Sub

        Public ReadOnly Property Url As String Implements IDocument.Url

        ' The element whose start tag has this id, up to the end tag that closes it (nested tags of
        ' the same name are counted); Nothing when no tag has the id.
        Public Function GetElementById(id As String) As IElement Implements IDocument.GetElementById
            Dim start = Regex.Match(_html, "<([a-z][\w:-]*)[^>]*?\sid\s*=\s*[""']?(?-i:" & Regex.Escape(id) & ")(?=[""'\s/>])[^>]*>", RegexOptions.IgnoreCase)
            If Not start.Success Then Return Nothing
            Dim tag = New Regex("<(/?)" & Regex.Escape(start.Groups(1).Value) & "(?=[\s/>])[^>]*>", RegexOptions.IgnoreCase)
            Dim depth = If(start.Value.EndsWith("/>"), 0, 1)
            Dim pos = start.Index + start.Length
            Dim [end] = pos
            Do While depth > 0
                Dim m = tag.Match(_html, pos)
                If Not m.Success Then
                    [end] = _html.Length
                    Exit Do
                End If
                If m.Groups(1).Value = "/" Then
                    depth -= 1
                ElseIf Not m.Value.EndsWith("/>") Then
                    depth += 1
                End If
                pos = m.Index + m.Length
                [end] = m.Index
            Loop
            Return New Element(_html.Substring(start.Index + start.Length, [end] - start.Index - start.Length))
        End Function

        Private Function DocumentHashCode() As Integer Implements IDocument.GetHashCode
            Return GetHashCode()
        End Function

        Public Function CreateAttribute(name As String) As IAttribute Implements IDocument.CreateAttribute
            Return Nothing
        End Function
        Public Function CreateElement(tagName As String) As IElement Implements IDocument.CreateElement
            Return Nothing
        End Function
        Public Function GetElement(x As Integer, y As Integer) As IElement Implements IDocument.GetElement
            Return Nothing
        End Function
        Public Function GetElementsByTagName(id As String) As IElementCollection Implements IDocument.GetElementsByTagName
            Return Nothing
        End Function
        Public Sub Write(text As String) Implements IDocument.Write
        End Sub
        Public Function InvokeScript(script As String) As String Implements IDocument.InvokeScript
            Return Nothing
        End Function

        Private ReadOnly Property NoElement As IElement Implements IDocument.Active, IDocument.Body, IDocument.DocumentElement
        Private ReadOnly Property NoElements As IElementCollection Implements IDocument.Anchors, IDocument.Applets, IDocument.Forms, IDocument.Images, IDocument.Links
        Public Property ActiveLinkColor As String Implements IDocument.ActiveLinkColor
        Public Property Background As String Implements IDocument.Background
        Public Property BackColor As String Implements IDocument.BackColor
        Public Property Charset As String Implements IDocument.Charset
        Public Property Cookie As String Implements IDocument.Cookie
        Public Property ForeColor As String Implements IDocument.ForeColor
        Public Property LinkColor As String Implements IDocument.LinkColor
        Public Property Title As String Implements IDocument.Title
        Public Property VisitedLinkColor As String Implements IDocument.VisitedLinkColor
        Public ReadOnly Property DocType As IDocumentType Implements IDocument.DocType
        Public ReadOnly Property Domain As String Implements IDocument.Domain
        Public ReadOnly Property Implementation As IDOMImplementation Implements IDocument.Implementation
        Public ReadOnly Property Stylesheets As IStylesheetList Implements IDocument.Stylesheets
        Public ReadOnly Property Window As IWindow Implements IDocument.Window
        Public Event LoadStopped As EventHandler Implements IDocument.LoadStopped

    End Class

    ' One element of a page, found by GetElementById, made from the HTML between its tags.
    Public Class Element
        Inherits Node
        Implements IElement

        ' The text as shown: tags dropped, entities decoded, white space runs as one space.
        Public Sub New(innerHtml As String)
            InnerText = Regex.Replace(WebUtility.HtmlDecode(Regex.Replace(innerHtml, "<[^>]*>", "")), "\s+", " ").Trim()
        End Sub

        Public Property InnerText As String Implements IElement.InnerText

        Private Function ElementHashCode() As Integer Implements IElement.GetHashCode
            Return GetHashCode()
        End Function

        Public Function AppendChild(child As IElement) As IElement Implements IElement.AppendChild
            Return Nothing
        End Function
        Private Sub NoFocus() Implements IElement.Blur, IElement.Focus
        End Sub
        Public Function HasAttribute(name As String) As Boolean Implements IElement.HasAttribute
            Return False
        End Function
        Public Function GetAttribute(name As String) As String Implements IElement.GetAttribute
            Return Nothing
        End Function
        Public Function GetElementsByTagName(id As String) As IElementCollection Implements IElement.GetElementsByTagName
            Return Nothing
        End Function
        Public Sub ScrollIntoView(alignWithTop As Boolean) Implements IElement.ScrollIntoView
        End Sub
        Public Sub SetAttribute(name As String, value As String) Implements IElement.SetAttribute
        End Sub

        Private ReadOnly Property NoElements As IElementCollection Implements IElement.All, IElement.Children
        Private ReadOnly Property NoSize As Integer Implements IElement.ClientWidth, IElement.ClientHeight, IElement.ScrollHeight, IElement.ScrollWidth, IElement.OffsetHeight, IElement.OffsetWidth, IElement.OffsetLeft, IElement.OffsetTop
        Public Property ScrollLeft As Integer Implements IElement.ScrollLeft
        Public Property ScrollTop As Integer Implements IElement.ScrollTop
        Public ReadOnly Property OffsetParent As IElement Implements IElement.OffsetParent
        Public Property InnerHTML As String Implements IElement.InnerHTML
        Public Property OuterText As String Implements IElement.OuterText
        Public Property OuterHTML As String Implements IElement.OuterHTML
        Public Property Style As String Implements IElement.Style
        Public Property TabIndex As Integer Implements IElement.TabIndex
        Public ReadOnly Property TagName As String Implements IElement.TagName
        Public Property Disabled As Boolean Implements IElement.Disabled
        Public ReadOnly Property ContentStream As IO.Stream Implements IElement.ContentStream

    End Class

End Namespace
