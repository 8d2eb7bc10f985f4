using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Media;
using System.Windows.Automation.Peers;
using System.Windows.Automation;
using System.Collections.Specialized;
using System.Collections.Generic;
using System.Windows.Input;
using System.Windows.Data;
using System.Windows.Markup;
using Infragistics.Controls.Menus.Primitives;
using System.Windows.Threading;

namespace Infragistics.Controls.Menus
{
	/// <summary>
	/// Represents a tab in the <see cref="XamRibbon"/> control.
	/// </summary>
	[ContentProperty("Groups")]
	public class XamRibbonTabItem : Control,
		IKeyTipProvider,
		IKeyTipContainer,
        ICommandTarget
	{
		#region Fields

        /// <summary>
        /// Groups and its backup are created together on first access of Groups, and the
        /// CollectionChanged handler is attached only once, at that point.
        /// </summary>
        private RibbonGroupCollection _groups;
        private RibbonGroupCollection _backupGroups;
        private bool _mouseIsOverTab = false;
        private RibbonTabControl _tabControl;
        /// <summary>
        /// Tick count of the last left button press that did not toggle minimize; zero means no
        /// previous press has been recorded.
        /// </summary>
        private long _doubleClickTimeStamp = 0;
        private XamRibbon _ribbon;
        /// <summary>
        /// Maps each group of this tab to the group control it created; it is rebuilt when Ribbon
        /// changes and kept in step by Groups_CollectionChanged.
        /// </summary>
        private Dictionary<XamRibbonGroup, RibbonGroupControl> _groupControlsDictionary;
        private ContentControl _captionArea;
        /// <summary>
        /// Last computed key tip location, returned unchanged while the tab has zero size.
        /// </summary>
        private Point _location;

		#endregion //Fields

		#region Constructor

		/// <summary>
		/// Constructs a new <see cref="XamRibbonTabItem"/> instance.
		/// </summary>
		public XamRibbonTabItem()
		{
            this.DefaultStyleKey = typeof(XamRibbonTabItem);
            _groupControlsDictionary = new Dictionary<XamRibbonGroup, RibbonGroupControl>();
            // LayoutUpdated is used to move the selection away from this tab once it becomes
            // collapsed.
            this.LayoutUpdated += new EventHandler(XamRibbonTabItem_LayoutUpdated);
        }

		#endregion //Constructor

        #region Base Class Overrides

        #region OnApplyTemplate

        /// <summary>
        /// Called when the object's template has been initialized.
        /// </summary>
        public override void OnApplyTemplate()
        {
            base.OnApplyTemplate();

            // The caption area is optional; it stays null when the template has no ContentControl
            // named "tabItemText".
            _captionArea = GetTemplateChild("tabItemText") as ContentControl;

            // Brings the visual state in line with IsSelected and hover after the template is
            // applied.
            this.EnsureCurrentState();
        } 
        #endregion //OnApplyTemplate

        #region OnCreateAutomationPeer

        /// <summary>
        /// Called to get an automation peer for the <see cref="XamRibbonTabItem"/>
        /// </summary>
        /// <returns>returns the <see cref="XamRibbonTabItemAutomationPeer"/>.</returns>
        protected override System.Windows.Automation.Peers.AutomationPeer OnCreateAutomationPeer()
        {
            return new Infragistics.AutomationPeers.XamRibbonTabItemAutomationPeer(this);
        }
        #endregion //OnCreateAutomationPeer

        #region OnMouseEnter

        /// <summary>
        /// Called whenever the mouse enters the bounds of the control.
        /// </summary>
        /// <param name="e">The event arguments</param>
        protected override void OnMouseEnter(MouseEventArgs e)
        {
            base.OnMouseEnter(e);
            // The setter refreshes the visual state, so hover states follow the mouse.
            this.IsMouseOverTab = true;
        }
        #endregion // OnMouseEnter

        #region OnMouseLeave

        /// <summary>
        /// Called whenever the mouse leaves the bounds of the control.
        /// </summary>
        /// <param name="e">The event arguments</param>
        protected override void OnMouseLeave(MouseEventArgs e)
        {
            base.OnMouseLeave(e);
            this.IsMouseOverTab = false;
        }
        #endregion // OnMouseLeave

        #region OnMouseLeftButtonDown

        /// <summary>
        /// Called when the left mouse button goes down while over the control.
        /// </summary>
        /// <param name="e">Event Arguments</param>
        protected override void OnMouseLeftButtonDown(MouseButtonEventArgs e)
        {
            // Detects a double-click by hand. A tick is 100 ns, so 4,000,000 ticks is 0.4 seconds
            // between two presses.
            DateTime time = DateTime.Now;
            
            // A second press within 0.4 s toggles minimize and returns early, skipping base
            // handling and the timestamp update. The next press is measured against the first
            // press again.
            if (( time.Ticks - _doubleClickTimeStamp ) <= 4000000L)
            {
                // This path reads TabControl.Ribbon without a null check, unlike the single-click
                // path below.
                this.TabControl.Ribbon.IsMinimized = !this.TabControl.Ribbon.IsMinimized;

                // After restoring the ribbon, select this tab so that its groups are shown.
                if (!TabControl.Ribbon.IsMinimized)
                    this.IsSelected = true;

                // Marked as handled so that the second press does not also run the single-click
                // selection logic.
                e.Handled = true;
                return;
            }
            else
                _doubleClickTimeStamp = DateTime.Now.Ticks;            
                
            base.OnMouseLeftButtonDown(e);

            // While the ribbon is minimized, a click toggles selection, so clicking the selected
            // tab again deselects it. Otherwise a click always selects.
            if (this.TabControl != null && this.TabControl.Ribbon != null &&
                this.TabControl.Ribbon.IsMinimized)            
                this.IsSelected = !this.IsSelected;            
            else            
                this.IsSelected = true;                            
        }
        #endregion //OnMouseLeftButtonDown

        #endregion //Base Class Overrides

        #region Public Properties

        #region Header

        /// <summary>
        /// Gets or sets the content displayed in the header of the tab. This is a dependency property.
        /// </summary>
        /// <remarks>
        /// <para class="body">
        /// This is a dependency property. When setting a binding on this property, use the <see cref="System.Windows.Data.BindingMode.TwoWay"/> mode for changes to be propagated into the property's source. 
        /// </para>
        /// </remarks>
        /// <seealso cref="HeaderProperty"/>
        public object Header
        {
            get
            {
                return (object)base.GetValue(XamRibbonTabItem.HeaderProperty);
            }
            set
            {
                base.SetValue(XamRibbonTabItem.HeaderProperty, value);
            }
        }

        /// <summary>
        /// Identifies the <see cref="Header"/> dependency property
        /// </summary>
        public static readonly DependencyProperty HeaderProperty =
            DependencyProperty.Register("Header",
            typeof(object),
            typeof(XamRibbonTabItem),
            new PropertyMetadata(new PropertyChangedCallback(HeaderChanged))
            );

        private static void HeaderChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
        }
        #endregion //Header

        #region Groups

        /// <summary>
        /// Gets the collection of <see cref="XamRibbonGroup"/> instances.
        /// </summary>
        public RibbonGroupCollection Groups
        {
            get
            {
                // Lazily created, so reading Groups never returns null.
                if (this._groups == null)
                {
                    this._groups = new RibbonGroupCollection();
                    this._backupGroups = new RibbonGroupCollection();
                    this._groups.CollectionChanged += new System.Collections.Specialized.NotifyCollectionChangedEventHandler(Groups_CollectionChanged);
                }

                return this._groups;
            }
        }
        #endregion //Groups

        #region IsSelected

        /// <summary>
        /// Gets or sets a value indicating whether the tab is selected. This is a dependency property.
        /// </summary>
        /// <remarks>
        /// <para class="body">
        /// This is a dependency property. When setting a binding on this property, use the <see cref="System.Windows.Data.BindingMode.TwoWay"/> mode for changes to be propagated into the property's source. 
        /// </para>
        /// </remarks>
        /// <seealso cref="IsSelectedProperty"/>
        public bool IsSelected
        {
            get
            {
                return (bool)base.GetValue(XamRibbonTabItem.IsSelectedProperty);
            }
            set
            {
                base.SetValue(XamRibbonTabItem.IsSelectedProperty, value);
            }
        }

        /// <summary>
        /// Identifies the <see cref="IsSelected"/> dependency property
        /// </summary>
        public static readonly DependencyProperty IsSelectedProperty =
            DependencyProperty.Register("IsSelected",
            typeof(bool),
            typeof(XamRibbonTabItem),
            new PropertyMetadata(new PropertyChangedCallback(IsSelectedChanged))
            );

        /// <summary>
        /// Keeps TabControl.SelectedTab in step with IsSelected. A collapsed tab, or one not yet in
        /// a tab control, only updates its own visual state.
        /// </summary>
        private static void IsSelectedChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
            XamRibbonTabItem tabItem = obj as XamRibbonTabItem;
            if (tabItem.TabControl != null && tabItem.Visibility != Visibility.Collapsed)
            {
                if ((bool)e.NewValue)
                    tabItem.TabControl.SelectedTab = tabItem;
                else if (tabItem.TabControl.SelectedTab == tabItem)
                    tabItem.TabControl.SelectedTab = null;
            }

            tabItem.EnsureCurrentState();
        }

        #endregion //IsSelected

        #region ContextualTab

        /// <summary>
        /// Gets the <see cref="XamRibbonContextualTab"/> this tab belongs to, or null. This is a dependency property.
        /// </summary>
        /// <seealso cref="ContextualTabProperty"/>
        public XamRibbonContextualTab ContextualTab
        {
            get
            {
                return (XamRibbonContextualTab)base.GetValue(XamRibbonTabItem.ContextualTabProperty);
            }
            internal set
            {
                base.SetValue(XamRibbonTabItem.ContextualTabProperty, value);
            }
        }

        /// <summary>
        /// Identifies the <see cref="ContextualTab"/> dependency property
        /// </summary>
        public static readonly DependencyProperty ContextualTabProperty =
            DependencyProperty.Register("ContextualTab",
            typeof(XamRibbonContextualTab),
            typeof(XamRibbonTabItem),
            new PropertyMetadata(new PropertyChangedCallback(ContextualTabChanged))
            );

        private static void ContextualTabChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
        }
        #endregion //ContextualTab

        #region Ribbon

        /// <summary>
        /// Gets the parent Ribbon object or null if not yet assigned.
        /// </summary>
        public XamRibbon Ribbon
        {
            get { return _ribbon; }
            // Changing the ribbon unregisters the groups from the old ribbon and registers them
            // with the new one. Setting the same ribbon again does nothing.
            protected internal set
            {
                if (_ribbon != value)
                {
                    if (_ribbon != null)
                    {                        
                        XamRibbon.UnregisterGroups(this.Groups, _ribbon);
                        // The group controls belong to the old ribbon, so they are dropped and
                        // rebuilt for the new one.
                        _groupControlsDictionary.Clear();
                    }

                    _ribbon = value;
                    
                    if (_ribbon != null)
                    {
                        XamRibbon.RegisterGroups(this.Groups, _ribbon);
                        // The groups must be registered before their controls are built, because
                        // BuildGroupControls assigns the ribbon to each group.
                        BuildGroupControls();
                    }
                }
            }
        }

        #endregion //Ribbon

        #region KeyTip

        /// <summary>
        /// Gets or sets the key tip of the tab. This is a dependency property.
        /// </summary>
        /// <remarks>
        /// <para class="body">
        /// This is a dependency property. When setting a binding on this property, use the <see cref="System.Windows.Data.BindingMode.TwoWay"/> mode for changes to be propagated into the property's source. 
        /// </para>
        /// </remarks>
        /// <seealso cref="KeyTipProperty"/>
        public string KeyTip
        {
            get
            {
                return (string)base.GetValue(XamRibbonTabItem.KeyTipProperty);
            }
            set
            {
                base.SetValue(XamRibbonTabItem.KeyTipProperty, value);
            }
        }

        /// <summary>
        /// Identifies the <see cref="KeyTip"/> dependency property
        /// </summary>
        public static readonly DependencyProperty KeyTipProperty =
            DependencyProperty.Register("KeyTip",
            typeof(string),
            typeof(XamRibbonTabItem),
            new PropertyMetadata(new PropertyChangedCallback(KeyTipChanged))
            );
        private static void KeyTipChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
        }
        #endregion //KeyTip

        #region TabControl

        /// <summary>
        /// Gets the TabControl in which the this XamRibbonTabItem is displayed.
        /// </summary>
        protected internal RibbonTabControl TabControl
        {
            get { return this._tabControl; }
            set 
            { 
                this._tabControl = value;
                // A tab that was selected before it had a tab control claims selection once one is
                // assigned.
                if (this._tabControl != null && this.IsSelected)
                    this._tabControl.SelectedTab = this;
            }
        }

        #endregion //TabControl

        #region IsMouseOverTab

        /// <summary>
        /// Gets a data value indicating whether the mouse is over the tab header.
        /// </summary>
        protected bool IsMouseOverTab
        {
            get { return _mouseIsOverTab; }
            set 
            { 
                _mouseIsOverTab = value;
                this.EnsureCurrentState();
            }
        }

        #endregion //IsMouseOverTab

        #endregion //Public Properties

        #region KeyTip Properties

        /// <summary>
        /// Returns the alignment of the key tip.
        /// </summary>
        protected virtual KeyTipAlignment Alignment
        {
            get { return KeyTipAlignment.TopCenter; }
        }

        /// <summary>
        /// Returns the prefix to automatically generate.
        /// </summary>
        protected virtual string AutoGeneratePrefix
        {
            get { return null; }
        }

        /// <summary>
        /// Returns the caption of the tab taken from its <see cref="Header"/>.
        /// </summary>
        protected virtual string Caption
        {
            get
            {
                if (this.Header == null)
                    return string.Empty;

                return this.Header.ToString();
            }
        }

        /// <summary>
        /// Indicates whether to deactivate the parent containers on activation.
        /// </summary>
        protected virtual bool DeactivateParentContainersOnActivate
        {
            get { return true; }
        }

        /// <summary>
        /// Returns whether the tab is visible.
        /// </summary>
        protected virtual bool IsVisible
        {
            get { return this.Visibility == Visibility.Visible; }
        }

        /// <summary>
        /// Gets the unresolved key tip value.
        /// </summary>
        protected virtual string KeyTipValue
        {
            get { return this.KeyTip; }
        }

        /// <summary>
        /// Gets or sets the resolved key tip value.
        /// </summary>
        protected virtual string KeyTipValueResolved
        {
            get;
            set;
        }

        /// <summary>
        /// Gets the location of the key tip relative to the root visual.
        /// </summary>
        protected virtual Point KeyTipLocation
        {
            get
            {
                // Uses the resolved value, because the key tip's width determines how the tip is
                // centred.
                string keyTip = ((IKeyTipProvider)this).KeyTipValueResolved;

                // A tab that has not been measured keeps its previous location instead of
                // transforming a zero-size element.
                if (this.ActualHeight != 0 && this.ActualWidth != 0)
                {
                    GeneralTransform transform = this.TransformToVisual(Application.Current.RootVisual);
                    _location = transform.Transform(new Point(0, 0));
                    // Places the tip at two thirds of the tab's height. For example, with
                    // ActualHeight 24 the tip's top is 16 below the tab's top.
                    _location.Y += this.ActualHeight - this.ActualHeight / 3;
                    // Centres the tip horizontally. For example, with ActualWidth 60 and a tip 20
                    // wide, X is shifted by 30 - 10 = 20.
                    _location.X += this.ActualWidth / 2 - this.Ribbon.KeyTipManager.GetKeyTipWidth(keyTip) / 2;
                    return _location;
                }

                return _location;
            }
        }

        /// <summary>
        /// Returns a mnemonic for the key tip.
        /// </summary>
        protected virtual char Mnemonic
        {
            // A null character means that no mnemonic is supplied.
            get { return '\0'; }
        }

        /// <summary>
        /// The element the key tip is located relative to.
        /// </summary>
        protected virtual UIElement AdornedElement
        {
            get { return this; }
        }

        /// <summary>
        /// The default prefix for this key tip provider.
        /// </summary>
        protected virtual char DefaultPrefix
        {
            get { return 'T'; }
        }

        /// <summary>
        /// Indicates if the key tip can be auto generated.
        /// </summary>
        protected virtual bool CanAutoGenerateKeyTip
        {
            get { return true; }
        }

        /// <summary>
        /// Indicates whether to use the key tips of the parent container.
        /// </summary>
        protected virtual bool ReuseParentKeyTips
        {
            get { return false; }
        }

        #endregion //KeyTip Properties

        #region DesiredWidth

        internal double DesiredWidth
        {
            get;
            set;
        }

        #endregion //DesiredWidth
                
        #region Methods

        #region Private Methods

        #region BuildGroupControls

        private void BuildGroupControls()
        {
            // Rebuilds from scratch; Add would throw if a group were left over from an earlier
            // build.
            this._groupControlsDictionary.Clear();
            foreach (XamRibbonGroup group in this.Groups)
            {
                // Each group must know the ribbon before it creates its control.
                group.Ribbon = this.Ribbon;
                RibbonGroupControl groupControl = group.CreateGroupControl() as RibbonGroupControl;
                this._groupControlsDictionary.Add(group, groupControl);
            }
        }
        #endregion //BuildGroupControls

        #region Groups_CollectionChanged

        /// <summary>
        /// Groups changes are mirrored into the ribbon's registrations and the control map only
        /// while this tab has a ribbon.
        /// </summary>
        private void Groups_CollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            if (this.Ribbon != null)
            {
                if (e.Action == NotifyCollectionChangedAction.Reset)
                {
                    // A Reset carries no OldItems, so unregistration uses the backup collection
                    // instead.
                    XamRibbon.UnregisterGroups(this._backupGroups, this.Ribbon);
                    _groupControlsDictionary.Clear();
                }
                else
                {
                    if (e.NewItems != null)
                    {
                        foreach (XamRibbonGroup group in e.NewItems)
                        {
                            this.Ribbon.RegisterGroup(group);
                            XamRibbon.RegisterTools(group.Tools, this.Ribbon, group);
                            RibbonGroupControl groupControl = group.CreateGroupControl() as RibbonGroupControl;
                            // Add throws if the same group instance is added twice while a ribbon
                            // is attached.
                            this._groupControlsDictionary.Add(group, groupControl);
                        }
                    }

                    if (e.OldItems != null)
                    {
                        foreach (XamRibbonGroup group in e.OldItems)
                        {
                            this.Ribbon.UnregisterGroup(group);
                            XamRibbon.UnregisterTools(group.Tools, this.Ribbon, group);

                            if (_groupControlsDictionary.ContainsKey(group))
                            {
                                RibbonGroupControl groupControl = _groupControlsDictionary[group];
                                _groupControlsDictionary.Remove(group);
                            }
                        }
                    }
                }
            }

            // The backup is refreshed on every change, whatever the action, so that it mirrors the
            // current groups.
            this._backupGroups.Clear();
            foreach (XamRibbonGroup backupGroup in this._groups)
                this._backupGroups.Add(backupGroup);

            // Tells the tab control to refresh, so that a change to the groups of the selected tab
            // shows at once.
            if (this.TabControl != null && this.IsSelected)
                this.TabControl.OnSelectedTabChanged();
            
        }
        #endregion //Groups_CollectionChanged

        #region XamRibbonTabItem_LayoutUpdated

        /// <summary>
        /// When the selected tab becomes collapsed, selection moves to the next tab by index. This
        /// reads Ribbon.Tabs without a null check.
        /// </summary>
        private void XamRibbonTabItem_LayoutUpdated(object sender, EventArgs e)
        {
            if (this.TabControl != null &&
                this.TabControl.SelectedTab == this &&
                Visibility == Visibility.Collapsed)
            {
                int index = Ribbon.Tabs.IndexOf(this);
                TabControl.SelectedIndex = index + 1;
            }
        }
        #endregion //XamRibbonTabItem_LayoutUpdated
        
        #endregion //Private Methods

        #region Protected Methods

        #region EnsureCurrentState
        /// <summary>
        /// Indicates that the control state should be ensured as up to date
        /// </summary>
        protected virtual void EnsureCurrentState()
        {
            // Chooses one of four visual states from the selected and hover flags.
            if (IsSelected)
            {
                if (IsMouseOverTab)
                    VisualStateManager.GoToState(this, "SelectedHover", true);
                else
                    VisualStateManager.GoToState(this, "Selected", true);
            }
            else
            {
                if (IsMouseOverTab)
                    VisualStateManager.GoToState(this, "Hover", true);
                else
                    VisualStateManager.GoToState(this, "Normal", true);
            }
        }

        /// <summary>
        /// Indicates that the control state should be ensured as up to date
        /// </summary>
        protected internal virtual void EnsureCurrentState(
            bool first,
            bool last,
            bool enoughSpace)
        {
            // The layout state groups are set without transitions, while the selected and hover
            // states animate.
            EnsureCurrentState();

            if (enoughSpace)
                VisualStateManager.GoToState(this, "EnoughSpace", false);
            else
                VisualStateManager.GoToState(this, "LimitedSpace", false);

            if (this.ContextualTab != null)
                VisualStateManager.GoToState(this, "Contextual", false);
            else
                VisualStateManager.GoToState(this, "Standard", false);

            if (first == true)
                VisualStateManager.GoToState(this, "First", false);
            else
                VisualStateManager.GoToState(this, "NotFirst", false);

            if (last == true)
                VisualStateManager.GoToState(this, "Last", false);
            else
                VisualStateManager.GoToState(this, "NotLast", false);
        }
        #endregion //EnsureCurrentState

        #region Activate
        /// <summary>
        /// Activates the <see cref="IKeyTipProvider"/>.
        /// </summary>
        /// <returns>Returns true if the provider is still active. Otherwise returns false.</returns>
        protected virtual bool Activate()
        {
            if (this.IsEnabled && this.TabControl != null)
            {
                // Any pending key input is cleared before the tab is selected.
                this.Ribbon.ClearKeyInput();
                this.IsSelected = true;                
                this.EnsureCurrentState();
                this.TabControl.EnsureSelectedTab();
                // The layout is forced so that group controls exist and can be measured before
                // their key tips are collected.
                this.UpdateLayout();
                // When the tab offers no key tips, key tip mode ends and false reports that this
                // tab is not active.
                if (((IKeyTipContainer)this).GetKeyTipProviders().Length <= 0)
                {
                    // if the tab has no KeyTips, the KeyTips are deactivated.
                    this.Ribbon.KeyTipManager.DeactivateKeyTipContainer(this.Ribbon);
                    Ribbon.SetMode(RibbonMode.Normal);
                    return false;
                    
                }
            }
            
            // Returns false for a disabled tab, or one with no tab control, unless it was already
            // selected.
            return this.IsSelected;
        }
        #endregion //Activate

        #region Equals

        /// <summary>
        /// Checks whether another <see cref="IKeyTipProvider"/> is equal to this <see cref="IKeyTipProvider"/>
        /// </summary>
        /// <param name="provider">The <see cref="IKeyTipProvider"/> to compare agains this <see cref="IKeyTipProvider"/></param>
        /// <returns>Returns true if the <paramref name="provider"/> is equal to this <see cref="IKeyTipProvider"/>. Otherwise returns false.</returns>
        protected virtual bool Equals(IKeyTipProvider provider)
        {
            return this == provider;
        }
        #endregion //Equals

        #region GetContainer

        /// <summary>
        /// Returns the container associated with the <see cref="IKeyTipProvider"/>.
        /// </summary>
        /// <returns>Returns an <see cref="IKeyTipContainer"/> instance.</returns>
        protected virtual IKeyTipContainer GetContainer()
        {
            return this;
        }
        #endregion //GetContainer

        #region Deactivate
        /// <summary>
        /// Deactivates the <see cref="IKeyTipContainer"/>.
        /// </summary>
        /// <returns>Returns true if the container is still active. Otherwise returns false.</returns>
        protected virtual bool Deactivate()
        {
            return true;
        }
        #endregion //Deactivate

        #region GetKeyTipProviders

        /// <summary>
        /// Returns an array of <see cref="IKeyTipProvider"/> instances used for keyboard navigation.
        /// </summary>
        /// <returns>Returns an array of <see cref="IKeyTipProvider"/> instances used for keyboard navigation.</returns>
        protected virtual IKeyTipProvider[] GetKeyTipProviders()
        {
            List<IKeyTipProvider> providersList = new List<IKeyTipProvider>();

            // Assumes every group has an entry in the map; the indexer throws KeyNotFoundException
            // for a group without one, for example before a ribbon is set.
            foreach (XamRibbonGroup group in this.Groups)
                providersList.AddRange(((IKeyTipContainer)(_groupControlsDictionary[group])).GetKeyTipProviders());

            return providersList.ToArray();
        }
        #endregion //GetKeyTipProviders

        #region ResolveGroupControl

        /// <summary>
        /// Returns null for a group without a built control, where the indexer would throw.
        /// </summary>
        internal RibbonGroupControl ResolveGroupControl(XamRibbonGroup group)
        {
            return _groupControlsDictionary.ContainsKey(group) ? _groupControlsDictionary[group] : null;            
        }
        #endregion //ResolveGroupControl

        #region SupportsCommand

        /// <summary>
        /// Indicates whether the item supports a command such as a <see cref="ToolCommandBase"/> object.
        /// </summary>
        /// <param name="command">The command to check.</param>
        /// <returns>True if the command is supported</returns>
        protected virtual bool SupportsCommand(System.Windows.Input.ICommand command)
        {
            return command is ToolCommandBase;
        }
        #endregion //SupportsCommand

        #region GetParameter

        /// <summary>
        /// Gets the parameter to be passed to the command.
        /// </summary>
        /// <param name="source">The <see cref="CommandSource"/>.</param>
        /// <returns>The parameter of the command to pass.</returns>
        protected virtual object GetParameter(CommandSource source)
        {
            // Tool commands run against the ribbon rather than against this tab.
            return this.Ribbon;
        }
        #endregion //GetParameter

        #endregion //Protected Methods

        #region Interface Implementations
        #region IKeyTipProvider

        bool IKeyTipProvider.Activate()
        {
            // The explicit interface members below forward to the protected virtual members, so
            // that subclasses can override them.
            return Activate();
        }
        
        bool IKeyTipProvider.Equals(IKeyTipProvider provider)
        {
            return Equals(provider);
        }

        IKeyTipContainer IKeyTipProvider.GetContainer()
        {
            return GetContainer();
        }

        KeyTipAlignment IKeyTipProvider.Alignment
        {
            get { return Alignment; }
        }

        string IKeyTipProvider.AutoGeneratePrefix
        {
            get { return AutoGeneratePrefix; }
        }

        string IKeyTipProvider.Caption
        {
            get { return Caption; }
        }

        bool IKeyTipProvider.DeactivateParentContainersOnActivate
        {
            get { return DeactivateParentContainersOnActivate; }
        }

        bool IKeyTipProvider.IsKeyTipEnabled
        {
            // The key tip is enabled only when the tab is both enabled and visible.
            get { return this.IsEnabled && IsVisible; }
        }

        bool IKeyTipProvider.IsVisible
        {
            get { return IsVisible; }
        }

        string IKeyTipProvider.KeyTipValue
        {
            get { return KeyTipValue; }
        }

        string IKeyTipProvider.KeyTipValueResolved
        {
            get { return KeyTipValueResolved; }
            set { KeyTipValueResolved = value; }
        }

        Point IKeyTipProvider.KeyTipLocation
        {
            get { return KeyTipLocation; }
        }

        char IKeyTipProvider.Mnemonic
        {
            get { return Mnemonic; }
        }

        UIElement IKeyTipProvider.AdornedElement
        {
            get { return AdornedElement; }
        }

        char IKeyTipProvider.DefaultPrefix
        {
            get { return DefaultPrefix;  }
        }

        bool IKeyTipProvider.CanAutoGenerateKeyTip
        {
            get { return CanAutoGenerateKeyTip; }
        }
        #endregion //IKeyTipProvider

        #region IKeyTipContainer

        bool IKeyTipContainer.Deactivate()
        {
            return Deactivate();
        }

        IKeyTipProvider[] IKeyTipContainer.GetKeyTipProviders()
        {
            return GetKeyTipProviders();
        }

        bool IKeyTipContainer.ReuseParentKeyTips
        {
            get { return ReuseParentKeyTips; }
        }
        #endregion //IKeyTipContainer

        #region ICommandTarget

        bool ICommandTarget.SupportsCommand(ICommand command)
        {
            return SupportsCommand(command);
        }

        object ICommandTarget.GetParameter(CommandSource source)
        {
            return GetParameter(source);
        }
        #endregion //ICommandTarget
        #endregion //Interface Implementations

        #endregion //Methods
    }
}
