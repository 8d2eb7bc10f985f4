// Stand-in for the Silverlight navigation members WPF's Page lacks: Page.NavigationContext (the query
// string of the address that led to the page), set by whoever maps the address to the page.
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Windows.Controls;

namespace System.Windows.Navigation
{
    public sealed class NavigationContext
    {
        public NavigationContext(IDictionary<string, string> queryString) { QueryString = queryString ?? new Dictionary<string, string>(); }
        public IDictionary<string, string> QueryString { get; private set; }
    }

    public static class PageNavigationExtensions
    {
        private static readonly ConditionalWeakTable<Page, NavigationContext> _contexts = new ConditionalWeakTable<Page, NavigationContext>();

        public static NavigationContext NavigationContext(this Page page)
        {
            NavigationContext c;
            return _contexts.TryGetValue(page, out c) ? c : null;
        }

        public static void SetNavigationContext(this Page page, NavigationContext context)
        {
            _contexts.Remove(page);
            _contexts.Add(page, context);
        }
    }
}

namespace System.Windows.Navigation
{
    using System.Collections.ObjectModel;
    using System.Linq;
    using System.Text.RegularExpressions;

    /// <summary>Stand-in for Silverlight's UriMapping: a pattern such as "/Projects/{id}" and the
    /// address it stands for, such as "/pgProject.xaml?id={id}".</summary>
    public class UriMapping
    {
        public Uri Uri { get; set; }
        public Uri MappedUri { get; set; }

        /// <summary>The mapped address for uri, or Nothing when the pattern does not match.</summary>
        public Uri MapUri(Uri uri)
        {
            string pattern = Uri.OriginalString.Trim('/');
            // Addresses arrive URL-encoded as a whole (QBUIApp encodes them), so they are decoded first.
            string path = System.Net.WebUtility.UrlDecode(uri.OriginalString).Trim('/');
            string query = "";
            int q = path.IndexOf('?');
            if (q >= 0) { query = path.Substring(q + 1); path = path.Substring(0, q); }
            var names = new List<string>();
            string regex = "^" + Regex.Replace(Regex.Escape(pattern), @"\\\{(\w+)}", m => { names.Add(m.Groups[1].Value); return "([^/]+)"; }) + "$";
            var match = Regex.Match(path, regex, RegexOptions.IgnoreCase);
            if (!match.Success) return null;
            string mapped = MappedUri.OriginalString;
            for (int i = 0; i < names.Count; i++)
                mapped = mapped.Replace("{" + names[i] + "}", match.Groups[i + 1].Value);
            if (query.Length > 0) mapped += (mapped.Contains("?") ? "&" : "?") + query;
            return new Uri(mapped, UriKind.Relative);
        }
    }

    /// <summary>Stand-in for Silverlight's UriMapper: the first matching mapping wins.</summary>
    public class UriMapper
    {
        public UriMapper() { UriMappings = new Collection<UriMapping>(); }
        public Collection<UriMapping> UriMappings { get; private set; }

        public Uri MapUri(Uri uri)
        {
            foreach (var m in UriMappings)
            {
                var mapped = m.MapUri(uri);
                if (mapped != null) return mapped;
            }
            return uri;
        }

        /// <summary>Splits a mapped address's query ("?a=1&amp;b=2") into its parameters (URL-decoded).</summary>
        public static IDictionary<string, string> ParseQueryString(Uri mapped)
        {
            var result = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            string s = mapped.OriginalString;
            int q = s.IndexOf('?');
            if (q < 0) return result;
            foreach (var part in s.Substring(q + 1).Split(new[] { '&' }, StringSplitOptions.RemoveEmptyEntries))
            {
                int e = part.IndexOf('=');
                string k = e < 0 ? part : part.Substring(0, e);
                string v = e < 0 ? "" : part.Substring(e + 1);
                result[Uri.UnescapeDataString(k)] = Uri.UnescapeDataString(v);
            }
            return result;
        }
    }
}

namespace System.Windows.Controls
{
    using System.Collections.Generic;
    using System.Linq;
    using System.Reflection;
    using System.Windows.Navigation;

    /// <summary>Stand-in for the Silverlight SDK Frame (sdk:Frame) on top of WPF's Frame: a relative
    /// address is mapped by UriMapper to a page ("/pgName.xaml?key=value"), the page class of that name
    /// is created, gets the query as its NavigationContext, and its OnNavigatedTo runs once it is shown.
    /// CacheSize pages are kept by address (0 keeps none). As in Silverlight, Navigating is raised once per
    /// address, and CurrentSource is the address that was asked for.</summary>
    public class NavigationFrame : Frame
    {
        private readonly Dictionary<string, Page> _cache = new Dictionary<string, Page>();
        private readonly LinkedList<string> _cacheOrder = new LinkedList<string>();
        private int _cacheSize = 10;
        private Page _showing;
        private Uri _showingSource, _currentSource;

        public NavigationFrame()
        {
            base.Navigating += OnFrameNavigating;
            Navigated += OnFrameNavigated;
        }

        public new event NavigatingCancelEventHandler Navigating;

        public new Uri CurrentSource { get { return _currentSource; } }

        public UriMapper UriMapper { get; set; }

        /// <summary>Finds the page class for a mapped address's file name; defaults to a class of that
        /// name in the assembly that created the frame's content.</summary>
        public Func<string, Type> PageTypeResolver { get; set; }

        public int CacheSize
        {
            get { return _cacheSize; }
            set
            {
                _cacheSize = Math.Max(0, value);
                while (_cacheOrder.Count > _cacheSize) { _cache.Remove(_cacheOrder.First.Value); _cacheOrder.RemoveFirst(); }
            }
        }

        private void OnFrameNavigating(object sender, NavigatingCancelEventArgs e)
        {
            if (e.Content != null && e.Content == _showing) return; // the page of an address is shown: no second Navigating
            var handler = Navigating;
            if (handler != null) handler(this, e);
            if (e.Cancel || e.Uri == null || e.Uri.IsAbsoluteUri || UriMapper == null) return;
            e.Cancel = true;
            var mapped = UriMapper.MapUri(e.Uri);
            string key = e.Uri.OriginalString;
            Page page;
            if (!_cache.TryGetValue(key, out page))
            {
                string path = mapped.OriginalString.Split('?')[0];
                string name = System.IO.Path.GetFileNameWithoutExtension(path.TrimStart('/'));
                Type t = PageTypeResolver != null ? PageTypeResolver(name) : null;
                if (t == null) throw new InvalidOperationException("No page for " + e.Uri.OriginalString);
                page = (Page)Activator.CreateInstance(t);
                if (page.KeepAlive && _cacheSize > 0) { _cache[key] = page; _cacheOrder.AddLast(key); CacheSize = _cacheSize; }
            }
            page.SetNavigationContext(new NavigationContext(UriMapper.ParseQueryString(mapped)));
            _showing = page;
            _showingSource = e.Uri;
            Dispatcher.BeginInvoke(new Action(() => Navigate(page)));
        }

        // Silverlight's Frame calls the page's protected OnNavigatedTo; WPF's does not, so it is called here.
        private void OnFrameNavigated(object sender, NavigationEventArgs e)
        {
            var page = e.Content as Page;
            if (page == null) return;
            if (page == _showing) _currentSource = _showingSource;
            var m = page.GetType().GetMethod("OnNavigatedTo", BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public,
                                             null, new[] { typeof(NavigationEventArgs) }, null);
            if (m != null) m.Invoke(page, new object[] { e });
        }
    }
}
