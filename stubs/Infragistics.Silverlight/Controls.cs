// Stand-in for the Infragistics Silverlight controls besides the grid that the client uses:
// XamDialogWindow (Interactions), XamMenuItem/XamContextMenu/ContextMenuService (Menus),
// XamComboEditor (Editors) and XamReportViewer (Reports, a renderer: not rebuilt).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace Infragistics.Controls.Interactions
{
    /// <summary>
    /// XamDialogWindow here only switches its own Visibility from WindowState and raises
    /// WindowStateChanged. It draws no window frame, and Header is a plain value that nothing
    /// shows. The real dialog window displays its header in a frame the user can move and resize.
    /// </summary>
    public enum WindowState { Normal, Minimized, Maximized, Hidden }

    public class WindowStateChangedEventArgs : EventArgs
    {
        public WindowStateChangedEventArgs(WindowState previous, WindowState current) { PreviousWindowState = previous; NewWindowState = current; }
        public WindowState PreviousWindowState { get; private set; }
        public WindowState NewWindowState { get; private set; }
    }

    /// <summary>A dialog inside the page: visible unless WindowState is Hidden.</summary>
    public class XamDialogWindow : ContentControl
    {
        public static readonly DependencyProperty WindowStateProperty = DependencyProperty.Register(
            "WindowState", typeof(WindowState), typeof(XamDialogWindow),
            new PropertyMetadata(WindowState.Normal, (d, e) => ((XamDialogWindow)d).OnWindowStateChanged((WindowState)e.OldValue, (WindowState)e.NewValue)));

        public event EventHandler<WindowStateChangedEventArgs> WindowStateChanged;

        public object Header { get; set; }

        public WindowState WindowState
        {
            get { return (WindowState)GetValue(WindowStateProperty); }
            set { SetValue(WindowStateProperty, value); }
        }

        public void Show() { WindowState = WindowState.Normal; }
        public void Close() { WindowState = WindowState.Hidden; }

        protected virtual void OnWindowStateChanged(WindowState previous, WindowState current)
        {
            Visibility = current == WindowState.Hidden ? Visibility.Collapsed : Visibility.Visible;
            var h = WindowStateChanged; if (h != null) h(this, new WindowStateChangedEventArgs(previous, current));
        }
    }
}

namespace Infragistics.Controls.Menus
{
    public class XamMenuItem : HeaderedItemsControl
    {
        /// <summary>
        /// Nothing in this stub raises Click, unlike the real menu item, which raises it when the
        /// user clicks the item.
        /// </summary>
        public event EventHandler Click;
        public bool IsChecked { get; set; }
        public object Icon { get; set; }
    }

    public class OpeningEventArgs : EventArgs
    {
        private readonly IList<UIElement> _clicked;
        public OpeningEventArgs(IEnumerable<UIElement> clickedElements) { _clicked = clickedElements == null ? new List<UIElement>() : clickedElements.ToList(); }
        public bool Cancel { get; set; }
        /// <summary>The elements under the mouse when the menu opened, of type T (the deepest first).</summary>
        public List<T> GetClickedElements<T>() where T : UIElement { return _clicked.OfType<T>().ToList(); }
    }

    public class XamContextMenu : ItemsControl
    {
        public event EventHandler<OpeningEventArgs> Opening;
        public bool IsOpen { get; set; }
        /// <summary>The element the menu was opened for.</summary>
        public UIElement PlacementTargetResolved { get; internal set; }

        public void Open(UIElement target, IEnumerable<UIElement> clickedElements)
        {
            PlacementTargetResolved = target;
            var e = new OpeningEventArgs(clickedElements);
            var h = Opening; if (h != null) h(this, e);
            IsOpen = !e.Cancel;
        }
    }

    public class ContextMenuManager : DependencyObject
    {
        public XamContextMenu ContextMenu { get; set; }
    }

    public static class ContextMenuService
    {
        public static readonly DependencyProperty ManagerProperty = DependencyProperty.RegisterAttached(
            "Manager", typeof(ContextMenuManager), typeof(ContextMenuService), new PropertyMetadata(null));

        public static ContextMenuManager GetManager(DependencyObject obj) { return (ContextMenuManager)obj.GetValue(ManagerProperty); }
        public static void SetManager(DependencyObject obj, ContextMenuManager value) { obj.SetValue(ManagerProperty, value); }
    }
}

namespace Infragistics.Controls.Editors
{
    public enum CustomValueEnteredActions { Ignore, Add, Allow, AddToSelectedItems }

    public class ComboEditorItem
    {
        public ComboEditorItem(object data) { Data = data; }
        public object Data { get; private set; }
        public bool IsSelected { get; set; }
    }

    /// <summary>A text box used inside the editors' templates.</summary>
    public class SpecializedTextBox : TextBox { }

    /// <summary>A combo box over ItemsSource; Items wraps each data item.</summary>
    public class XamComboEditor : Control
    {
        public static readonly DependencyProperty ItemsSourceProperty = DependencyProperty.Register(
            "ItemsSource", typeof(IEnumerable), typeof(XamComboEditor), new PropertyMetadata(null, (d, e) => ((XamComboEditor)d).Rebuild()));
        public static readonly DependencyProperty SelectedItemProperty = DependencyProperty.Register(
            "SelectedItem", typeof(object), typeof(XamComboEditor), new PropertyMetadata(null, (d, e) => ((XamComboEditor)d).OnSelectionChanged()));

        private readonly ObservableCollection<ComboEditorItem> _items = new ObservableCollection<ComboEditorItem>();
        private bool _silent;

        public event EventHandler SelectionChanged;

        public IEnumerable ItemsSource { get { return (IEnumerable)GetValue(ItemsSourceProperty); } set { SetValue(ItemsSourceProperty, value); } }
        public object SelectedItem { get { return GetValue(SelectedItemProperty); } set { SetValue(SelectedItemProperty, value); } }
        public ObservableCollection<ComboEditorItem> Items { get { return _items; } }
        /// <summary>
        /// DisplayMemberPath and the options below it are plain values this stub never reads. The
        /// real editor uses them to choose the shown text, allow typing, filter the list and select
        /// several items.
        /// </summary>
        public string DisplayMemberPath { get; set; }
        public DataTemplate ItemTemplate { get; set; }
        public bool OpenDropDownOnTyping { get; set; }
        public bool AllowMultipleSelection { get; set; }
        public string MultiSelectValueDelimiter { get; set; }
        public Visibility CheckBoxVisibility { get; set; }
        public bool IsEditable { get; set; }
        public bool AllowFiltering { get; set; }
        public bool AutoComplete { get; set; }
        public string EmptyText { get; set; }
        public CustomValueEnteredActions CustomValueEnteredAction { get; set; }
        public bool IsDropDownOpen { get; set; }

        private void Rebuild()
        {
            _items.Clear();
            if (ItemsSource != null) foreach (var o in ItemsSource) _items.Add(new ComboEditorItem(o));
        }

        private void OnSelectionChanged()
        {
            foreach (var i in _items) i.IsSelected = Equals(i.Data, SelectedItem);
            if (_silent) return;
            var h = SelectionChanged; if (h != null) h(this, EventArgs.Empty);
        }

        /// <summary>Hook for derived editors that track a selected value: sets it without raising SelectionChanged.</summary>
        protected virtual void SetSelectedValueSilently(object value) { }
    }
}

namespace Infragistics.Controls.Reports
{
    public enum PageOrientation { Portrait, Landscape }

    public class DataSource
    {
        public string TargetDataSource { get; set; }
        public IEnumerable ItemsSource { get; set; }
    }

    public class Parameter
    {
        public string ParameterName { get; set; }
        public object ParameterValue { get; set; }
    }

    public class ParameterCollection : Collection<Parameter> { }

    public class ClientRenderSettings
    {
        public ClientRenderSettings() { DataSources = new Collection<DataSource>(); }
        public Uri DefinitionUri { get; set; }
        public Collection<DataSource> DataSources { get; private set; }
    }

    public class PageSettings
    {
        public PageOrientation PageOrientation { get; set; }
    }

    /// <summary>Stand-in viewer (a renderer, not rebuilt): lists the report's data sources and their row counts.</summary>
    public class XamReportViewer : ContentControl
    {
        private readonly PageSettings _page = new PageSettings();
        public event EventHandler PrintPreparingStarted;
        public ParameterCollection Parameters { get; set; }
        public ClientRenderSettings RenderSettings { get; set; }
        public PageSettings GetCurrentPageSettings() { return _page; }

        public void RenderReport()
        {
            var panel = new StackPanel();
            if (RenderSettings != null)
            {
                panel.Children.Add(new TextBlock { Text = Convert.ToString(RenderSettings.DefinitionUri) });
                foreach (var ds in RenderSettings.DataSources)
                    panel.Children.Add(new TextBlock { Text = string.Format("{0}: {1} rows", ds.TargetDataSource, ds.ItemsSource == null ? 0 : ds.ItemsSource.Cast<object>().Count()) });
            }
            Content = panel;
        }

        /// <summary>
        /// Print here only raises PrintPreparingStarted and prints nothing, unlike the real viewer,
        /// which sends the rendered report to the printer.
        /// </summary>
        public void Print()
        {
            var h = PrintPreparingStarted; if (h != null) h(this, EventArgs.Empty);
        }
    }
}
