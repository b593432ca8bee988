// The only part of veldeDex that is not Visual Basic: Visual Basic cannot declare the event
// IWebBrowser.CreateNewWindow, whose delegate returns Boolean (error BC31084), so it cannot
// implement IWebBrowser. This base class declares IWebBrowser's events; the engine itself,
// Mono.WebKit.WebBrowser in mono-webkit, is Visual Basic and inherits it.
using System;
using Mono.WebBrowser;
using Mono.WebBrowser.DOM;

namespace Mono.WebKit
{
#pragma warning disable 67 // events never raised
    public abstract class WebKitBase : IWebBrowser
    {
        public event AlertEventHandler Alert;
        public event ContextMenuEventHandler ContextMenuShown;
        public event CreateNewWindowEventHandler CreateNewWindow;
        public event EventHandler Focus;
        public event NodeEventHandler KeyDown, KeyPress, KeyUp, MouseClick, MouseDoubleClick, MouseDown, MouseEnter, MouseLeave, MouseMove, MouseUp;
        public event LoadStartedEventHandler LoadStarted;
        public event LoadCommitedEventHandler LoadCommited;
        public event LoadFinishedEventHandler LoadFinished;
        public event NavigationRequestedEventHandler NavigationRequested;
        public event ProgressChangedEventHandler ProgressChanged;
        public event SecurityChangedEventHandler SecurityChanged;
        public event StatusChangedEventHandler StatusChanged;

        protected void RaiseLoadStarted(string uri) => LoadStarted?.Invoke(this, new LoadStartedEventArgs(uri, ""));
        protected void RaiseLoadCommited(string uri) => LoadCommited?.Invoke(this, new LoadCommitedEventArgs(uri));
        protected void RaiseLoadFinished(string uri) => LoadFinished?.Invoke(this, new LoadFinishedEventArgs(uri));

        // What System.Windows.Forms calls.
        public abstract bool Load(IntPtr handle, int width, int height);
        public abstract void Shutdown();
        public abstract void Activate();
        public abstract void Deactivate();
        public abstract void FocusIn(FocusOption focus);
        public abstract void FocusOut();
        public abstract void Resize(int width, int height);
        public abstract IDocument Document { get; }
        public abstract INavigation Navigation { get; }

        public bool Initialized => true;
        public bool Offline { get; set; }
        public IWindow Window => throw new NotSupportedException();
        public void ExecuteScript(string script) => throw new NotSupportedException();
        public void Render(byte[] data) => throw new NotSupportedException();
        public void Render(string html) => throw new NotSupportedException();
        public void Render(string html, string uri, string contentType) => throw new NotSupportedException();
    }
}
