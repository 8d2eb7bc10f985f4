// Stand-in for the Silverlight members of System.Windows.Application that WPF lacks
// (Application.Host, Application.RootVisual), as extension methods over WPF's Application.
using System;
using System.Collections.Generic;

namespace System.Windows
{
    /// <summary>Stand-in for Silverlight's SilverlightHost: where the application was loaded from.</summary>
    public class SilverlightHost
    {
        public Uri Source { get; set; }
    }

    public static class SilverlightApplicationExtensions
    {
        private static readonly SilverlightHost _host = new SilverlightHost
        {
            Source = new Uri(AppDomain.CurrentDomain.BaseDirectory)
        };
        private static UIElement _rootVisual;

        public static SilverlightHost Host(this Application app) { return _host; }

        /// <summary>The root visual set by SetRootVisual (Silverlight sets it once, at start).</summary>
        public static UIElement RootVisual(this Application app) { return _rootVisual; }

        /// <summary>Silverlight's "RootVisual = x": shows the element in the main window.</summary>
        public static void SetRootVisual(this Application app, UIElement element)
        {
            if (_rootVisual != null) return; // Silverlight allows setting it only once
            _rootVisual = element;
            if (app.MainWindow == null) app.MainWindow = new Window();
            app.MainWindow.Content = element;
        }
    }
}
