using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Input;
using System.ComponentModel;
using System.Collections.ObjectModel;
using System.Windows.Media;
namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// View element for Dialog window. 
    /// </summary>
    [System.Windows.TemplatePart(Name = "HeaderElem", Type = typeof(FrameworkElement))]
    [System.Windows.TemplatePart(Name = "tabView", Type = typeof(System.Windows.Controls.TabControl))]
    [System.Windows.TemplatePart(Name = "ribbonCustomizationControl", Type = typeof(System.Windows.Controls.ContentControl))]
    [System.Windows.TemplatePart(Name = "qatCustomizationControl", Type = typeof(System.Windows.Controls.ContentControl))]
    [System.Windows.TemplatePart(Name = "RootElement", Type = typeof(FrameworkElement))]
    public class XamRibbonCustomizationDialogWindow : System.Windows.Controls.Control, Infragistics.ICommandTarget, INotifyPropertyChanged
    {
        #region Private Members
        Popup _popup;
        FrameworkElement _header;
        bool _isMouseDown;
        bool _isDragging;
        FrameworkElement _rootElement;
        Point _offsetPoint;
        System.Windows.Controls.TabControl _tabView;
        RibbonCustomizationType _defaultView;
        Primitives.CustomizationControlBase _ribbonCustomizationControl;
        Primitives.CustomizationControlBase _qatCustomizationControl;
        ObservableCollection<Primitives.RibbonTabGroupDataModel> _originalRibbonModels;
        ObservableCollection<Primitives.QATItemDataModel> _originalQatModels;

        Popup _elementOutofPopupContainer;
        Canvas _elementOutofPopup;

        XamRibbon _xamRibbon;
        #endregion //Private Members


        /// <summary>
        /// Initializes a new instance of the <see cref="XamRibbonCustomizationDialogWindow"/> class.
        /// </summary>
        public XamRibbonCustomizationDialogWindow()
        {
            this.DefaultStyleKey = typeof(XamRibbonCustomizationDialogWindow);
            this.CustomizeRibbonTabCaption = "Customize the Ribbon";
            this.Unloaded += new RoutedEventHandler(XamRibbonCustomizationDialogWindow_Unloaded);

            // This transparent canvas is sized to the host content as it is at construction, and
            // it sits in its own popup. A transparent brush, unlike a null one, takes hit testing.
            // ShowCustomizationDialog opens it before the dialog and CloseDialog closes it after
            // the dialog.
            _elementOutofPopup = new Canvas();
           _elementOutofPopup.Height = Application.Current.Host.Content.ActualHeight;
           _elementOutofPopup.Width = Application.Current.Host.Content.ActualWidth;
           _elementOutofPopupContainer = new Popup();

            _elementOutofPopup.Background = new SolidColorBrush(Colors.Transparent);
            _elementOutofPopupContainer.Child = _elementOutofPopup;
        }

        #region Public Properties

        /// <summary>
        /// Gets or sets if the dialog is open.
        /// </summary>
        /// <remarks>
        /// <para class="body">If IsOpen is set to <b>false</b> the dialog will close and the modiffication will not be saved.</para>
        /// <para class="body">To save changes when closing use <see cref="CloseDialog"/> method.</para>
        /// </remarks>
        /// <seealso cref="IsOpenProperty"/>
        public bool IsOpen
        {
            get
            { return (bool)this.GetValue(IsOpenProperty); }
            set
            { this.SetValue(IsOpenProperty, value); }
        }

        /// <summary>
        /// Identifies the <see cref="IsOpen"/> dependency property
        /// </summary>
        /// <seealso cref="IsOpen"/>
        public static readonly DependencyProperty IsOpenProperty = DependencyProperty.Register("IsOpen", typeof(bool), typeof(XamRibbonCustomizationDialogWindow), new PropertyMetadata(new PropertyChangedCallback(IsOpenChanged)));

        /// <summary>
        /// Before the template is applied _popup is null, so only the value is stored.
        /// OnApplyTemplate later reopens the popup through ToggleIsOpen.
        /// </summary>
        private static void IsOpenChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
            XamRibbonCustomizationDialogWindow window = (XamRibbonCustomizationDialogWindow)obj;
            if (window._popup != null)
            {
                window._popup.IsOpen = window.IsOpen;
                window.EnsureLocation();

            }
        }

        /// <summary>
        /// Gets or sets the caption of the ribbon customization tab.
        /// </summary>
        /// <seealso cref="CustomizeRibbonTabCaptionProperty"/>
        public string CustomizeRibbonTabCaption
        {
            get
            { return (string)this.GetValue(CustomizeRibbonTabCaptionProperty); }
            set
            { this.SetValue(CustomizeRibbonTabCaptionProperty, value); }
        }

        /// <summary>
        /// Identifies the <see cref="CustomizeRibbonTabCaption"/> dependency property
        /// </summary>
        /// <seealso cref="CustomizeRibbonTabCaption"/>
        public static readonly DependencyProperty CustomizeRibbonTabCaptionProperty = DependencyProperty.Register("CustomizeRibbonTabCaption", typeof(string), typeof(XamRibbonCustomizationDialogWindow), new PropertyMetadata(new PropertyChangedCallback(CustomizeRibbonTabCaptionChanged)));

        private static void CustomizeRibbonTabCaptionChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
            XamRibbonCustomizationDialogWindow window = (XamRibbonCustomizationDialogWindow)obj;
            window.OnPropertyChanged("CustomizeRibbonTabCaption");
        }

        /// <summary>
        /// When set, both opening and a drag that ends off screen place the popup here. When null,
        /// the dialog is centred instead.
        /// </summary>
        internal Nullable<Point> InitialLocation
        {
            get;
            set;

        }

        /// <summary>
        /// Gets the customization control associated with the ribbon.
        /// </summary>
        /// <value>Returns the instance of the customization control associated with the ribbon.</value>

        internal Primitives.CustomizationControlBase RibbonCustomizationControl
        {
            get { return _ribbonCustomizationControl; }
        }

        /// <summary>
        /// Gets the customization control associated with the QAT.
        /// </summary>
        /// <value>Returns the instance of the customization control associated with the Quick Access Toolbar.</value>
        internal Primitives.CustomizationControlBase QatCustomizationControl
        {
            get { return _qatCustomizationControl; }
        }
        #endregion //Public Properties

        #region Internal Members

        /// <summary>
        /// Moves the dialog back into view when it has been dragged outside of the visible area.
        /// </summary>
        protected virtual void EndDrag()
        {
            // Cleared unconditionally so that a later MouseMove cannot start a new drag without a
            // fresh press.
            _isMouseDown = false;
            if (_isDragging)
            {
                _isDragging = false;
                this._header.ReleaseMouseCapture();

                System.Windows.Interop.Content content = Application.Current.Host.Content;
                double contentWidth = content.ActualWidth;
                double contentHeight = content.ActualHeight;

                // The header origin is mapped into the root visual and scaled by the browser zoom,
                // so it is measured in the same units as the host content size. At zoom 1.25 a
                // header at (400, 300) becomes (500, 375).
                GeneralTransform transform = this._header.TransformToVisual(PlatformProxy.GetRootVisual(this));
                Point headerLocation = transform.Transform(new Point(0, 0));
                double zoomFactor = PlatformProxy.GetZoomFactor();
                headerLocation.X *= zoomFactor;
                headerLocation.Y *= zoomFactor;

                // The dialog counts as off screen only when the whole header lies outside the host
                // content. A 200 wide header at X = -200 gives -200 + 200 = 0 and is moved back,
                // while at X = -199 a one pixel strip remains and it stays.
                if (headerLocation.X > contentWidth || headerLocation.Y > contentHeight || headerLocation.X + _header.ActualWidth * zoomFactor <= 0 || headerLocation.Y + _header.ActualHeight * zoomFactor <= 0)
                {
                    if (this.InitialLocation.HasValue == false)
                    {
                        // Centres within this control's own size. A 800x600 control holding a
                        // 400x300 root element gives offsets (200, 150).
                        double top = this.ActualHeight / 2;
                        double left = this.ActualWidth / 2;
                        top -= _rootElement.ActualHeight / 2;
                        left -= _rootElement.ActualWidth / 2;
                        _popup.HorizontalOffset = left;
                        _popup.VerticalOffset = top;
                    }
                    else
                    {
                        this._popup.HorizontalOffset = this.InitialLocation.Value.X;
                        this._popup.VerticalOffset = this.InitialLocation.Value.Y;
                    }
                }
            }

            this._header.ReleaseMouseCapture();
        }

        /// <summary>
        /// The popup is cycled closed and open again. Nothing happens when the popup is missing or
        /// already closed.
        /// </summary>
        internal void Invalidate()
        {
            if (this._popup != null && this._popup.IsOpen)
            {
                this._popup.IsOpen = false;
                this._popup.IsOpen = true;
            }
        }

        /// <summary>
        /// Ensures the initial appearance of the customization control to reflect any changes made after the first configuration. 
        /// </summary>
        /// <param name="ribbon"></param>
        /// <param name="setRibbon"></param>
        internal void SetInitialRibbonState(XamRibbon ribbon, bool setRibbon)
        {
            // setRibbon chooses which snapshot is taken: the ribbon tabs when true, the Quick
            // Access Toolbar when false. The other snapshot is left as it was. OnApplyTemplate
            // hands these snapshots to the controls only while the dialog is open.
            if (setRibbon)
                _originalRibbonModels = Infragistics.Controls.Menus.RibbonCustomizationControl.CreateVisualModels(ribbon);
            else
                _originalQatModels = QATCustomizationControl.CreateVisualModels(ribbon);
        }

        internal void ResetCustomizationControls()
        {
            this._ribbonCustomizationControl.EnsureTreeContent();
            this._qatCustomizationControl.EnsureTreeContent();
        }
        #endregion //Internal Members

        #region Private Members

        /// <summary>
        /// Setting false then true guarantees that IsOpenChanged runs with true now that the popup
        /// exists. Assigning true alone would not raise it, because a dependency property callback
        /// only fires when the value actually changes.
        /// </summary>
        private void ToggleIsOpen()
        {
            this.IsOpen = false;
            this.IsOpen = true;
        }

        private void EnsureLocation()
        {

            FrameworkElement rootVisual;

            double pw;
            double px;
            Point ptRootUEl;
            if (this.InitialLocation.HasValue == false)
            {
                // Centring is skipped while closing. When InitialLocation is set, it always wins.
                if (this.IsOpen)
                {

                    rootVisual = Application.Current.RootVisual as FrameworkElement;
                    // pw holds the vertical centre of the host and px the horizontal one.
                    pw = Application.Current.Host.Content.ActualHeight / 2;
                    px = Application.Current.Host.Content.ActualWidth / 2;

                    // The popup offsets are taken relative to the ribbon's bottom-left corner, so
                    // that point and the root visual margin are subtracted from the centre. With a
                    // 1000x800 host, a 400x300 dialog, the ribbon bottom at (0, 120) and no
                    // margin, the offsets are H = 300 and V = 130.
                    var mx = _xamRibbon.TransformToVisual(Application.Current.RootVisual);

                    ptRootUEl = mx.Transform(new Point(0, _xamRibbon.ActualHeight));

                    if (_rootElement != null)
                    {
                        // Measuring with unbounded space makes DesiredSize hold the dialog's
                        // natural size even before the popup has run layout.
                        _rootElement.Measure(new Size(double.PositiveInfinity, double.PositiveInfinity));
                        pw -= _rootElement.DesiredSize.Height / 2;
                        px -= _rootElement.DesiredSize.Width / 2;
                    }

                    _popup.VerticalOffset = pw - ptRootUEl.Y - rootVisual.Margin.Top;
                    _popup.HorizontalOffset = px - ptRootUEl.X - rootVisual.Margin.Left;
                }
            }
            else
            {
                this._popup.HorizontalOffset = this.InitialLocation.Value.X;
                this._popup.VerticalOffset = this.InitialLocation.Value.Y;
            }
        }
        #endregion //Private Members

        #region Base class overrides

        /// <summary>
        /// When overridden in a derived class, is invoked whenever application code or internal processes (such as a rebuilding layout pass) call <see cref="M:System.Windows.Controls.Control.ApplyTemplate"/>. In simplest terms, this means the method is called just before a UI element displays in an application. For more information, see Remarks.
        /// </summary>

        public override void OnApplyTemplate()
        {
            // Closed first so that a popup from the previous template is not left open.
            if (this._popup != null)
                this._popup.IsOpen = false;

            base.OnApplyTemplate();

            this._popup = this.GetTemplateChild("Popup") as Popup;
            // Reopening is deferred so it runs after the template has finished applying and the
            // parts below are wired.
            if (this._popup != null && this.IsOpen)
                this.Dispatcher.BeginInvoke(new Action(ToggleIsOpen));

            // The old header's handlers are removed before the part is replaced and attached again
            // at the end, so each template holds exactly one set.
            if (this._header != null)
            {
                this._header.MouseLeftButtonDown -= this.Header_MouseLeftButtonDown;
                this._header.MouseLeftButtonUp -= this.Header_MouseLeftButtonUp;
                this._header.MouseMove -= this.Header_MouseMove;
                this._header.LostMouseCapture -= this.Header_LostMouseCapture;
            }

            // get the header element
            this._header = this.GetTemplateChild("HeaderElem") as FrameworkElement;


            //reset any previously set refernces for reelease by the GC
            if (_ribbonCustomizationControl != null)
                _ribbonCustomizationControl.XamRibbon = null;

            if (_qatCustomizationControl != null)
                _qatCustomizationControl.XamRibbon = null;

            // The parts are cast to the concrete types, so a part of any other
            // CustomizationControlBase type becomes null.
            this._ribbonCustomizationControl = this.GetTemplateChild("ribbonCustomizationControl") as RibbonCustomizationControl;
            this._qatCustomizationControl = this.GetTemplateChild("qatCustomizationControl") as QATCustomizationControl;

            this._tabView = this.GetTemplateChild("tabView") as System.Windows.Controls.TabControl;



            if (_ribbonCustomizationControl != null)
            {
                _ribbonCustomizationControl.XamRibbon = _xamRibbon;
                if (this.IsOpen)
                {
                    _ribbonCustomizationControl.InitializeDisplay();
                    RibbonCustomizationControl control = _ribbonCustomizationControl as RibbonCustomizationControl;
                    if (control != null)
                    {
                        control.InitialRibbonVisualized = _originalRibbonModels;
                    }
                }
            }

            if (_qatCustomizationControl != null)
            {

                this._qatCustomizationControl.XamRibbon = _xamRibbon;
                if (this.IsOpen)
                {
                    this._qatCustomizationControl.InitializeDisplay();
                    QATCustomizationControl control = _qatCustomizationControl as QATCustomizationControl;
                    if (control != null)
                    {
                        control.InitialQATVisualized = _originalQatModels;
                    }
                }
            }

            // Restores the tab chosen in ShowCustomizationDialog. This needs at least two tabs:
            // index 0 is the ribbon and 1 is the toolbar. Any other value leaves the selection
            // unchanged.
            if (this._tabView != null && this._tabView.Items.Count > 1 && this.IsOpen)
            {

                switch (this._defaultView)
                {
                    case RibbonCustomizationType.Default:
                    case RibbonCustomizationType.Ribbon:
                        _tabView.SelectedIndex = 0;
                        break;
                    case RibbonCustomizationType.QuickAccessToolbar:
                        _tabView.SelectedIndex = 1;
                        break;


                }
            }

            if (this._header != null)
            {
                this._header.MouseLeftButtonDown += this.Header_MouseLeftButtonDown;
                this._header.MouseLeftButtonUp += this.Header_MouseLeftButtonUp;
                this._header.MouseMove += this.Header_MouseMove;
                this._header.LostMouseCapture += this.Header_LostMouseCapture;
            }

            if (this._rootElement != null)
            {
                // A new delegate instance still matches the one added earlier, because delegates
                // compare by target and method.
                this._rootElement.RemoveHandler(UIElement.MouseLeftButtonDownEvent, new MouseButtonEventHandler(RootElement_MouseLeftButtonDown));
            }

            this._rootElement = this.GetTemplateChild("RootElement") as FrameworkElement;
            if (this._rootElement != null)
            {
                // Passing true delivers clicks that child controls have already handled.
                this._rootElement.AddHandler(UIElement.MouseLeftButtonDownEvent, new MouseButtonEventHandler(RootElement_MouseLeftButtonDown), true);
            }
        }

        void Header_MouseMove(object sender, MouseEventArgs e)
        {
            if (_isMouseDown)
            {
                var context = this;
                // The first move after a press only captures the mouse and records where the
                // header was grabbed, in header coordinates. Later moves keep that grab point
                // under the cursor: grabbed at (30, 10) with the mouse at (230, 110), the offsets
                // become (200, 100).
                if (!this._isDragging)
                {
                    this._header.CaptureMouse();
                    this._offsetPoint = e.GetPosition(this._header);
                    this._isDragging = true;
                }
                else
                {
                    Point position = e.GetPosition(context);

                    this._popup.HorizontalOffset = position.X - this._offsetPoint.X;
                    this._popup.VerticalOffset = position.Y - this._offsetPoint.Y;
                }
            }
        }

        void Header_MouseLeftButtonUp(object sender, MouseButtonEventArgs e)
        {
            this.EndDrag();
        }

        void Header_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            // A drag can start only when the header really obtained mouse capture.
            _isMouseDown = this._header.CaptureMouse();
        }

        void RootElement_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {

        }


        /// <summary>
        /// Losing capture ends the drag too, so the dialog is kept on screen even when the
        /// button-up never reaches the header.
        /// </summary>
        void Header_LostMouseCapture(object sender, MouseEventArgs e)
        {
            this.EndDrag();
            base.OnLostMouseCapture(e);
        }

        #endregion //Base class overrides

        #region Event handlers


        void Popup_Opened(object sender, EventArgs e)
        {
            this.EnsureLocation();

        }

        /// <summary>
        /// Unloading discards unsaved changes.
        /// </summary>
        void XamRibbonCustomizationDialogWindow_Unloaded(object sender, RoutedEventArgs e)
        {
            this.CloseDialog(false);
        }

        #endregion //Event handlers

        #region ICommandTarget

        /// <summary>
        /// Gets a value indicating whether the command is supported.
        /// </summary>
        /// <param name="command">The command to check.</param>
        /// <returns>true if the command is supported; false otherwise.</returns>
        protected virtual bool SupportsCommand(System.Windows.Input.ICommand command)
        {
            return command is XamRibbonCustomizationCommandBase;
        }

        /// <summary>
        /// Gets the parameter data to be passed to the command associated with the specified source.
        /// </summary>
        /// <param name="source">The command source.</param>
        /// <returns>An object.</returns>
        protected virtual object GetParameter(CommandSource source)
        {
            // Commands receive the dialog itself as their parameter.
            return this;
        }

        bool ICommandTarget.SupportsCommand(System.Windows.Input.ICommand command)
        {
            return this.SupportsCommand(command);
        }

        object ICommandTarget.GetParameter(CommandSource source)
        {
            return this.GetParameter(source);
        }
        #endregion //ICommandTarget

        #region INotifyPropertyChanged Members
        /// <summary>
        /// Occurs when a property value changes.
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged
        {
            // Lock-free add: the combine is retried until no other thread has changed _propEvent
            // between the read and the swap. Remove works the same way.
            add
            {
                PropertyChangedEventHandler eventHandler = _propEvent;
                PropertyChangedEventHandler obj;
                do
                {
                    obj = eventHandler;
                    PropertyChangedEventHandler eventHandler2 = (PropertyChangedEventHandler)Delegate.Combine(obj, value);
                    eventHandler = System.Threading.Interlocked.CompareExchange<PropertyChangedEventHandler>(ref _propEvent, eventHandler2, obj);
                }
                while (eventHandler != obj);
            }
            remove
            {
                PropertyChangedEventHandler eventHandler = _propEvent;
                PropertyChangedEventHandler obj;
                do
                {
                    obj = eventHandler;
                    PropertyChangedEventHandler eventHandler2 = (PropertyChangedEventHandler)Delegate.Remove(obj, value);
                    eventHandler = System.Threading.Interlocked.CompareExchange<PropertyChangedEventHandler>(ref _propEvent, eventHandler2, obj);
                }
                while (eventHandler != obj);
            }
        }

        PropertyChangedEventHandler _propEvent;
        /// <summary>
        /// Called when a property changes
        /// </summary>
        protected virtual void OnPropertyChanged(string name)
        {
            if (_propEvent != null)
                _propEvent(this, new PropertyChangedEventArgs(name));
        }
        #endregion //INotifyPropertyChanged Members

        #region IDialogView

        /// <summary>
        /// Gets or sets whether the Quick Access Toolbar tools can be customized.
        /// </summary>
        public bool AllowQATToolCustomization
        {
            get;
            set;
        }

        /// <summary>
        /// Gets or sets whether the ribbon tools can be customized.
        /// </summary>
        public bool AllowRibbonToolCustomization
        {
            get;
            set;
        }

        /// <summary>
        /// Gets or sets whether the application menu commands are included.
        /// </summary>
        public bool IncludeApplicationMenuCommands
        {
            get;
            set;
        }

        public DefaultToolModificationOption DefaultToolModificationOptions
        {
            get;
            set;
        }

        /// <summary>
        /// Displays the dialog.
        /// </summary>
        /// <param name="xamRibbon">Current instance of XamRibbon</param>
        /// <param name="customizationType">Indicates which customization portion of the dialog 
        ///should be shown initially.</param>
        /// <returns></returns>
        public bool ShowCustomizationDialog(XamRibbon xamRibbon, RibbonCustomizationType customizationType)
        {

            // The overlay is opened before the dialog's popup.
            _elementOutofPopupContainer.IsOpen = true;

            // The ribbon is stored before opening, as opening positions the dialog against it.
            _xamRibbon = xamRibbon;

            this.IsOpen = true;

            _defaultView = customizationType;

            if (this._ribbonCustomizationControl != null)
            {

                this._ribbonCustomizationControl.XamRibbon = xamRibbon;
                this._ribbonCustomizationControl.InitializeDisplay();
            }

            if (this._qatCustomizationControl != null)
            {

                this._qatCustomizationControl.XamRibbon = xamRibbon;
                this._qatCustomizationControl.InitializeDisplay();
            }

            // Tab selection and the tree reset run only when the template has both tabs.
            if (this._tabView != null && this._tabView.Items.Count > 1)
            {


                switch (customizationType)
                {
                    case RibbonCustomizationType.Default:
                    case RibbonCustomizationType.Ribbon:
                        _tabView.SelectedIndex = 0;
                        break;
                    case RibbonCustomizationType.QuickAccessToolbar:
                        _tabView.SelectedIndex = 1;
                        break;


                }

                this.ResetCustomizationControls();
            }



            // Always returns true.
            return true;
        }

        /// <summary>
        /// Closes the dialog. 
        /// </summary>
        /// <param name="trySaveChanges">Indicates if the dialog should save the changes.</param>
        /// <remarks>Setting <b>trySaveChanges to true</b> is an attempt to save the customization changes. 
        /// It does not guarantee that the changes will be saved. For example saving may fail due to conflicting layout changes.
        /// </remarks>
        public void CloseDialog(bool trySaveChanges)
        {
            // Layouts are applied before closing. With false nothing is applied, so edits are
            // discarded.
            if (trySaveChanges)
            {
                this._ribbonCustomizationControl.ApplyNewLayout();
                this._qatCustomizationControl.ApplyNewLayout();
            }

            this.IsOpen = false;


            
            // The overlay closes after the dialog.
            _elementOutofPopupContainer.IsOpen = false;
        }
        #endregion //IDialog View
    }
}
