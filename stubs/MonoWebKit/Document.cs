// Stand-in for the engine's DOM behind Mono's HtmlDocument/HtmlElement: a loaded page kept as its
// HTML source, in which GetElementById finds an element and its InnerText. There is no tree,
// style or script; the other DOM members are empty.
using System;
using System.IO;
using System.Net;
using System.Text.RegularExpressions;
using Mono.WebBrowser.DOM;

namespace Mono.WebKit
{
    // What documents and elements share as DOM nodes: nothing used here.
    public class Node : INode
    {
        INode INode.InsertBefore(INode newChild, INode refChild) => null;
        INode INode.ReplaceChild(INode newChild, INode oldChild) => null;
        INode INode.AppendChild(INode child) => null;
        INode INode.RemoveChild(INode child) => null;
        public void FireEvent(string eventName) { }
        public void AttachEventHandler(string eventName, EventHandler handler) { }
        public void DetachEventHandler(string eventName, EventHandler handler) { }
        public void AttachEventHandler(string eventName, Delegate handler) { }
        public void DetachEventHandler(string eventName, Delegate handler) { }

        public IAttributeCollection Attributes => null;
        public INodeList ChildNodes => null;
        public INode FirstChild => null;
        public INode LastChild => null;
        public INode Next => null;
        public INode Parent => null;
        public INode Previous => null;
        public string LocalName => null;
        public IDocument Owner => null;
        public NodeType Type => default;
        public string Value { get; set; }
        public IntPtr AccessibleObject => IntPtr.Zero;

        public event NodeEventHandler Click, DoubleClick, KeyDown, KeyPress, KeyUp, MouseDown, MouseEnter, MouseLeave, MouseMove, MouseOver, MouseUp, OnFocus, OnBlur;
    }

    // A loaded page: its address and HTML source.
    public class Document : Node, IDocument
    {
        readonly string html;

        public Document(string url, string html)
        {
            Url = url;
            this.html = html;
        }

        public string Url { get; }

        // The element whose start tag has this id, up to the end tag that closes it (nested tags of
        // the same name are counted); null when no tag has the id.
        public IElement GetElementById(string id)
        {
            // Unlike a parsed DOM, the search runs over the raw source, so a start tag written
            // inside an HTML comment or inside script text can also match.
            var start = Regex.Match(html, @"<([a-z][\w:-]*)[^>]*?\sid\s*=\s*[""']?(?-i:" + Regex.Escape(id) + @")(?=[""'\s/>])[^>]*>", RegexOptions.IgnoreCase);
            if (!start.Success) return null;
            var tag = new Regex("<(/?)" + Regex.Escape(start.Groups[1].Value) + @"(?=[\s/>])[^>]*>", RegexOptions.IgnoreCase);
            var depth = start.Value.EndsWith("/>") ? 0 : 1;
            var pos = start.Index + start.Length;
            var end = pos;
            // Tags of the same name are only counted, not parsed as a browser would. For <p
            // id=x>a<p>b</p>, a browser closes the first p where the second begins. Here depth
            // goes 1, 2, 1, and with no further </p> the text runs to the end of the source.
            while (depth > 0)
            {
                var m = tag.Match(html, pos);
                if (!m.Success)
                {
                    end = html.Length;
                    break;
                }
                if (m.Groups[1].Value == "/") depth--;
                else if (!m.Value.EndsWith("/>")) depth++;
                pos = m.Index + m.Length;
                end = m.Index;
            }
            return new Element(html.Substring(start.Index + start.Length, end - start.Index - start.Length));
        }

        public IAttribute CreateAttribute(string name) => null;
        public IElement CreateElement(string tagName) => null;
        public IElement GetElement(int x, int y) => null;
        public IElementCollection GetElementsByTagName(string id) => null;
        public void Write(string text) { }
        public string InvokeScript(string script) => null;

        public IElement Active => null;
        public IElement Body => null;
        public IElement DocumentElement => null;
        public IElementCollection Anchors => null;
        public IElementCollection Applets => null;
        public IElementCollection Forms => null;
        public IElementCollection Images => null;
        public IElementCollection Links => null;
        public string ActiveLinkColor { get; set; }
        public string Background { get; set; }
        public string BackColor { get; set; }
        public string Charset { get; set; }
        public string Cookie { get; set; }
        public string ForeColor { get; set; }
        public string LinkColor { get; set; }
        public string Title { get; set; }
        public string VisitedLinkColor { get; set; }
        public IDocumentType DocType => null;
        public string Domain => null;
        public IDOMImplementation Implementation => null;
        public IStylesheetList Stylesheets => null;
        public IWindow Window => null;
        public event EventHandler LoadStopped;
    }

    // One element of a page, found by GetElementById, made from the HTML between its tags.
    public class Element : Node, IElement
    {
        // The text as shown: tags dropped, entities decoded, white space runs as one space.
        public Element(string innerHtml)
        {
            // InnerText is worked out once from the source, and setting it changes no page, unlike
            // a DOM element, where setting it replaces the element's children.
            InnerText = Regex.Replace(WebUtility.HtmlDecode(Regex.Replace(innerHtml, "<[^>]*>", "")), @"\s+", " ").Trim();
        }

        public string InnerText { get; set; }

        public IElement AppendChild(IElement child) => null;
        public void Blur() { }
        public void Focus() { }
        public bool HasAttribute(string name) => false;
        public string GetAttribute(string name) => null;
        public IElementCollection GetElementsByTagName(string id) => null;
        public void ScrollIntoView(bool alignWithTop) { }
        public void SetAttribute(string name, string value) { }

        public IElementCollection All => null;
        public IElementCollection Children => null;
        public int ClientWidth => 0;
        public int ClientHeight => 0;
        public int ScrollHeight => 0;
        public int ScrollWidth => 0;
        public int OffsetHeight => 0;
        public int OffsetWidth => 0;
        public int OffsetLeft => 0;
        public int OffsetTop => 0;
        public int ScrollLeft { get; set; }
        public int ScrollTop { get; set; }
        public IElement OffsetParent => null;
        public string InnerHTML { get; set; }
        public string OuterText { get; set; }
        public string OuterHTML { get; set; }
        public string Style { get; set; }
        public int TabIndex { get; set; }
        public string TagName => null;
        public bool Disabled { get; set; }
        public Stream ContentStream => null;
    }
}
