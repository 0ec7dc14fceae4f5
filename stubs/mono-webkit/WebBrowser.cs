// Stand-in for the browser engine behind Mono's WebBrowser control (mono-webkit.dll), which these
// machines lack. Mono's Mono.WebBrowser.Manager loads it when MONO_BROWSER_ENGINE=webkit and
// mono-webkit.dll lies beside the program. It is plain: the page is a DOM made by AngleSharp, laid
// out by a plain flow (Layout.cs) and drawn as boxes and text on the WebBrowser control; it draws
// no images and runs no scripts. The DOM interfaces that Mono's HtmlDocument and HtmlElement call
// are answered in Dom.cs.
using System;
using System.Drawing;
using System.IO;
using System.Net;
using System.Windows.Forms;
using AngleSharp.Html.Parser;
using Mono.WebBrowser;
using Mono.WebBrowser.DOM;

namespace Mono.WebKit
{
    public class WebBrowser : IWebBrowser
    {
        internal const string Blank = "about:blank";
        private static readonly HtmlParser Parser = new HtmlParser();
        private readonly Navigation m_oNavigation;
        private readonly Window m_oWindow;
        private Control m_oHost;
        private Page m_oPage;
        private string m_sHtml = string.Empty;
        private Point m_tPressedAt;
        private bool m_bSelecting;

        public WebBrowser()
        {
            m_oNavigation = new Navigation(this);
            m_oWindow = new Window(this);
            m_oPage = new Page(this, Parser.ParseDocument(string.Empty), Blank);
        }

        internal Page Page => m_oPage;
        internal Control Host => m_oHost;
        internal Window PageWindow => m_oWindow;

        /// <summary>Loads a page from its markup under an address: LoadStarted, LoadCommited, LoadFinished.</summary>
        internal void LoadHtml(string sHtml, string sUrl)
        {
            LoadStarted?.Invoke(this, new LoadStartedEventArgs(sUrl, string.Empty));
            m_sHtml = sHtml ?? string.Empty;
            m_oPage = new Page(this, Parser.ParseDocument(m_sHtml), sUrl);
            LoadCommited?.Invoke(this, new LoadCommitedEventArgs(sUrl));
            m_oHost?.Invalidate();
            LoadFinished?.Invoke(this, new LoadFinishedEventArgs(sUrl));
            m_oWindow.RaiseLoad();
        }

        /// <summary>Loads a file:// or http(s) address, a local path or about:blank.</summary>
        internal void LoadUrl(string sUrl)
        {
            string sHtml = string.Empty;
            if (string.IsNullOrEmpty(sUrl)) sUrl = Blank;
            if (!sUrl.Equals(Blank, StringComparison.OrdinalIgnoreCase))
            {
                Uri oUri = new Uri(sUrl, UriKind.RelativeOrAbsolute);
                if (!oUri.IsAbsoluteUri) oUri = new Uri(Path.GetFullPath(sUrl));
                sUrl = oUri.AbsoluteUri;
                try
                {
                    if (oUri.IsFile) sHtml = File.ReadAllText(oUri.LocalPath);
                    else using (WebClient oClient = new WebClient()) sHtml = oClient.DownloadString(oUri);
                }
                catch (System.Exception ex) when (ex is IOException || ex is WebException || ex is UnauthorizedAccessException)
                {
                    sHtml = "<html><body>" + WebUtility.HtmlEncode(ex.Message) + "</body></html>";
                }
            }
            LoadHtml(sHtml, sUrl);
        }

        internal void Reload() => LoadHtml(m_sHtml, m_oPage.Url);

        internal void Changed()
        {
            m_oPage.Layout.Invalidate();
            m_oHost?.Invalidate();
        }

        internal void ScrollTo(int x, int y)
        {
            Size tPage = m_oPage.Layout.Extent, tView = ViewSize;
            m_oPage.ScrollLeft = Math.Max(0, Math.Min(x, tPage.Width - tView.Width));
            m_oPage.ScrollTop = Math.Max(0, Math.Min(y, tPage.Height - tView.Height));
            m_oHost?.Invalidate();
            m_oWindow.RaiseScroll();
        }

        internal Size ViewSize => m_oHost == null ? new Size(800, 600) : m_oHost.ClientSize;

        #region IWebBrowser

        public bool Load(IntPtr handle, int width, int height)
        {
            m_oHost = Control.FromHandle(handle);
            if (m_oHost == null) return false;
            m_oHost.Paint += OnPaint;
            m_oHost.MouseDown += OnMouseDown;
            m_oHost.MouseUp += OnMouseUp;
            m_oHost.MouseMove += OnMouseMove;
            m_oHost.Click += (s, e) => Raise(MouseClick, m_tPressedAt, "click");
            m_oHost.DoubleClick += (s, e) => Raise(MouseDoubleClick, m_tPressedAt, "dblclick");
            m_oHost.MouseWheel += OnMouseWheel;
            m_oHost.DragOver += (s, e) => Raise(null, m_oHost.PointToClient(new Point(e.X, e.Y)), "dragover");
            m_oHost.KeyDown += OnKeyDown;
            return true;
        }

        public void Render(string html) => LoadHtml(html, Blank);
        public void Render(byte[] data) => LoadHtml(System.Text.Encoding.UTF8.GetString(data), Blank);
        public void Render(string html, string uri, string contentType) => LoadHtml(html, string.IsNullOrEmpty(uri) ? Blank : uri);
        public void Resize(int width, int height) => Changed();
        public void Activate() { }
        public void Deactivate() { }
        /// <summary>
        /// The script is ignored and nothing runs, where an engine would run it in the page.
        /// </summary>
        public void ExecuteScript(string script) { }
        public void FocusIn(FocusOption focus) { }
        public void FocusOut() { }

        public void Shutdown()
        {
            if (m_oHost == null) return;
            m_oHost.Paint -= OnPaint;
            m_oHost = null;
        }

        public IDocument Document => m_oPage.Document;
        public bool Initialized => m_oHost != null;
        public INavigation Navigation => m_oNavigation;
        /// <summary>
        /// Offline is stored, but LoadUrl never reads it, so addresses are fetched either way.
        /// </summary>
        public bool Offline { get; set; }
        public IWindow Window => m_oWindow;

        /// <summary>
        /// Events with empty add and remove keep no handlers and never fire. Here that covers
        /// alerts, context menus, new windows, keys, mouse enter and leave, navigation requests,
        /// progress, security and status, all of which an engine raises.
        /// </summary>
        public event AlertEventHandler Alert { add { } remove { } }
        public event ContextMenuEventHandler ContextMenuShown { add { } remove { } }
        public event CreateNewWindowEventHandler CreateNewWindow { add { } remove { } }
        public event EventHandler Focus;
        public event NodeEventHandler KeyDown { add { } remove { } }
        public event NodeEventHandler KeyPress { add { } remove { } }
        public event NodeEventHandler KeyUp { add { } remove { } }
        public event LoadCommitedEventHandler LoadCommited;
        public event LoadFinishedEventHandler LoadFinished;
        public event LoadStartedEventHandler LoadStarted;
        public event NodeEventHandler MouseClick;
        public event NodeEventHandler MouseDoubleClick;
        public event NodeEventHandler MouseDown;
        public event NodeEventHandler MouseEnter { add { } remove { } }
        public event NodeEventHandler MouseLeave { add { } remove { } }
        public event NodeEventHandler MouseMove;
        public event NodeEventHandler MouseUp;
        public event NavigationRequestedEventHandler NavigationRequested { add { } remove { } }
        public event ProgressChangedEventHandler ProgressChanged { add { } remove { } }
        public event SecurityChangedEventHandler SecurityChanged { add { } remove { } }
        public event StatusChangedEventHandler StatusChanged { add { } remove { } }

        #endregion

        #region The control's input, raised on the page

        /// <summary>Raises a DOM event on the element under a client point, bubbling to the document.</summary>
        private Element Raise(NodeEventHandler oBrowserEvent, Point tClient, string sType)
        {
            Element oTarget = m_oPage.ElementAt(tClient);
            if (oTarget == null) return null;
            oBrowserEvent?.Invoke(this, new NodeEventArgs(oTarget));
            oTarget.Dispatch(sType);
            return oTarget;
        }

        private void OnMouseDown(object sender, MouseEventArgs e)
        {
            m_tPressedAt = e.Location;
            m_bSelecting = false;
            Focus?.Invoke(this, EventArgs.Empty);
            Element oTarget = Raise(MouseDown, e.Location, "mousedown");
            if (oTarget != null) m_oPage.Activate(oTarget);
        }

        private void OnMouseUp(object sender, MouseEventArgs e) => Raise(MouseUp, e.Location, "mouseup");

        private void OnMouseMove(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left && !m_bSelecting && (Math.Abs(e.X - m_tPressedAt.X) > 3 || Math.Abs(e.Y - m_tPressedAt.Y) > 3))
            {
                m_bSelecting = true;
                Raise(null, m_tPressedAt, "selectstart");
            }
            Raise(MouseMove, e.Location, "mousemove");
        }

        private void OnMouseWheel(object sender, MouseEventArgs e)
        {
            Raise(null, e.Location, "mousewheel");
            ScrollTo(m_oPage.ScrollLeft, m_oPage.ScrollTop - e.Delta / 120 * 3 * m_oPage.Layout.LineHeight);
        }

        private void OnKeyDown(object sender, KeyEventArgs e)
        {
            int iPage = Math.Max(ViewSize.Height - m_oPage.Layout.LineHeight, m_oPage.Layout.LineHeight);
            switch (e.KeyCode)
            {
                case Keys.PageDown: ScrollTo(m_oPage.ScrollLeft, m_oPage.ScrollTop + iPage); break;
                case Keys.PageUp: ScrollTo(m_oPage.ScrollLeft, m_oPage.ScrollTop - iPage); break;
                case Keys.Home: ScrollTo(0, 0); break;
                case Keys.End: ScrollTo(0, int.MaxValue); break;
            }
        }

        private void OnPaint(object sender, PaintEventArgs e) => m_oPage.Layout.Paint(e.Graphics, ViewSize, m_oPage.ScrollLeft, m_oPage.ScrollTop);

        #endregion
    }

    /// <summary>The browser's navigation: addresses it loaded, back and forward.</summary>
    internal sealed class Navigation : INavigation, IHistory
    {
        private readonly WebBrowser m_oBrowser;
        private readonly System.Collections.Generic.List<string> m_colUrls = new System.Collections.Generic.List<string>();
        private int m_iCurrent = -1;

        internal Navigation(WebBrowser oBrowser) { m_oBrowser = oBrowser; }

        public bool Back() => Step(-1);
        public bool Forward() => Step(1);
        public void Go(int index) => Go(index, true);
        public void Go(int index, bool relative) => Step(relative ? index : index - m_iCurrent);
        public void Go(string url) => Go(url, LoadFlags.None);

        public void Go(string url, LoadFlags flags)
        {
            if ((flags & LoadFlags.ReplaceHistory) == 0 || m_iCurrent < 0)
            {
                m_colUrls.RemoveRange(m_iCurrent + 1, m_colUrls.Count - m_iCurrent - 1);
                m_colUrls.Add(url);
                m_iCurrent = m_colUrls.Count - 1;
            }
            else m_colUrls[m_iCurrent] = url;
            m_oBrowser.LoadUrl(url);
        }

        private bool Step(int iBy)
        {
            int iTo = m_iCurrent + iBy;
            if (iBy == 0 || iTo < 0 || iTo >= m_colUrls.Count) return false;
            m_iCurrent = iTo;
            m_oBrowser.LoadUrl(m_colUrls[iTo]);
            return true;
        }

        public void Home() => Go(WebBrowser.Blank);
        public void Reload() => m_oBrowser.Reload();
        /// <summary>
        /// The option is ignored. Both reloads rebuild the page from the markup kept from the last
        /// load without reading the address again, where an engine fetches the page anew.
        /// </summary>
        public void Reload(ReloadOption option) => m_oBrowser.Reload();
        /// <summary>
        /// Stop does nothing. LoadUrl finishes a load before it returns, so no load is ever in
        /// flight here.
        /// </summary>
        public void Stop() { }
        public bool CanGoBack => m_iCurrent > 0;
        public bool CanGoForward => m_iCurrent < m_colUrls.Count - 1;
        public int HistoryCount => m_colUrls.Count;

        void IHistory.Back(int count) => Step(-count);
        void IHistory.Forward(int count) => Step(count);
        void IHistory.GoToIndex(int index) => Go(index, false);
        void IHistory.GoToUrl(string url) => Go(url);
        int IHistory.Count => m_colUrls.Count;
    }

    /// <summary>The browser's one window: its page, scrolling, and the handlers attached by event name.</summary>
    internal sealed class Window : IWindow
    {
        private readonly WebBrowser m_oBrowser;
        private readonly Handlers m_oHandlers = new Handlers();

        internal Window(WebBrowser oBrowser) { m_oBrowser = oBrowser; }

        internal void RaiseLoad()
        {
            Load?.Invoke(this, EventArgs.Empty);
            m_oHandlers.Raise("onload", this);
        }

        internal void RaiseScroll()
        {
            Scroll?.Invoke(this, EventArgs.Empty);
            m_oHandlers.Raise("onscroll", this);
        }

        public void AttachEventHandler(string eventName, EventHandler handler) => m_oHandlers.Add(eventName, handler);
        public void DetachEventHandler(string eventName, EventHandler handler) => m_oHandlers.Remove(eventName, handler);
        public void Focus() { }
        public void Open(string url) => m_oBrowser.Navigation.Go(url);
        public void ScrollTo(int x, int y) => m_oBrowser.ScrollTo(x, y);
        public IDocument Document => m_oBrowser.Document;
        public IWindowCollection Frames => new WindowList();
        public IHistory History => (IHistory)m_oBrowser.Navigation;
        public string Name { get; set; } = string.Empty;
        public IWindow Parent => this;
        /// <summary>
        /// Always empty. No status text is ever set, where an engine reports what the page or a
        /// link shows.
        /// </summary>
        public string StatusText => string.Empty;
        public IWindow Top => this;
        public event EventHandler Error { add { } remove { } }
        public event EventHandler Load;
        public event EventHandler OnBlur { add { } remove { } }
        public event EventHandler OnFocus { add { } remove { } }
        public event EventHandler Scroll;
        public event EventHandler Unload { add { } remove { } }
    }

    /// <summary>A page has no frames.</summary>
    internal sealed class WindowList : System.Collections.ArrayList, IWindowCollection
    {
        IWindow IWindowCollection.this[int index] { get => (IWindow)this[index]; set => this[index] = value; }
    }
}
