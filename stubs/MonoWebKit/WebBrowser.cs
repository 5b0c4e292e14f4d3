// Stand-in for the browser engine behind Mono's System.Windows.Forms.WebBrowser (no engine is
// installed here): with MONO_BROWSER_ENGINE=webkit Mono creates Mono.WebKit.WebBrowser from the
// assembly mono-webkit and uses it as a Mono.WebBrowser.IWebBrowser. It fetches pages over HTTP and
// raises the load events the WebBrowser control turns into Navigating, Navigated,
// DocumentCompleted and ReadyState; nothing is drawn and no script runs.
using System;
using System.Net;
using System.Text;
using Mono.WebBrowser;
using Mono.WebBrowser.DOM;

namespace Mono.WebKit
{
    /// <summary>The engine, and its Navigation.</summary>
    public class WebBrowser : IWebBrowser, INavigation
    {
        WebClient client;
        Document document;

        // The WebBrowser control calls this from its constructor; true makes it listen to the events.
        public bool Load(IntPtr handle, int width, int height) => Initialized = true;

        public bool Initialized { get; private set; }

        // The loaded page; null while a page loads.
        public IDocument Document => document;

        // Navigate and Url set arrive here (WebBrowser.Navigation.Go), and Stop.
        public INavigation Navigation => this;

        public void Go(string url) => Go(url, LoadFlags.None);

        // LoadStarted now (Navigating, ReadyState Loading); the page is fetched in the background and
        // the completion runs on the caller's SynchronizationContext, so on the UI thread (its
        // message loop or Application.DoEvents).
        public void Go(string url, LoadFlags flags)
        {
            Stop();
            document = null;
            LoadStarted?.Invoke(this, new LoadStartedEventArgs(url, ""));
            client = new WebClient { Encoding = Encoding.UTF8 };
            client.DownloadStringCompleted += Downloaded;
            client.DownloadStringAsync(new Uri(url), url);
        }

        // LoadCommited (Navigated, Loaded), ProgressChanged (Interactive), LoadFinished
        // (DocumentCompleted, Complete). Like a browser's error page, a page that can't be had still
        // completes, with no elements.
        void Downloaded(object sender, DownloadStringCompletedEventArgs e)
        {
            if (e.Cancelled || sender != client) return;
            client = null;
            var url = (string)e.UserState;
            document = new Document(url, e.Error == null ? e.Result : "");
            LoadCommited?.Invoke(this, new LoadCommitedEventArgs(url));
            ProgressChanged?.Invoke(this, new ProgressChangedEventArgs(1, 1));
            LoadFinished?.Invoke(this, new LoadFinishedEventArgs(url));
        }

        // Cancels a load in progress; after DocumentCompleted there is nothing to stop.
        public void Stop()
        {
            var pending = client;
            client = null;
            pending?.CancelAsync();
        }

        public void Shutdown() => Stop();

        public event LoadStartedEventHandler LoadStarted;
        public event LoadCommitedEventHandler LoadCommited;
        public event ProgressChangedEventHandler ProgressChanged;
        public event LoadFinishedEventHandler LoadFinished;

        // Nothing is drawn and there is no history, input, script or window of its own.
        public void FocusIn(FocusOption focus) { }
        public void FocusOut() { }
        public void Activate() { }
        public void Deactivate() { }
        public void Resize(int width, int height) { }
        public void Render(byte[] data) { }
        public void Render(string html) { }
        public void Render(string html, string uri, string contentType) { }
        public void ExecuteScript(string script) { }
        public IWindow Window => null;
        public bool Offline { get; set; }

        public event NodeEventHandler KeyDown, KeyPress, KeyUp, MouseClick, MouseDoubleClick, MouseDown, MouseEnter, MouseLeave, MouseMove, MouseUp;
        public event EventHandler Focus;
        public event CreateNewWindowEventHandler CreateNewWindow;
        public event AlertEventHandler Alert;
        public event StatusChangedEventHandler StatusChanged;
        public event SecurityChangedEventHandler SecurityChanged;
        public event ContextMenuEventHandler ContextMenuShown;
        public event NavigationRequestedEventHandler NavigationRequested;

        void INavigation.Home() { }
        void INavigation.Reload() { }
        void INavigation.Reload(ReloadOption option) { }
        void INavigation.Go(int index) { }
        void INavigation.Go(int index, bool relative) { }
        bool INavigation.Back() => false;
        bool INavigation.Forward() => false;
        bool INavigation.CanGoBack => false;
        bool INavigation.CanGoForward => false;
        int INavigation.HistoryCount => 0;
    }
}
