// Stand-in for Silverlight's System.Windows.Browser (HtmlPage, HttpUtility) and System.Windows.Deployment.
using System;
using System.Diagnostics;
using System.Net;
using System.Windows.Threading;

namespace System.Windows.Browser
{
    /// <summary>The browser window that hosts the application: Navigate opens the address in the system browser.</summary>
    public sealed class HtmlWindow
    {
        internal HtmlWindow() { }
        public void Navigate(Uri navigateToUri) { Navigate(navigateToUri, "_self"); }
        public void Navigate(Uri navigateToUri, string target) { Navigate(navigateToUri, target, null); }
        public void Navigate(Uri navigateToUri, string target, string targetFeatures)
        {
            Process.Start(new ProcessStartInfo(navigateToUri.AbsoluteUri) { UseShellExecute = true });
        }
    }

    public static class HtmlPage
    {
        private static readonly HtmlWindow _window = new HtmlWindow();
        public static HtmlWindow Window { get { return _window; } }
    }

    /// <summary>Hands on to System.Net.WebUtility.</summary>
    public static class HttpUtility
    {
        public static string UrlEncode(string url) { return WebUtility.UrlEncode(url); }
        public static string UrlDecode(string url) { return WebUtility.UrlDecode(url); }
    }
}

namespace System.Windows
{
    /// <summary>Stand-in for Silverlight's Deployment: the running application's dispatcher.</summary>
    public sealed class Deployment
    {
        private static readonly Deployment _current = new Deployment();
        public static Deployment Current { get { return _current; } }
        public Dispatcher Dispatcher
        {
            get { return Application.Current != null ? Application.Current.Dispatcher : Dispatcher.CurrentDispatcher; }
        }
    }
}
