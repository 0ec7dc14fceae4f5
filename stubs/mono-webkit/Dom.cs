// Stand-in for the browser engine's DOM (part of mono-webkit.dll, see WebBrowser.cs): the
// Mono.WebBrowser.DOM interfaces that Mono's HtmlDocument, HtmlElement and HtmlWindow call, answered
// from an AngleSharp document. One wrapper stands for each node, so that events attached to it stay.
// FirstChild, LastChild, Next and Previous give elements only, as Mono's HtmlElement casts them to
// IElement; an element's Parent stops at the document element. Members that a page without scripts
// cannot serve do nothing.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Runtime.CompilerServices;
using Mono.WebBrowser.DOM;
using A = AngleSharp.Dom;

namespace Mono.WebKit
{
    /// <summary>One loaded page: its AngleSharp document, the wrappers of its nodes, its layout and scroll.</summary>
    internal sealed class Page
    {
        private readonly ConditionalWeakTable<A.INode, Node> m_colNodes = new ConditionalWeakTable<A.INode, Node>();

        internal Page(WebBrowser oBrowser, A.IDocument oDocument, string sUrl)
        {
            Browser = oBrowser;
            Url = sUrl;
            Document = new Document(this, oDocument);
            m_colNodes.Add(oDocument, Document);
            Layout = new Layout(this);
        }

        internal WebBrowser Browser { get; }
        internal string Url { get; }
        internal Document Document { get; }
        internal Layout Layout { get; }
        internal int ScrollLeft { get; set; }
        internal int ScrollTop { get; set; }
        internal Element Active { get; private set; }

        internal Node Wrap(A.INode oNode)
        {
            if (oNode == null) return null;
            return m_colNodes.GetValue(oNode, n => n is A.IElement e ? new Element(this, e) : new Node(this, n));
        }

        internal Element Wrap(A.IElement oElement) => (Element)Wrap((A.INode)oElement);

        internal NodeList List(IEnumerable<A.INode> colNodes) => new NodeList(colNodes.Select(Wrap));

        internal void Changed() => Browser.Changed();

        /// <summary>The element under a point of the control's client area.</summary>
        internal Element ElementAt(Point tClient) => Wrap(Layout.ElementAt(new Point(tClient.X + ScrollLeft, tClient.Y + ScrollTop)));

        /// <summary>The element that takes the keyboard after a click: an editable or focusable one, else the body.</summary>
        internal void Activate(Element oElement)
        {
            for (A.IElement e = oElement?.Source; e != null; e = e.ParentElement)
            {
                if (e.GetAttribute("contenteditable") == "true" || e.LocalName == "input" || e.LocalName == "textarea" || e.LocalName == "a" || e.LocalName == "button")
                {
                    Active = Wrap(e);
                    return;
                }
            }
            Active = null;
        }

        internal void Focus(Element oElement) => Active = oElement;
    }

    /// <summary>Handlers attached by event name (onclick, onmousewheel …).</summary>
    internal sealed class Handlers
    {
        private readonly Dictionary<string, List<Delegate>> m_colHandlers = new Dictionary<string, List<Delegate>>(StringComparer.OrdinalIgnoreCase);

        internal void Add(string sName, Delegate oHandler)
        {
            if (oHandler == null) return;
            if (!m_colHandlers.TryGetValue(sName, out List<Delegate> colList)) m_colHandlers[sName] = colList = new List<Delegate>();
            colList.Add(oHandler);
        }

        internal void Remove(string sName, Delegate oHandler)
        {
            if (m_colHandlers.TryGetValue(sName, out List<Delegate> colList)) colList.Remove(oHandler);
        }

        internal void Raise(string sName, object oSender)
        {
            if (!m_colHandlers.TryGetValue(sName, out List<Delegate> colList)) return;
            foreach (Delegate oHandler in colList.ToArray())
            {
                if (oHandler is EventHandler oPlain) oPlain(oSender, EventArgs.Empty);
                else oHandler.DynamicInvoke(oSender, EventArgs.Empty);
            }
        }
    }

    /// <summary>A node of the page (text, comment, …), and the base of elements and the document.</summary>
    internal class Node : INode
    {
        protected readonly Page m_oPage;
        private readonly Handlers m_oHandlers = new Handlers();

        internal Node(Page oPage, A.INode oNode)
        {
            m_oPage = oPage;
            SourceNode = oNode;
        }

        internal A.INode SourceNode { get; }

        internal static A.INode Unwrap(INode oNode) => (oNode as Node)?.SourceNode;

        /// <summary>Raises a DOM event here and on each ancestor up to the document.</summary>
        internal void Dispatch(string sType)
        {
            for (A.INode n = SourceNode; n != null; n = n.Parent)
            {
                m_oPage.Wrap(n)?.Raise(sType);
            }
        }

        private void Raise(string sType)
        {
            NodeEventHandler oTyped = null;
            switch (sType)
            {
                case "click": oTyped = Click; break;
                case "dblclick": oTyped = DoubleClick; break;
                case "mousedown": oTyped = MouseDown; break;
                case "mouseup": oTyped = MouseUp; break;
                case "mousemove": oTyped = MouseMove; break;
            }
            oTyped?.Invoke(this, new NodeEventArgs(this));
            m_oHandlers.Raise("on" + sType, this);
        }

        protected INode Mutated(A.INode oResult)
        {
            m_oPage.Changed();
            return m_oPage.Wrap(oResult);
        }

        public INode AppendChild(INode child) => Mutated(SourceNode.AppendChild(Unwrap(child)));
        public INode InsertBefore(INode newChild, INode refChild) => Mutated(SourceNode.InsertBefore(Unwrap(newChild), Unwrap(refChild)));
        public INode RemoveChild(INode child) => Mutated(SourceNode.RemoveChild(Unwrap(child)));
        public INode ReplaceChild(INode newChild, INode oldChild) => Mutated(SourceNode.ReplaceChild(Unwrap(newChild), Unwrap(oldChild)));
        public void AttachEventHandler(string eventName, Delegate handler) => m_oHandlers.Add(eventName, handler);
        public void AttachEventHandler(string eventName, EventHandler handler) => m_oHandlers.Add(eventName, handler);
        public void DetachEventHandler(string eventName, Delegate handler) => m_oHandlers.Remove(eventName, handler);
        public void DetachEventHandler(string eventName, EventHandler handler) => m_oHandlers.Remove(eventName, handler);
        public void FireEvent(string eventName) => Dispatch(eventName.StartsWith("on", StringComparison.OrdinalIgnoreCase) ? eventName.Substring(2) : eventName);

        public IntPtr AccessibleObject => IntPtr.Zero;
        public virtual IAttributeCollection Attributes => new AttributeList(m_oPage, null);
        public INodeList ChildNodes => m_oPage.List(SourceNode.ChildNodes);
        public INode FirstChild => m_oPage.Wrap((SourceNode as A.IParentNode)?.FirstElementChild);
        public INode LastChild => m_oPage.Wrap((SourceNode as A.IParentNode)?.LastElementChild);
        public string LocalName => SourceNode.NodeName.ToLowerInvariant();
        public INode Next => m_oPage.Wrap((SourceNode as A.INonDocumentTypeChildNode)?.NextElementSibling);
        public IDocument Owner => m_oPage.Document;
        public INode Parent => m_oPage.Wrap(SourceNode.ParentElement);
        public INode Previous => m_oPage.Wrap((SourceNode as A.INonDocumentTypeChildNode)?.PreviousElementSibling);
        public virtual NodeType Type => (NodeType)(int)SourceNode.NodeType;

        public virtual string Value
        {
            get => SourceNode.NodeValue;
            set
            {
                SourceNode.NodeValue = value;
                m_oPage.Changed();
            }
        }

        public event NodeEventHandler Click;
        public event NodeEventHandler DoubleClick;
        /// <summary>
        /// Handlers added to the key, focus, blur and mouse enter, leave and over events are
        /// dropped and never run, whereas a browser engine raises these on key presses, focus
        /// changes and pointer moves.
        /// </summary>
        public event NodeEventHandler KeyDown { add { } remove { } }
        public event NodeEventHandler KeyPress { add { } remove { } }
        public event NodeEventHandler KeyUp { add { } remove { } }
        public event NodeEventHandler MouseDown;
        public event NodeEventHandler MouseEnter { add { } remove { } }
        public event NodeEventHandler MouseLeave { add { } remove { } }
        public event NodeEventHandler MouseMove;
        public event NodeEventHandler MouseOver { add { } remove { } }
        public event NodeEventHandler MouseUp;
        public event NodeEventHandler OnBlur { add { } remove { } }
        public event NodeEventHandler OnFocus { add { } remove { } }
    }

    /// <summary>An element of the page.</summary>
    internal sealed class Element : Node, IElement
    {
        internal Element(Page oPage, A.IElement oElement) : base(oPage, oElement) { Source = oElement; }

        internal A.IElement Source { get; }

        private bool IsViewport => Source == Source.Owner?.DocumentElement || Source == Source.Owner?.Body;

        /// <summary>The attribute names that Internet Explorer's getAttribute takes for class and for.</summary>
        private static string AttributeName(string sName) =>
            sName.Equals("className", StringComparison.OrdinalIgnoreCase) ? "class" : sName.Equals("htmlFor", StringComparison.OrdinalIgnoreCase) ? "for" : sName;

        public IElement AppendChild(IElement child) => (IElement)AppendChild((INode)child);
        public void Blur() => m_oPage.Focus(null);
        public void Focus() => m_oPage.Focus(this);
        public string GetAttribute(string name) => Source.GetAttribute(AttributeName(name)) ?? string.Empty;
        public IElementCollection GetElementsByTagName(string id) => m_oPage.List(Source.GetElementsByTagName(id));
        public bool HasAttribute(string name) => Source.HasAttribute(AttributeName(name));

        public void ScrollIntoView(bool alignWithTop)
        {
            Rectangle tBox = m_oPage.Layout.Box(Source);
            int iTop = alignWithTop ? tBox.Top : tBox.Bottom - m_oPage.Browser.ViewSize.Height;
            if (!alignWithTop && tBox.Top >= m_oPage.ScrollTop && tBox.Bottom <= m_oPage.ScrollTop + m_oPage.Browser.ViewSize.Height) return;
            m_oPage.Browser.ScrollTo(m_oPage.ScrollLeft, iTop);
        }

        public void SetAttribute(string name, string value)
        {
            Source.SetAttribute(AttributeName(name), value ?? string.Empty);
            m_oPage.Changed();
        }

        public override IAttributeCollection Attributes => new AttributeList(m_oPage, Source);
        public IElementCollection All => m_oPage.List(Source.GetElementsByTagName("*"));
        public IElementCollection Children => m_oPage.List(Source.Children);
        public int ClientHeight => IsViewport ? m_oPage.Browser.ViewSize.Height : m_oPage.Layout.Box(Source).Height;
        public int ClientWidth => IsViewport ? m_oPage.Browser.ViewSize.Width : m_oPage.Layout.Box(Source).Width;
        public System.IO.Stream ContentStream => null;

        public bool Disabled
        {
            get => Source.HasAttribute("disabled");
            set
            {
                if (value) SetAttribute("disabled", "disabled");
                else Source.RemoveAttribute("disabled");
            }
        }

        public string InnerHTML
        {
            get => Source.InnerHtml;
            set
            {
                Source.InnerHtml = value ?? string.Empty;
                m_oPage.Changed();
            }
        }

        public string InnerText
        {
            // This is the raw text of every descendant, including that of script and hidden
            // elements and with no line breaks for block elements, unlike a browser's innerText,
            // which follows the rendered page.
            get => Source.TextContent;
            set
            {
                Source.TextContent = value ?? string.Empty;
                m_oPage.Changed();
            }
        }

        public string OuterHTML
        {
            get => Source.OuterHtml;
            set
            {
                // Mono's WebBrowser.DocumentText sets the document element's OuterHTML: a new page.
                if (Source == Source.Owner?.DocumentElement) m_oPage.Browser.LoadHtml(value, WebBrowser.Blank);
                else
                {
                    Source.OuterHtml = value ?? string.Empty;
                    m_oPage.Changed();
                }
            }
        }

        public string OuterText
        {
            get => InnerText;
            set => Mutated(Source.Parent?.ReplaceChild(Source.Owner.CreateTextNode(value ?? string.Empty), Source));
        }

        /// <summary>
        /// Positioned ancestors are not considered, whereas in a browser the nearest positioned
        /// ancestor is the offset parent before any table cell, table or body.
        /// </summary>
        public IElement OffsetParent
        {
            get
            {
                for (A.IElement e = Source.ParentElement; e != null; e = e.ParentElement)
                {
                    if (e.LocalName == "td" || e.LocalName == "th" || e.LocalName == "table" || e.LocalName == "body") return m_oPage.Wrap(e);
                }
                return null;
            }
        }

        private Point Offset
        {
            get
            {
                Rectangle tBox = m_oPage.Layout.Box(Source);
                Element oParent = (Element)OffsetParent;
                if (oParent == null) return tBox.Location;
                Rectangle tParent = m_oPage.Layout.Box(oParent.Source);
                return new Point(tBox.X - tParent.X, tBox.Y - tParent.Y);
            }
        }

        public int OffsetHeight => m_oPage.Layout.Box(Source).Height;
        public int OffsetLeft => Offset.X;
        public int OffsetTop => Offset.Y;
        public int OffsetWidth => m_oPage.Layout.Box(Source).Width;

        public int ScrollHeight => IsViewport ? Math.Max(m_oPage.Layout.Extent.Height, ClientHeight) : OffsetHeight;
        public int ScrollWidth => IsViewport ? Math.Max(m_oPage.Layout.Extent.Width, ClientWidth) : OffsetWidth;

        public int ScrollLeft
        {
            // Only the viewport scrolls here: any other element reads 0 and ignores writes,
            // whereas in a browser an element whose content overflows and whose style lets it
            // scroll keeps its own scroll position.
            get => IsViewport ? m_oPage.ScrollLeft : 0;
            set { if (IsViewport) m_oPage.Browser.ScrollTo(value, m_oPage.ScrollTop); }
        }

        public int ScrollTop
        {
            get => IsViewport ? m_oPage.ScrollTop : 0;
            set { if (IsViewport) m_oPage.Browser.ScrollTo(m_oPage.ScrollLeft, value); }
        }

        public string Style
        {
            get => Source.GetAttribute("style") ?? string.Empty;
            set => SetAttribute("style", value);
        }

        public int TabIndex
        {
            get => int.TryParse(Source.GetAttribute("tabindex"), out int i) ? i : 0;
            set => SetAttribute("tabindex", value.ToString());
        }

        public string TagName => Source.LocalName.ToUpperInvariant();
    }

    /// <summary>The page's document.</summary>
    internal sealed class Document : Node, IDocument
    {
        private readonly A.IDocument m_oSource;

        internal Document(Page oPage, A.IDocument oSource) : base(oPage, oSource) { m_oSource = oSource; }

        private Element Root => m_oPage.Wrap(m_oSource.DocumentElement);
        private Element BodyElement => m_oPage.Wrap(m_oSource.Body);

        private string BodyAttribute(string sName) => m_oSource.Body?.GetAttribute(sName) ?? string.Empty;
        private void SetBodyAttribute(string sName, string sValue) => BodyElement?.SetAttribute(sName, sValue);

        public IAttribute CreateAttribute(string name) => new Attribute(m_oPage, null, name);
        public IElement CreateElement(string tagName) => m_oPage.Wrap(m_oSource.CreateElement(tagName));
        public IElement GetElement(int x, int y) => m_oPage.ElementAt(new Point(x, y));
        public IElement GetElementById(string id) => string.IsNullOrEmpty(id) ? null : m_oPage.Wrap(m_oSource.GetElementById(id));
        public IElementCollection GetElementsByTagName(string id) => m_oPage.List(m_oSource.GetElementsByTagName(id));
        /// <summary>
        /// No script is run and nothing is returned, whereas a browser engine evaluates the script
        /// and gives back its result.
        /// </summary>
        public string InvokeScript(string script) => string.Empty;
        /// <summary>
        /// Each call loads a new page made of this text alone, so a second call discards the first,
        /// whereas in a browser writes after the first append to the same document until it is
        /// closed.
        /// </summary>
        public void Write(string text) => m_oPage.Browser.LoadHtml(text, m_oPage.Url);

        public IElement Active => m_oPage.Active ?? BodyElement;
        public string ActiveLinkColor { get => BodyAttribute("alink"); set => SetBodyAttribute("alink", value); }
        public IElementCollection Anchors => m_oPage.List(m_oSource.Anchors);
        public IElementCollection Applets => new NodeList(Enumerable.Empty<Node>());
        public string BackColor { get => BodyAttribute("bgcolor"); set => SetBodyAttribute("bgcolor", value); }
        public string Background { get => BodyAttribute("background"); set => SetBodyAttribute("background", value); }
        public IElement Body => BodyElement;
        /// <summary>
        /// Setting the charset is ignored here, so the getter keeps giving the charset AngleSharp
        /// parsed the page with.
        /// </summary>
        public string Charset { get => m_oSource.CharacterSet; set { } }
        /// <summary>
        /// A plain stored string: each set replaces the whole value, whereas a browser's
        /// document.cookie adds or updates one cookie per set and reads back all of them joined
        /// with "; ".
        /// </summary>
        public string Cookie { get; set; } = string.Empty;
        public IDocumentType DocType => m_oSource.Doctype == null ? null : new DocumentType(m_oPage, m_oSource.Doctype);
        public IElement DocumentElement => Root;
        /// <summary>
        /// Always empty, whereas a browser gives the host of the page's URL.
        /// </summary>
        public string Domain => string.Empty;
        public string ForeColor { get => BodyAttribute("text"); set => SetBodyAttribute("text", value); }
        public IElementCollection Forms => m_oPage.List(m_oSource.Forms);
        public IElementCollection Images => m_oPage.List(m_oSource.Images);
        public IDOMImplementation Implementation => new Implementation();
        public string LinkColor { get => BodyAttribute("link"); set => SetBodyAttribute("link", value); }
        public IElementCollection Links => m_oPage.List(m_oSource.Links);
        /// <summary>
        /// Always an empty list, even for a page with style or stylesheet link elements, each of
        /// which a browser would list.
        /// </summary>
        public IStylesheetList Stylesheets => new StylesheetList();
        public override IAttributeCollection Attributes => new AttributeList(m_oPage, m_oSource.DocumentElement);

        public string Title
        {
            get => m_oSource.Title ?? string.Empty;
            set
            {
                m_oSource.Title = value ?? string.Empty;
                m_oPage.Changed();
            }
        }

        public string Url => m_oPage.Url;
        public string VisitedLinkColor { get => BodyAttribute("vlink"); set => SetBodyAttribute("vlink", value); }
        public IWindow Window => m_oPage.Browser.PageWindow;
        /// <summary>
        /// Handlers are dropped and the event is never raised, whereas a browser engine raises it
        /// once a load ends.
        /// </summary>
        public event EventHandler LoadStopped { add { } remove { } }
    }

    /// <summary>An attribute of an element (or one made by CreateAttribute, on none yet).</summary>
    internal sealed class Attribute : Node, IAttribute
    {
        private readonly A.IElement m_oOwner;
        private string m_sValue = string.Empty;

        internal Attribute(Page oPage, A.IElement oOwner, string sName) : base(oPage, oPage.Document.SourceNode)
        {
            m_oOwner = oOwner;
            Name = sName;
        }

        public string Name { get; }
        public override NodeType Type => NodeType.Attribute;

        public override string Value
        {
            get => m_oOwner == null ? m_sValue : m_oOwner.GetAttribute(Name) ?? string.Empty;
            set
            {
                if (m_oOwner == null) m_sValue = value;
                else m_oPage.Wrap(m_oOwner).SetAttribute(Name, value);
            }
        }
    }

    /// <summary>A list of nodes or elements, as the DOM gives them out.</summary>
    internal sealed class NodeList : ArrayList, IElementCollection
    {
        internal NodeList(IEnumerable<Node> colNodes) : base(colNodes.Where(n => n != null).ToList()) { }

        IElement IElementCollection.this[int index] { get => this[index] as IElement; set => this[index] = value; }
        INode INodeList.this[int index] { get => (INode)this[index]; set => this[index] = value; }
    }

    /// <summary>The attributes of an element.</summary>
    internal sealed class AttributeList : ArrayList, IAttributeCollection
    {
        private readonly Page m_oPage;
        private readonly A.IElement m_oOwner;

        internal AttributeList(Page oPage, A.IElement oOwner) :
            base(oOwner == null ? new List<Attribute>() : oOwner.Attributes.Select(a => new Attribute(oPage, oOwner, a.Name)).ToList())
        {
            m_oPage = oPage;
            m_oOwner = oOwner;
        }

        public bool Exists(string name) => m_oOwner != null && m_oOwner.HasAttribute(name);
        public IAttribute this[string name] => Exists(name) ? new Attribute(m_oPage, m_oOwner, name) : null;
        INode INodeList.this[int index] { get => (INode)this[index]; set => this[index] = value; }
    }

    internal sealed class StylesheetList : ArrayList, IStylesheetList
    {
        IStylesheet IStylesheetList.this[int index] { get => (IStylesheet)this[index]; set => this[index] = value; }
    }

    internal sealed class DocumentType : Node, IDocumentType
    {
        private readonly A.IDocumentType m_oSource;

        internal DocumentType(Page oPage, A.IDocumentType oSource) : base(oPage, oSource) { m_oSource = oSource; }

        public INamedNodeMap Entities => null;
        public string InternalSubset => string.Empty;
        public string Name => m_oSource.Name;
        public INamedNodeMap Notations => null;
        public string PublicId => m_oSource.PublicIdentifier;
        public string SystemId => m_oSource.SystemIdentifier;
    }

    internal sealed class Implementation : IDOMImplementation
    {
        public IDocument CreateDocument(string namespaceURI, string qualifiedName, IDocumentType doctype) => null;
        public IDocumentType CreateDocumentType(string qualifiedName, string publicId, string systemId) => null;
        public bool HasFeature(string feature, string version) => false;
    }
}
