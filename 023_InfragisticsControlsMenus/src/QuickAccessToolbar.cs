/*
 * Hosts a strip of ribbon tools and groups that are referenced by placeholder entries in Tools.
 * Each entry is resolved through the owning ribbon and a control for it is placed into the
 * template's items panel. During measure, items the panel reports in ExtraTools are re-created
 * inside a stack panel in an overflow popup. The popup is built from a template resource on the
 * overflow toggle button, and it opens, is positioned and closes through the internal
 * OverflowButtonIsChecked property. Key tips can open the overflow and list the visible tools.
 * EnsureTools does nothing until the template parts exist, and it resolves nothing until Ribbon is
 * set.
 */
using System;
using System.Windows.Input;
using System.Windows;
using Infragistics;
using System.Windows.Controls;
using System.Windows.Automation.Peers;
using System.Collections.ObjectModel;
using System.Windows.Markup;
using System.Collections.Generic;
using Infragistics.Controls.Menus.Primitives;
using System.Windows.Automation;
using System.Windows.Controls.Primitives;
using System.Collections.Specialized;
using System.Windows.Media;

namespace Infragistics.Controls.Menus
{
	/// <summary>
	/// Represents a QuickAccessToolbar.
	/// </summary>
    [ContentProperty("Tools")]
    public class QuickAccessToolbar : Control, IKeyTipContainer, IKeyTipProvider
    {
        /// <summary>
		/// Identifies the <see cref="OverflowButtonVisibility"/> dependency property.
		/// </summary>
		public static readonly DependencyProperty OverflowButtonVisibilityProperty = DependencyProperty.Register("OverflowButtonVisibility", typeof(Visibility), typeof(QuickAccessToolbar), null);

        /// <summary>
        /// Identifies the <see cref="MenuHeaderCaption"/> dependency property.
        /// </summary>
        public static readonly DependencyProperty MenuHeaderCaptionProperty =
            DependencyProperty.Register("MenuHeaderCaption", typeof(string), typeof(QuickAccessToolbar), new PropertyMetadata(MenuHeaderCaptionChanged));

        /// <summary>
        /// Identifies the <see cref="ShowAboveRibbonCaption"/> dependency property.
        /// </summary>
        public static readonly DependencyProperty ShowAboveRibbonCaptionProperty =
            DependencyProperty.Register("ShowAboveRibbonCaption", typeof(string), typeof(QuickAccessToolbar), new PropertyMetadata(ShowAboveRibbonCaptionChanged));

        /// <summary>
        /// Identifies the <see cref="ShowBelowRibbonCaption"/> dependency property.
        /// </summary>
        public static readonly DependencyProperty ShowBelowRibbonCaptionProperty =
            DependencyProperty.Register("ShowBelowRibbonCaption", typeof(string), typeof(QuickAccessToolbar), new PropertyMetadata(ShowBelowRibbonCaptionChanged));

        /// <summary>
        /// Identifies the <see cref="MinimizeRibbonCaption"/> dependency property.
        /// </summary>
        public static readonly DependencyProperty MinimizeRibbonCaptionProperty =
            DependencyProperty.Register("MinimizeRibbonCaption", typeof(string), typeof(QuickAccessToolbar), new PropertyMetadata(MinimizeRibbonCaptionChanged));

        /// <summary>
        /// Identifies the <see cref="MoreCommandsCaption"/> dependency property.
        /// </summary>
        public static readonly DependencyProperty MoreCommandsCaptionProperty =
            DependencyProperty.Register("MoreCommandsCaption", typeof(string), typeof(QuickAccessToolbar), new PropertyMetadata(MoreCommandsCaptionChanged));

        /// <summary>
        /// Its changed callback opens and positions the overflow popup on true and closes it on
        /// false. MeasureOverride resets it to false, so any re-measure closes the overflow.
        /// </summary>
        internal static readonly DependencyProperty OverflowButtonIsCheckedProperty = 
            DependencyProperty.Register("OverflowButtonIsChecked", typeof(bool), typeof(QuickAccessToolbar), new PropertyMetadata(OverflowButtonIsCheckedChanged));

        // New Collection of Placeholders Tools
        private ObservableCollection<QatPlaceholderTool> _placeholderTools;
        private XamRibbon _ribbon;
        private QuickAccessToolbarPanel _itemsPanel;
        private StackPanel _overflowItemsPanel;
        /// <summary>
        /// _menu and _overflowMenu are both given the single _menuTool created in the constructor,
        /// so a ribbon change applied to that tool reaches both menus.
        /// </summary>
        private QATMenu _menu;
        private QATMenu _overflowMenu;
        private MenuTool _menuTool;
        private ToggleButton _overflowButton;
        /// <summary>
        /// Loaded from a DataTemplate in the overflow button's resources. Its original child is
        /// re-parented under _elementPopupRoot.
        /// </summary>
        private Popup _overflowPopup;
        private Grid _overflowToolbarContainer;
        /// <summary>
        /// Holds the last key tip position computed. It is returned unchanged while the overflow
        /// button has no size, and it starts at (0,0).
        /// </summary>
        private Point _location;
        private CheckBoxTool _minimizeRibbonTool;
        private ButtonTool _showAboveTool;
        private ButtonTool _showBelowTool;
        private ButtonTool _moreCommandsTool;
        /// <summary>
        /// Popup root canvas. It holds the transparent click catcher first, then the original popup
        /// content drawn on top of it.
        /// </summary>
        private Canvas _elementPopupRoot;
        /// <summary>
        /// Transparent canvas sized to the host and shifted to its origin. A left click that lands
        /// on it and not on the content closes the overflow.
        /// </summary>
        private Canvas _elementOutofPopup;
        /// <summary>
        /// Alternates between 10000 and 10001 on each measure so the items panel never sees the
        /// same width constraint twice.
        /// </summary>
        private double _prevWidth = 10000.0;
        /// <summary>
        /// True between Loaded and Unloaded. InvalidateElementOutofPopup does nothing while it is
        /// false.
        /// </summary>
        private bool _isLoaded;
        /// <summary>
        /// Set while EnsureTools removes unresolved placeholders, so the CollectionChanged it
        /// raises does not re-enter EnsureTools for each removal.
        /// </summary>
        private bool _postoneEnsureTools;

        /// <summary>
        /// QuickAccessToolbar Constructor
        /// </summary>
        public QuickAccessToolbar()
        {
            this.DefaultStyleKey = typeof(QuickAccessToolbar);
            // One MenuTool shared by both the main menu and the overflow menu. Ribbon assignments
            // are forwarded to it.
            this._menuTool = new MenuTool();

            // Loaded uses Ribbon without a null check, so Ribbon must be assigned before the
            // control loads.
            this.Loaded += new RoutedEventHandler(QuickAccessToolbar_Loaded);
            this.Unloaded += new RoutedEventHandler(QuickAccessToolbar_Unloaded);
            this.LayoutUpdated += new EventHandler(QuickAccessToolbar_LayoutUpdated);

            // Setting each caption fires its changed callback. Those callbacks call
            // EnsureQATTools, which has no effect until the template supplies the menus.
            this.MenuHeaderCaption = SRRibbon.GetString("CustomizeQATCaption");
            this.ShowAboveRibbonCaption = SRRibbon.GetString("ShowAboveToolCaption");
            this.ShowBelowRibbonCaption = SRRibbon.GetString("ShowBelowToolCaption");
            this.MinimizeRibbonCaption = SRRibbon.GetString("MinimizeRibbonToolCaption");
            this.MoreCommandsCaption = SRRibbon.GetString("MoreCommandsToolCaption");
        }

        /// <summary>
        /// ApplyTemplate
        /// </summary>
        public override void OnApplyTemplate()
        {
            base.OnApplyTemplate();

            // Enabled changes re-run EnsureCurrentState so the Enabled or Disabled visual state
            // follows IsEnabled.
            this.IsEnabledChanged += new DependencyPropertyChangedEventHandler(QuickAccessToolbar_IsEnabledChanged);

            // Children of the previous panels are detached from their tools and groups before the
            // template parts are replaced, so no old control keeps a link to a ribbon tool.
            this.ResetPanel(this._itemsPanel);
            this.ResetPanel(this._overflowItemsPanel);

            // The old menu is unlinked from the shared MenuTool and from this toolbar before a new
            // template part is looked up.
            if (this._menu != null)
            {
                this._menu.Tool = null;
                this._menu.QuickAccessToolbar = null;
            }

            if (this._itemsPanel != null)
            {
                this._itemsPanel.QuickAccessToolbar = null;
            }

            // Required template part. If it is missing, EnsureTools and the overflow logic in
            // MeasureOverride skip their work.
            this._itemsPanel = this.GetTemplateChild("ItemsPanel") as QuickAccessToolbarPanel;

            if (this._itemsPanel != null)
            {
                this._itemsPanel.QuickAccessToolbar = this;
            }

            // Optional template part. When present, it is wired to the shared MenuTool and back to
            // this toolbar.
            this._menu = this.GetTemplateChild("QatMenu") as QATMenu;

            if (this._menu != null)
            {
                this._menu.Tool = this._menuTool;
                this._menu.QuickAccessToolbar = this;
            }

            // Clear the overflow popup
            if (this._overflowPopup != null)
            {
                // The previous popup is emptied and all references into its content are dropped,
                // because a fresh popup instance is loaded below.
                this._overflowPopup.Child = null;
                this._overflowPopup = null;
                this._overflowToolbarContainer = null;
                
                this._overflowItemsPanel = null;
                if (this._overflowMenu != null)
                {
                    this._overflowMenu.Tool = null;
                    this._overflowMenu.QuickAccessToolbar = null;
                }
            }

            this._overflowButton = this.GetTemplateChild("OverflowButton") as ToggleButton;

            if (this._overflowButton != null)
            {
                // The popup lives as a DataTemplate in the button's resources under the key
                // OverflowPopupTemplate. LoadContent creates a new instance on each template
                // application.
                DataTemplate popupTemplate = this._overflowButton.Resources["OverflowPopupTemplate"] as DataTemplate;

                if (this._elementOutofPopup != null)
                {
                    // The handler is removed from the previous catcher canvas before a new canvas
                    // replaces it.
                    this._elementOutofPopup.MouseLeftButtonDown -= new MouseButtonEventHandler(ElementOutofPopup_MouseLeftButtonDown);
                }

                this._overflowPopup = popupTemplate.LoadContent() as Popup;

                if (this._overflowPopup != null)
                {
                   // The template's popup child is taken out and put under a new canvas. The
                   // transparent catcher is added first so it sits behind the real content.
                   UIElement element = this._overflowPopup.Child;

                    if (element != null)
                    {
                        this._elementPopupRoot = new Canvas();
                        this._elementOutofPopup = new Canvas();
                        this._elementOutofPopup.Background = new SolidColorBrush(Colors.Transparent);
                        this._elementOutofPopup.MouseLeftButtonDown += new MouseButtonEventHandler(ElementOutofPopup_MouseLeftButtonDown);

                        this._overflowPopup.Child = _elementPopupRoot;
                        _elementPopupRoot.Children.Add(this._elementOutofPopup);
                        _elementPopupRoot.Children.Add(element);

                    }

                    // Named parts are looked up inside the loaded popup content, not in the
                    // control template.
                    this._overflowMenu = this._overflowPopup.FindName("QatOverflowMenu") as QATMenu;

                    if (this._overflowMenu != null)
                    {
                        this._overflowMenu.Tool = this._menuTool;
                        this._overflowMenu.QuickAccessToolbar = this;
                    }

                    // The overflow container grid and the stack panel that receives overflowed
                    // tools are both found by name in the popup content.
                    this._overflowToolbarContainer = this._overflowPopup.FindName("OverflowToolbarPanel") as Grid;
                    this._overflowItemsPanel = this._overflowPopup.FindName("OverflowContainerControl") as StackPanel;

                }

            }

            // Rebuilds the items panel from Tools, then refreshes both menus, then updates the
            // visual states and the ribbon's toolbar placement.
            this.EnsureTools();
            this.EnsureQATTools();
            this.EnsureCurrentState();
        }

        void QuickAccessToolbar_IsEnabledChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            // Re-evaluates the overflow and enabled visual states.
            this.EnsureCurrentState();
        }

        #region Base Overrides

        /// <summary>
        /// Measures the size of the layout area required by this control.
        /// </summary>
        /// <param name="availableSize">The area available for this control to grow into.</param>
        protected override Size MeasureOverride(Size availableSize)
        {
            // Every measure closes an open overflow, because the overflow contents are rebuilt
            // below and may change.
            if (this.OverflowButtonIsChecked)
                this.SetValue(OverflowButtonIsCheckedProperty, false);

            // Error when not measuring, more blank spaces in the OverFlow Menu
            if (this._overflowMenu != null)
                this._overflowMenu.Measure(new Size(double.PositiveInfinity, double.PositiveInfinity));

            // ensure the proper size
            if (this._menu != null)
                this._menu.Measure(new Size(double.PositiveInfinity, double.PositiveInfinity));

            // WPF and Silverlight skip a child's measure when its constraint is unchanged and it
            // has not been invalidated. Alternating the width forces the panel to re-run its own
            // measure and recompute ExtraTools. For example, 10000 becomes 10001, and on the next
            // pass 10001 becomes 10000.
            if (this._itemsPanel != null)
            {
                // Need to do to cheat the measure system.
                this._prevWidth = this._prevWidth == 10000 ? 10001 : 10000;
                this._itemsPanel.Measure(new Size(this._prevWidth, double.PositiveInfinity));

                if (this._overflowItemsPanel != null)
                {
                    // The overflow panel is rebuilt from scratch on each measure, so earlier
                    // copies are detached and removed first.
                    this.ResetPanel(this._overflowItemsPanel);

                    if (this._itemsPanel.ExtraTools.Count > 0)
                    {
                        // Each element in ExtraTools stays in the items panel. The overflow panel
                        // gets a separate control obtained from the element's tool or group.
                        foreach (object extraTool in this._itemsPanel.ExtraTools)
                        {
                            RibbonToolBaseControl tool = extraTool as RibbonToolBaseControl;

                            if (tool != null)
                            {
                                // A control for the same ribbon tool, marked with the toolbar
                                // location so it renders in the toolbar style.
                                RibbonToolBaseControl toolControl = tool.Tool.GetToolControl();

                                // QAT Tool
                                toolControl.Location = ToolLocation.QuickAccessToolbar;
                                this._overflowItemsPanel.Children.Add(toolControl);
                            }
                            else
                            {
                                RibbonGroupControl groupControl = extraTool as RibbonGroupControl;

                                if (groupControl != null)
                                {
                                    // QAT Group
                                    RibbonGroupControl c_groupControl = groupControl.Group.CreateGroupControl();
                                    c_groupControl.Location = GroupLocation.QuickAccessToolbar;
                                    this._overflowItemsPanel.Children.Add(c_groupControl);
                                }
                            }
                        }
                    }
                    // Measured unconstrained so its DesiredSize width is available for positioning
                    // the popup.
                    this._overflowItemsPanel.Measure(new Size(double.PositiveInfinity, double.PositiveInfinity));
                    // Runs here so the ShowOverflow or Normal state matches the rebuilt overflow
                    // panel's child count.
                    this.EnsureCurrentState();
                }
            }

            // Also runs when there is no items panel or no overflow panel, so the ribbon's toolbar
            // placement is refreshed on every measure.
            this.EnsureCurrentState();

            // The returned size comes from the base measure over the template content. The panel
            // sizes above only drive the overflow.
            return base.MeasureOverride(availableSize);
        }

        #endregion //Base Overrides

        #region Properties

        #region Public Properties

        #region (public) OverflowButtonVisibility

        /// <summary>
		/// Gets or sets a value that indicates whether the <see cref="QuickAccessToolbar"/> OverflowButton is rendered
        /// </summary>
		public Visibility OverflowButtonVisibility
		{
			get
			{
                return (Visibility)this.GetValue(OverflowButtonVisibilityProperty);
			}
			set
			{
                this.SetValue(OverflowButtonVisibilityProperty, value);
			}
		}

		#endregion //OverflowButtonVisibility

        #region (public) Tools

        /// <summary>
        /// Gets the tools collection
        /// </summary>
        /// <seealso cref="Tools"/>
        public ObservableCollection<QatPlaceholderTool> Tools
        {
            get
            {
                // The collection is created and its CollectionChanged handler attached on first
                // access.
                if (this._placeholderTools == null)
                {
                    this._placeholderTools = new ObservableCollection<QatPlaceholderTool>();
                    this._placeholderTools.CollectionChanged += new NotifyCollectionChangedEventHandler(PlaceholderTools_CollectionChanged);
                }

                return this._placeholderTools;
            }
        }

        #endregion //Tools

        #region (public) MenuHeaderCaption

        /// <summary>
        /// Gets/Sets the MenuHeaderCaption
        /// </summary>
        /// <seealso cref="MenuHeaderCaptionProperty"/>
        public string MenuHeaderCaption
        {
            get { return (string)this.GetValue(MenuHeaderCaptionProperty); }
            set { this.SetValue(MenuHeaderCaptionProperty, value); }
        }

        private static void MenuHeaderCaptionChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
            QuickAccessToolbar item = (QuickAccessToolbar)obj;
            // Refreshes both menus so they pick up the new caption.
            item.EnsureQATTools();
        }

        #endregion //MenuHeaderCaption

        #region (public) ShowAboveRibbonCaption

        /// <summary>
        /// Gets/Sets the ShowAboveRibbonCaption
        /// </summary>
        /// <seealso cref="ShowAboveRibbonCaptionProperty"/>
        public string ShowAboveRibbonCaption
        {
            get { return (string)this.GetValue(ShowAboveRibbonCaptionProperty); }
            set { this.SetValue(ShowAboveRibbonCaptionProperty, value); }
        }

        private static void ShowAboveRibbonCaptionChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
            QuickAccessToolbar item = (QuickAccessToolbar)obj;
            item.EnsureQATTools();
        }

        #endregion //ShowAboveRibbonCaption

        #region (public) ShowBelowRibbonCaption

        /// <summary>
        /// Gets/Sets the ShowBelowRibbonCaption
        /// </summary>
        /// <seealso cref="ShowBelowRibbonCaptionProperty"/>
        public string ShowBelowRibbonCaption
        {
            get { return (string)this.GetValue(ShowBelowRibbonCaptionProperty); }
            set { this.SetValue(ShowBelowRibbonCaptionProperty, value); }
        }

        private static void ShowBelowRibbonCaptionChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
            QuickAccessToolbar item = (QuickAccessToolbar)obj;
            item.EnsureQATTools();
        }

        #endregion //ShowBelowRibbonCaption

        #region (public) MinimizeRibbonCaption

        /// <summary>
        /// Gets/Sets the MinimizeRibbonCaption
        /// </summary>
        /// <seealso cref="MinimizeRibbonCaptionProperty"/>
        public string MinimizeRibbonCaption
        {
            get { return (string)this.GetValue(MinimizeRibbonCaptionProperty); }
            set { this.SetValue(MinimizeRibbonCaptionProperty, value); }
        }

        private static void MinimizeRibbonCaptionChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
            QuickAccessToolbar item = (QuickAccessToolbar)obj;
            item.EnsureQATTools();
        }

        #endregion //MinimizeRibbonCaption

        #region (public) MoreCommandsCaption
        
        /// <summary>
        /// Gets/Sets the MoreCommandsCaption
        /// </summary>
        /// <seealso cref="MoreCommandsCaptionProperty"/>
        public string MoreCommandsCaption
        {
            get { return (string)this.GetValue(MoreCommandsCaptionProperty); }
            set { this.SetValue(MoreCommandsCaptionProperty, value); }
        }

        /// <summary>
        /// Has no effect. MoreCommandsTool copies the caption only when that tool is first created.
        /// </summary>
        private static void MoreCommandsCaptionChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
        }

        #endregion // MoreCommandsCaption

        #endregion

        #region Private Properties

        #region (public) Ribbon

        /// <summary>
        /// Gets/Sets the parent of the QuickAccessPlaceholderTool
        /// </summary>
        protected internal XamRibbon Ribbon
        {
            get { return this._ribbon; }
            internal set
            {
                // Only an actual change is propagated, so assigning the same ribbon again does not
                // rebuild anything.
                if (this._ribbon != value)
                {
                    this._ribbon = value;
                    // Forwards the ribbon to the shared MenuTool, then rebuilds the items panel
                    // and both menus against the new ribbon.
                    this._menuTool.Ribbon = value;
                    this.EnsureTools();
                    this.EnsureQATTools();
                }
            }
        }

        #endregion //Ribbon

        #region (public) OverflowPopup

        /// <summary>
        /// Gets the popup that holds the tools that don't fit in the toolbar
        /// </summary>
        protected internal Popup OverflowPopup
        {
            get { return this._overflowPopup; }
        }

        #endregion //OverflowPopup

        #region (internal) AllowedWidth

        internal double AllowedWidth { get; set; }

        #endregion // AllowedWidth

        #region (internal) AboveLimitingPosition
        
        internal double AboveLimitingPosition { get; set; }

        #endregion // AboveLimitingPosition

        #region (internal) Menu

        internal QATMenu Menu
        {
            get { return this._menu; }
        }

        #endregion // Menu

        #region (internal) Panel

        internal QuickAccessToolbarPanel Panel
        {
            get { return this._itemsPanel; }
        } 

        #endregion // Panel

        #region (protected) MinimizeRibbonTool

        /// <summary>
        /// Gets the tool that it's responsible for the customize what happens when the MinimizeRibbon option is selected in the context menu
        /// </summary>
        protected internal CheckBoxTool MinimizeRibbonTool
        {
            get
            {
                if (this._minimizeRibbonTool == null)
                {
                    // Created on first access and then reused.
                    this._minimizeRibbonTool = new CheckBoxTool();
                }

                // Reassigned on every read so the tool always follows the current Ribbon value.
                this._minimizeRibbonTool.Ribbon = this.Ribbon;

                return this._minimizeRibbonTool;
            }
        } 

        #endregion // MinimizeRibbonTool

        #region (protected) MinimizeRibbonControl

        /// <summary>
        /// Gets/Sets the control that it's responsible for the customize what happens when the MinimizeRibbon option is selected in the context menu
        /// </summary>
        protected internal RibbonToolBaseControl MinimizeRibbonControl
        {
            get;
            internal set;
        } 

        #endregion // MinimizeRibbonControl

        #region (protected) QATLocationControl

        /// <summary>
        /// Gets/Sets the control that it's responsible for customizing what happens when the QuickAccessToolbar is in QuickAccessToolbar/above/below ribbon
        /// </summary>
        protected internal RibbonToolBaseControl QATLocationControl
        {
            get;
            internal set;
        } 

        #endregion // QATLocationControl

        #region (protected) ShowAboveTool
        /// <summary>
        /// Gets the tool that it's responsible for the customize what happens when the ShowAbove option is selected in the context menu
        /// </summary>
        protected internal ButtonTool ShowAboveTool
        {
            get
            {
                if (this._showAboveTool == null)
                {
                    this._showAboveTool = new ButtonTool();
                }

                // Reassigned on every read, like the other context-menu tools.
                this._showAboveTool.Ribbon = this.Ribbon;

                return this._showAboveTool;
            }
        } 
        #endregion //ShowAboveTool

        #region (protected) ShowBelowTool
        /// <summary>
        /// Gets the tool that it's responsible for the customize what happens when the ShowBelow option is selected in the context menu
        /// </summary>
        protected internal ButtonTool ShowBelowTool
        {
            get
            {
                if (this._showBelowTool == null)
                {
                    this._showBelowTool = new ButtonTool();
                }

                this._showBelowTool.Ribbon = this.Ribbon;

                return this._showBelowTool;
            }
        }
        #endregion //ShowBelowTool

        #region (protected) MoreCommandsTool
        /// <summary>
        /// Gets the tool that it's responsible for the customize what happens when the MoreCommands option is selected in the context menu
        /// </summary>
        protected internal ButtonTool MoreCommandsTool
        {
            get
            {
                if (this._moreCommandsTool == null)
                {
                    this._moreCommandsTool = new ButtonTool();
                    // The caption is copied only at creation. Later changes to MoreCommandsCaption
                    // do not reach this tool.
                    this._moreCommandsTool.Caption = this.MoreCommandsCaption;
                }

                this._moreCommandsTool.Ribbon = this.Ribbon;

                return this._moreCommandsTool;
            }
        }
        #endregion //MoreCommandsTool

        #region (internal) OverflowButtonIsChecked
        /// <summary>
        /// Gets/Sets OverflowButtonIsChecked
        /// </summary>
        /// <seealso cref="OverflowButtonIsCheckedProperty"/>
        internal bool OverflowButtonIsChecked
        {
            get { return (bool)this.GetValue(OverflowButtonIsCheckedProperty); }
            set { this.SetValue(OverflowButtonIsCheckedProperty, value); }
        }

        /// <summary>
        /// On true, the method opens and positions the popup and starts listening for mouse-up
        /// anywhere. On false, it closes the popup and stops listening.
        /// </summary>
        private static void OverflowButtonIsCheckedChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
            QuickAccessToolbar item = (QuickAccessToolbar)obj;

            if ((bool)e.NewValue == true)
            {
                if (item._overflowPopup != null)
                {
                    // The popup is opened before measuring so its content is live when the catcher
                    // canvas and the overflow width are computed.
                    item._overflowPopup.IsOpen = true;

                    item.InvalidateElementOutofPopup();
                    item._overflowItemsPanel.Measure(new Size(double.PositiveInfinity, double.PositiveInfinity));

                    double width = item._overflowItemsPanel.DesiredSize.Width;
                    // Uses the Silverlight plug-in host content to find the host width that the
                    // popup must fit within.
                    var content = Application.Current.Host.Content;
                    double controlWidth = content.ActualWidth;

                    // The button origin relative to the application root gives the popup its
                    // starting horizontal and vertical position.
                    var relativeLocationTransform = item._overflowButton.TransformToVisual(Application.Current.RootVisual);
                    Point relativeLocation = relativeLocationTransform.Transform(new Point(0, 0));
                    double absoluteHorizontalOffset = relativeLocation.X;

                    // With a zero host width or an empty overflow panel, the popup stays at its
                    // previous offsets. This return also skips adding the mouse-up handler below.
                    if (controlWidth == 0 || width == 0)
                    {
                        return;
                    }

                    double fixOffset = absoluteHorizontalOffset;

                    // When the popup would run past the right edge of the host, it is pulled left
                    // by the overrun plus a 5-pixel margin. For example, with a host width of
                    // 1000, a button at x=900 and a panel width of 200, the offset is 900 + (1000 -
                    // 1100) - 5 = 795.
                    if (controlWidth < absoluteHorizontalOffset + width)
                    {
                        fixOffset += controlWidth - (absoluteHorizontalOffset + width);
                        fixOffset -= 5;
                    }

                    if (item._overflowPopup != null)
                    {
                        // Puts the popup directly under the button: the button's root-relative top
                        // plus its height.
                        item._overflowPopup.VerticalOffset = (item._overflowButton.ActualHeight) + relativeLocation.Y;
                        item._overflowPopup.HorizontalOffset = fixOffset;
                    }
                }

                // The handler is added with handledEventsToo set to true, so a mouse-up anywhere
                // closes the overflow even if another element marked the event handled.
                if (Application.Current.RootVisual != null)
                    Application.Current.RootVisual.AddHandler(UIElement.MouseLeftButtonUpEvent, new MouseButtonEventHandler(item.RootVisual_MouseLeftButtonUp), true);
            }
            else
            {
                if (item._overflowPopup != null)
                {
                    item._overflowPopup.IsOpen = false;
                }

                // A new delegate over the same target and method compares equal to the one added,
                // so this removes the earlier subscription.
                if (Application.Current.RootVisual != null)
                    Application.Current.RootVisual.RemoveHandler(UIElement.MouseLeftButtonUpEvent, new MouseButtonEventHandler(item.RootVisual_MouseLeftButtonUp));
            }
        }


        #endregion // OverflowButtonIsChecked

        #endregion

        #endregion

        #region Methods

        #region (Protected) EnsureCurrentState
        /// <summary>
        /// Chooses ShowOverflow or Normal by whether the overflow panel has children, then Enabled
        /// or Disabled from IsEnabled. It then asks the ribbon to re-place the toolbar.
        /// </summary>
        protected virtual void EnsureCurrentState()
        {
            // Without an overflow panel, no visual state is changed, but the ribbon placement
            // below still runs.
            if (this._overflowItemsPanel != null)
            {
                if (this._overflowItemsPanel.Children.Count > 0)
                {
                    VisualStateManager.GoToState(this, "ShowOverflow", true);
                }
                else
                {
                    VisualStateManager.GoToState(this, "Normal", true);
                }

                if (this.IsEnabled == false)
                {
                    VisualStateManager.GoToState(this, "Disabled", true);
                }
                else if (this.IsEnabled == true)
                {
                    VisualStateManager.GoToState(this, "Enabled", true);
                }
            }

            if (this.Ribbon != null)
            {
                this.Ribbon.EnsureQATLocation();
            }
        }
        #endregion // EnsureCurrentState
        
        #region (Private) ResetPanel
        /// <summary>
        /// Clears Tool or Group on each tool or group control so it lets go of its ribbon object,
        /// then removes every child. Other element types are only removed. A null panel is ignored.
        /// </summary>
        private void ResetPanel(Panel panel)
        {
            if (panel != null)
            {
                foreach (UIElement element in panel.Children)
                {
                    RibbonToolBaseControl tool = element as RibbonToolBaseControl;

                    if (tool != null)
                    {
                        tool.Tool = null;
                        continue;
                    }

                    RibbonGroupControl group = element as RibbonGroupControl;

                    if (group != null)
                    {
                        group.Group = null;
                        continue;
                    }
                }

                panel.Children.Clear();
            }
        }

        #endregion // ResetPanel

        #region (private) InvalidateElementOutofPopup

        /// <summary>
        /// Sizes the catcher canvas to the whole host and offsets it by the negated button position
        /// so it starts at the host origin. For example, a button at (900, 40) gives Left -900 and
        /// Top -40. It runs only while the control is loaded and the overflow is open.
        /// </summary>
        private void InvalidateElementOutofPopup()
        {
            if (this._isLoaded && this.OverflowButtonIsChecked)
            {
                var content = Application.Current.Host.Content;
                double controlWidth = content.ActualWidth;
                double controlHeight = content.ActualHeight;

                this._elementOutofPopup.Height = controlHeight;
                this._elementOutofPopup.Width = controlWidth;

                // TransformToVisual with null gives coordinates relative to the application root.
                Point location = this._overflowButton.TransformToVisual(null).Transform(new Point(0, 0));

                Canvas.SetLeft(this._elementOutofPopup, location.X*-1);
                Canvas.SetTop(this._elementOutofPopup, location.Y*-1);
            }
        }
        #endregion // InvalidateElementOutofPopup

        #region (internal) EnsureTools
        /// <summary>
        /// Rebuilds the items panel from Tools. Each placeholder is resolved to a tool or group,
        /// both sides are linked, and a control is added. Placeholders that cannot be resolved are
        /// removed from Tools. Without a Ribbon, the panel is left empty.
        /// </summary>
        internal void EnsureTools()
        {
            if (this._itemsPanel != null && !this._postoneEnsureTools)
            {
                this.ResetPanel(this._itemsPanel);
                this._menu.EnsureTools(true);

                if (this.Ribbon != null)
                {
                    List<QatPlaceholderTool> qatListToRemove = new List<QatPlaceholderTool>();
                    foreach (QatPlaceholderTool item in this.Tools)
                    {
                        // Any target type other than RibbonTool is treated as a group.
                        if (item.TargetType == QatPlaceholderToolType.RibbonTool)
                        {
                            // A tool already linked to the placeholder is reused. Otherwise it is
                            // looked up on the ribbon by TargetId.
                            RibbonTool tool = item.Tool;

                            if (tool == null)
                            {
                                tool = this.Ribbon.ResolveTool(item.TargetId);
                            }

                            if (tool != null)
                            {
                                item.Tool = tool;
                                // Links both ways: the placeholder knows its tool and the tool
                                // knows its placeholder.
                                tool.QATTool = item;

                                if (tool.QatCommonTool != null)
                                {
                                    // Marks the matching common-tool entry as present in the
                                    // toolbar. CollectionChanged clears this mark when the
                                    // placeholder is removed.
                                    tool.QatCommonTool.IsChecked = true;
                                }

                                RibbonToolBaseControl quickAccessToolbarControl = tool.GetToolControl();

                                quickAccessToolbarControl.Location = ToolLocation.QuickAccessToolbar;

                                this._itemsPanel.Children.Add(quickAccessToolbarControl);
                            }
                            else
                            {
                                qatListToRemove.Add(item);
                            }
                        }
                        else
                        {
                            XamRibbonGroup ribbonGroup = item.Group;

                            if (ribbonGroup == null)
                            {
                                ribbonGroup = this.Ribbon.ResolveGroup(item.TargetId);
                            }

                            if (ribbonGroup != null)
                            {
                                item.Group = ribbonGroup;
                                // Links the group back to its placeholder, in the same way as for
                                // tools.
                                ribbonGroup.QATTool = item;

                                RibbonGroupControl qatGroup = ribbonGroup.CreateGroupControl();

                                qatGroup.Location = GroupLocation.QuickAccessToolbar;

                                this._itemsPanel.Children.Add(qatGroup);
                            }
                            else
                            {
                                qatListToRemove.Add(item);
                            }

                        }
                    }

                    // Removal happens after the loop because changing Tools while enumerating it
                    // would throw.
                    if (qatListToRemove.Count > 0)
                    {
                        // Each Remove raises CollectionChanged, which calls EnsureTools. The flag
                        // makes those calls return at once, and one explicit rebuild runs
                        // afterwards.
                        this._postoneEnsureTools = true;

                        foreach (QatPlaceholderTool item in qatListToRemove)
                        {
                            this.Tools.Remove(item);
                        }
                        this._postoneEnsureTools = false;

                        // Rebuilds once more so the panel holds only the placeholders that
                        // resolved. Those now have Tool or Group set, so the second pass removes
                        // nothing further.
                        this.EnsureTools();
                    }
                }

                // Marks the toolbar for re-measure so MeasureOverride recomputes the overflow. The
                // ribbon title bar is also re-measured because the toolbar's width may have
                // changed.
                this.InvalidateMeasure();

                if (this.Ribbon != null && this.Ribbon.TitleBar != null)
                {
                    this.Ribbon.TitleBar.InvalidateMeasure();
                }
            }
        }

        #endregion // EnsureTools

        #region (internal) EnsureQATTools

        /// <summary>
        /// Either menu may be absent. Each present menu rebuilds its own items.
        /// </summary>
        internal void EnsureQATTools()
        {
            if (this._menu != null)
            {
                this._menu.EnsureTools();
            }

            if (this._overflowMenu != null)
            {
                this._overflowMenu.EnsureTools();
            }
        }
        #endregion // EnsureQATTools

        #region (internal) GetKeyTipProviders

        internal IKeyTipProvider[] GetKeyTipProviders()
        {
            List<IKeyTipProvider> keyTipProviders = new List<IKeyTipProvider>();

            // When the toolbar is not collapsed, each placeholder is resolved through Ribbon, so
            // Ribbon must be set whenever Tools is non-empty.
            if (this.Visibility != Visibility.Collapsed)
            {
                IEnumerable<object> source = null;
                source = this.Tools;

                if (source != null)
                {
                    foreach (object item in source)
                    {
                        QatPlaceholderTool placeholder = item as QatPlaceholderTool;

                        if (placeholder != null)
                        {
                            if (placeholder.TargetType == QatPlaceholderToolType.RibbonGroup)
                            {
                                this.Ribbon.ResolveGroup(placeholder.TargetId);
                            }
                            else if (placeholder.TargetType == QatPlaceholderToolType.RibbonTool)
                            {
                                RibbonTool tool = this.Ribbon.ResolveTool(placeholder.TargetId);
                                tool.GetToolControl();
                            }
                        }
                    }
                }
            }

            return keyTipProviders.ToArray();
        }

        #endregion // GetKeyTipProviders

        #region Event Handling Methods

        #region (Private) PlaceholderTools_CollectionChanged
        /// <summary>
        /// The toolbar is rebuilt first. Then the removed placeholders are unlinked from their
        /// tools and groups, and the common-tool check mark is cleared.
        /// </summary>
        private void PlaceholderTools_CollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            this.EnsureTools();

            if (e.OldItems != null)
            {
                foreach (QatPlaceholderTool item in e.OldItems)
                {
                    if (item.Tool != null)
                    {
                        // Removes the back-reference set in EnsureTools and unchecks the
                        // common-tool entry, so the tool no longer reports itself as being in the
                        // toolbar.
                        item.Tool.QATTool = null;
                        
                        if(item.Tool.QatCommonTool != null)
                            item.Tool.QatCommonTool.IsChecked = false;
                        
                        item.Tool = null;
                    }

                    if (item.Group != null)
                    {
                        item.Group.QATTool = null;
                        item.Group = null;
                    }
                }
            }
        } 

        #endregion //PlaceholderTools_CollectionChanged

        #region (Private) RootVisual_MouseLeftButtonUp

        /// <summary>
        /// Subscribed only while the overflow is open, with handledEventsToo, so any left-button
        /// release in the application closes the overflow.
        /// </summary>
        private void RootVisual_MouseLeftButtonUp(object sender, MouseButtonEventArgs e)
        {
            if (this.OverflowButtonIsChecked)
            {
                this.OverflowButtonIsChecked = false;
            }
        }

        #endregion // RootVisual_MouseLeftButtonUp

        #region (Private) ElementOutofPopup_MouseLeftButtonDown
        private void ElementOutofPopup_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            // A click on the transparent catcher canvas means the press was outside the popup
            // content, so the overflow closes.
            this.OverflowButtonIsChecked = false;
        }
        #endregion // ElementOutofPopup_MouseLeftButtonDown

        #region (Private) QuickAccessToolbar_LayoutUpdated

        private void QuickAccessToolbar_LayoutUpdated(object sender, EventArgs e)
        {
            // Re-fits the catcher canvas after any layout pass, because the host size or the
            // button position may have moved.
            this.InvalidateElementOutofPopup();
        }

        #endregion // QuickAccessToolbar_LayoutUpdated

        #region (Private) QuickAccessToolbar_Unloaded

        private void QuickAccessToolbar_Unloaded(object sender, RoutedEventArgs e)
        {
            this._isLoaded = false;
        }

        #endregion // QuickAccessToolbar_Unloaded

        #region (Private) QuickAccessToolbar_Loaded

        private void QuickAccessToolbar_Loaded(object sender, RoutedEventArgs e)
        {
            this._isLoaded = true;
            // Ribbon and its customization dialog window must both exist by the time the control
            // loads.
            this.Ribbon.RibbonCustomizationDialogWindow.SetInitialRibbonState(this.Ribbon, false);
        }

        #endregion // QuickAccessToolbar_Loaded

        
        /// <summary>
        /// The first deactivation closes an open overflow. A later one hides the ribbon's key tips.
        /// It always reports success.
        /// </summary>
        bool IKeyTipContainer.Deactivate()
        {
            if (this.OverflowButtonIsChecked)
            {
                this.OverflowButtonIsChecked = false;
            }
            else
            {
                this.Ribbon.KeyTipManager.HideKeyTips();
            }

            return true;
        }

        /// <summary>
        /// While the overflow is open, key tips come from the overflow panel. Otherwise they come
        /// from the visible tool and group controls in the items panel.
        /// </summary>
        IKeyTipProvider[] IKeyTipContainer.GetKeyTipProviders()
        {
            List<IKeyTipProvider> list = new List<IKeyTipProvider>();

            if (this._overflowItemsPanel != null)
            {
                if (this._overflowButton.IsChecked.Value)
                {
                    // The overflow panel object must implement IKeyTipContainer for this cast to
                    // succeed.
                    list.AddRange(((IKeyTipContainer)this._overflowItemsPanel).GetKeyTipProviders());
                    return list.ToArray();
                }
            }

            if (this._itemsPanel != null)
            {
                foreach (UIElement element in this._itemsPanel.Children)
                {
                    IKeyTipProvider provider = element as IKeyTipProvider;
                    RibbonToolControl tool = element as RibbonToolControl;
                    RibbonGroupControl group = element as RibbonGroupControl;

                    if (tool != null)
                    {
                        // Elements listed in ExtraTools did not fit in the toolbar. Their key tips
                        // come from the overflow copies, so they are skipped here.
                        if (!this._itemsPanel.ExtraTools.Contains(tool))
                        {
                            if (provider != null && provider.IsVisible)
                            {
                                list.Add(provider);
                            }
                        }
                    }
                    else if (group != null)
                    {
                        if (!this._itemsPanel.ExtraTools.Contains(group))
                        {
                            if (provider != null && provider.IsVisible)
                            {
                                list.Add(provider);
                            }
                        }
                    }
                }
            }

            return list.ToArray();
        }

        /// <summary>
        /// Returning false means this container's key tips are not taken from its parent container.
        /// </summary>
        bool IKeyTipContainer.ReuseParentKeyTips
        {
            get { return false; }
        }

        /// <summary>
        /// Opens the overflow when its button is visible and clears pending key input. The result
        /// is the button's checked state, so a hidden button yields false.
        /// </summary>
        bool IKeyTipProvider.Activate()
        {
            if (this._overflowButton.Visibility == Visibility.Visible)
            {
                this._overflowButton.IsChecked = true;
            }

            this.Ribbon.ClearKeyInput();
            return this._overflowButton.IsChecked.Value;
        }

        /// <summary>
        /// Two providers are equal only when they are the same object.
        /// </summary>
        bool IKeyTipProvider.Equals(IKeyTipProvider provider)
        {
            return (this == provider);
        }

        IKeyTipContainer IKeyTipProvider.GetContainer()
        {
            return this;
        }

        KeyTipAlignment IKeyTipProvider.Alignment
        {
            get { return KeyTipAlignment.BottomRight; }
        }

        string IKeyTipProvider.AutoGeneratePrefix
        {
            get { return "00"; }
        }

        string IKeyTipProvider.Caption
        {
            get { return string.Empty; }
        }

        bool IKeyTipProvider.DeactivateParentContainersOnActivate
        {
            get { return true; }
        }

        /// <summary>
        /// Key tips are offered only when the overflow button exists, is visible and the toolbar is
        /// enabled.
        /// </summary>
        bool IKeyTipProvider.IsKeyTipEnabled
        {
            get { return (this._overflowButton != null && this._overflowButton.Visibility == Visibility.Visible && this.IsEnabled); }
        }

        bool IKeyTipProvider.IsVisible
        {
            get { return (this.Visibility == Visibility.Visible); }
        }

        string IKeyTipProvider.KeyTipValue
        {
            get { return null; }
        }

        /// <summary>
        /// The explicit interface member forwards to the protected virtual property, so derived
        /// classes can override how the resolved value is stored.
        /// </summary>
        string IKeyTipProvider.KeyTipValueResolved
        {
            get { return this.KeyTipValueResolved; }
            set { this.KeyTipValueResolved = value; }
        }

        /// <summary>
        /// When the KeyTip is invoked the prefixed mnemonic(s) are resolved and assigned 
        /// to this property.  NOTE:  Do NOT cache this value in the object.
        /// </summary>
        protected virtual string KeyTipValueResolved
        {
            get;
            set;
        }

        /// <summary>
        /// Places the key tip at the button's root-relative origin, moved down by the button height
        /// minus a third of the toolbar height. For example, a button at y=10 with height 22 in a
        /// 30-high toolbar gives y = 10 + 22 - 10 = 22.
        /// </summary>
        Point IKeyTipProvider.KeyTipLocation
        {
            get
            {
                // A button with zero size has not been laid out or is collapsed. The last computed
                // location is returned instead.
                if (this._overflowButton.ActualHeight != 0 && this._overflowButton.ActualWidth != 0)
                {
                    var relativeLocationTransform = this._overflowButton.TransformToVisual(Application.Current.RootVisual);
                    _location = relativeLocationTransform.Transform(new Point(0, 0));

                    this._location.Y += this._overflowButton.ActualHeight - (this.ActualHeight / 3);

                    return this._location;
                }

                return this._location;
            }
        }

        char IKeyTipProvider.Mnemonic
        {
            get { return (char)0; }
        }

        /// <summary>
        /// The key tip is attached to the overflow button only while that button is visible.
        /// Otherwise there is no adorned element.
        /// </summary>
        UIElement IKeyTipProvider.AdornedElement
        {
            get
            {
                if (this._overflowButton != null)
                {
                    if (this._overflowButton.Visibility == Visibility.Visible)
                    {
                        return this._overflowButton;
                    }
                    else
                    {
                        return null;
                    }
                }

                return null;
            }
        }

        char IKeyTipProvider.DefaultPrefix
        {
            get { return '0'; }
        }

        bool IKeyTipProvider.CanAutoGenerateKeyTip
        {
            get { return true; }
        }

        #endregion //Event Handling Methods

        #endregion // Methods
    }

}
