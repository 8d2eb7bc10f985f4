// Stand-in for the Silverlight SDK controls WPF lacks under the same name: ChildWindow (a modal-looking
// window over the application) and the Silverlight SaveFileDialog (System.Windows.Controls).
using System;
using System.ComponentModel;
using System.IO;

namespace System.Windows.Controls
{
    /// <summary>Shows its content in a window of its own; Close ends it and DialogResult tells how.</summary>
    public class ChildWindow : ContentControl
    {
        private Window _host;
        private bool? _dialogResult;

        public event EventHandler Closed;
        public event EventHandler<CancelEventArgs> Closing;

        public string Title { get; set; }

        public bool? DialogResult
        {
            get { return _dialogResult; }
            set { _dialogResult = value; if (_host != null) Close(); }
        }

        public void Show()
        {
            if (_host != null) return;
            _host = new Window { Title = Title ?? "", Content = this, SizeToContent = SizeToContent.WidthAndHeight };
            if (Application.Current != null && Application.Current.MainWindow != null && Application.Current.MainWindow != _host)
                _host.Owner = Application.Current.MainWindow;
            _host.Closing += (s, e) => { var c = new CancelEventArgs(); OnClosing(c); e.Cancel = c.Cancel; };
            _host.Closed += (s, e) => { _host.Content = null; _host = null; OnClosed(EventArgs.Empty); };
            _host.Show();
        }

        public void Close() { if (_host != null) _host.Close(); }

        protected virtual void OnClosing(CancelEventArgs e) { var h = Closing; if (h != null) h(this, e); }
        protected virtual void OnClosed(EventArgs e) { var h = Closed; if (h != null) h(this, e); }
        protected virtual void OnOpened() { }
    }

    /// <summary>Hands on to WPF's Microsoft.Win32.SaveFileDialog.</summary>
    public sealed class SaveFileDialog
    {
        private readonly Microsoft.Win32.SaveFileDialog _dialog = new Microsoft.Win32.SaveFileDialog();

        public string DefaultExt { get { return _dialog.DefaultExt; } set { _dialog.DefaultExt = value; } }
        public string Filter { get { return _dialog.Filter; } set { _dialog.Filter = value; } }
        public string DefaultFileName { get { return _dialog.FileName; } set { _dialog.FileName = value; } }
        /// <summary>The chosen file's name without its folder.</summary>
        public string SafeFileName { get { return _dialog.SafeFileName; } }

        public bool? ShowDialog() { return _dialog.ShowDialog(); }

        public Stream OpenFile()
        {
            if (string.IsNullOrEmpty(_dialog.FileName)) throw new InvalidOperationException("No file was chosen.");
            return _dialog.OpenFile();
        }
    }
}
