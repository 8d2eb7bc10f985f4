/*
 * Implements the ribbon's application menu as a Silverlight control that hosts a MenuTool, which
 * owns the menu's Items and its Ribbon reference. OnApplyTemplate finds the named template parts
 * and wires them up. Both menu buttons toggle IsOpen, and RecentItems is copied into a ListBox.
 * The popup's content is placed over a transparent full-screen canvas, so a click outside the menu
 * closes it. IsOpen and IsDroppedDown each write the base dropped-down flag and keep each other in
 * step, and a menu with no items never stays open. Layout sizes of the items panel are published
 * through PropertyChanged for bindings.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.ComponentModel;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Markup;
using System.Windows.Media;
using Infragistics.Controls.Menus.Primitives;
using Infragistics.ComponentModel;
using Infragistics.Controls.Primitives;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.Windows.Input;
using System.Windows.Automation.Peers;
using Infragistics;
using Infragistics.AutomationPeers;


namespace Infragistics.Controls.Menus
{
	/// <summary>
	/// Represents application menu in a <see cref="XamRibbon"/> control. Application menu provides the user with access to all frequently used program commands.
	/// </summary>
	[ContentProperty("Items")]
	public class XamRibbonApplicationMenu 
		: MenuToolControlBase
		, INotifyPropertyChanged
	{
		#region Member Variables

		/// <summary>
		/// Created lazily by the RecentItems getter, which hooks CollectionChanged at the same
		/// time, so only that getter should create it.
		/// </summary>
		private ObservableCollection< object > _recentItems;
		/// <summary>
		/// Both button parts share the same mouse handlers; only the second is used for the KeyTip
		/// position and as the adorned element.
		/// </summary>
		private FrameworkElement _applicationMenuButton;
		private FrameworkElement _applicationMenuButton2;
		private ListBox _recentItemsPanel;
		private FrameworkElement _recentItemsContainer;
		/// <summary>
		/// Created in the constructor and assigned to Tool; Items and Ribbon read and write through
		/// it, so it must exist before either is used.
		/// </summary>
		private MenuTool _menutool;
		private FrameworkElement _mainMenuArea;
		/// <summary>
		/// Cached KeyTip position, returned unchanged while the second button has no size; it
		/// starts at (0,0).
		/// </summary>
		private Point _location;
		/// <summary>
		/// Reset to 0 whenever the dropped-down state changes, and refreshed from the items panel's
		/// SizeChanged.
		/// </summary>
		private double _appMenuActualHeight;
		private double appMenuRecentItemColumnActualWidth;

		private Popup _popup;
		private FrameworkElement _popupRootElement;

		/// <summary>
		/// Built in OnApplyTemplate to replace the popup's child; it holds the outside-click
		/// catcher and the original popup content.
		/// </summary>
		Canvas _elementPopupRoot;
		Canvas _elementOutofPopup;

		#endregion//Member Variables

		#region Constructor

		/// <summary>
		/// Initializes a new <see cref="XamRibbonApplicationMenu"/>
		/// </summary>
		public XamRibbonApplicationMenu()
		{
			this.DefaultStyleKey = typeof(XamRibbonApplicationMenu);

			// The tool must exist before Tool, Items or Ribbon are touched, so it is created
			// first.
			_menutool = new MenuTool();

			
			this.Tool = _menutool;
		}

		#endregion Constructor

		#region Base class overrides

		#region ApplyTemplate

		/// <summary>
		/// Override OnApplyTemlate method.
		/// </summary>
		public override void OnApplyTemplate()
		{

			#region Unhook from the eventhandlers

			// ItemsPanel is read before and after base.OnApplyTemplate. The handler is removed
			// from the old panel and attached to the current one, so re-applying the template
			// leaves a single subscription.
			if (this.ItemsPanel != null)
			{
				this.ItemsPanel.SizeChanged -= ItemsPanel_SizeChanged;
			}

			#endregion //Unhook from the eventhandlers

			base.OnApplyTemplate();

			#region Get Template Children and hook into delegates

			if (this.ItemsPanel != null)
			{
				this.ItemsPanel.SizeChanged += ItemsPanel_SizeChanged;
			}

			// Handlers are detached from the previous template part before the field is replaced,
			// so an old element never keeps calling into this control and the new one is not
			// subscribed twice.
			if (_applicationMenuButton != null)
			{
				_applicationMenuButton.MouseLeftButtonDown -= ApplicationMenuButton_MouseLeftButtonDown;
				_applicationMenuButton.MouseEnter -= ApplicationMenuButton_MouseEnter;
				_applicationMenuButton.MouseLeave -= ApplicationMenuButton_MouseLeave;
			}

			_applicationMenuButton = this.GetTemplateChild("applicationMenuButton") as FrameworkElement;

			if (_applicationMenuButton != null)
			{
				_applicationMenuButton.MouseLeftButtonDown += ApplicationMenuButton_MouseLeftButtonDown;
				_applicationMenuButton.MouseEnter += ApplicationMenuButton_MouseEnter;
				_applicationMenuButton.MouseLeave += ApplicationMenuButton_MouseLeave;
			}

			if (_applicationMenuButton2 != null)
			{
				_applicationMenuButton2.MouseLeftButtonDown -= ApplicationMenuButton_MouseLeftButtonDown;
				_applicationMenuButton2.MouseEnter -= ApplicationMenuButton_MouseEnter;
				_applicationMenuButton2.MouseLeave -= ApplicationMenuButton_MouseLeave;
			}

			_applicationMenuButton2 = this.GetTemplateChild("applicationMenuButton2") as FrameworkElement;			

			if (_applicationMenuButton2 != null)
			{
				_applicationMenuButton2.MouseLeftButtonDown += ApplicationMenuButton_MouseLeftButtonDown;
				_applicationMenuButton2.MouseEnter += ApplicationMenuButton_MouseEnter;
				_applicationMenuButton2.MouseLeave += ApplicationMenuButton_MouseLeave;
			}

			if (_mainMenuArea != null)
			{
				_mainMenuArea.MouseLeftButtonDown -= MainMenuArea_MouseLeftButtonDown;
			}

			_mainMenuArea = this.GetTemplateChild("MainMenuArea") as FrameworkElement;

			if (_mainMenuArea != null)
			{
				_mainMenuArea.MouseLeftButtonDown += MainMenuArea_MouseLeftButtonDown;
			}


			// The old ListBox is emptied before its reference is dropped, so the same items are
			// not left attached to it.
			if (_recentItemsPanel != null)
			{
				_recentItemsPanel.Items.Clear();
			}

			_recentItemsPanel = this.GetTemplateChild("RecentItemsPanel") as ListBox;

			if (_recentItemsPanel != null)
			{
				// Reading RecentItems here creates the collection if needed, so items added before
				// the template applied are copied in now.
				_recentItemsPanel.Items.Clear();

				foreach (Object item in this.RecentItems)
				{
					_recentItemsPanel.Items.Add(item);
				}
			}

			// Exposed to other code through RecentItemsContainer.
			_recentItemsContainer = this.GetTemplateChild("RecentItemsBackground") as FrameworkElement;			

			if (_elementOutofPopup != null)
			{
				_elementOutofPopup.MouseLeftButtonDown -= ElementOutofPopup_MouseLeftButtonDown;
			}

			// The popup's template child is moved into a new Canvas, after a full-size transparent
			// canvas. Because that canvas is added first, it sits beneath the menu content and
			// receives only clicks that miss the menu. A transparent brush is used instead of no
			// background so the canvas is hit-testable.
			_popup = this.GetTemplateChild("Popupx") as Popup;
			if (_popup != null)
			{
				_popupRootElement = _popup.Child as FrameworkElement;
				if (_popupRootElement != null)
				{
					_elementPopupRoot = new Canvas();
					_elementOutofPopup = new Canvas();
					_elementOutofPopup.Background = new SolidColorBrush(Colors.Transparent);
					_elementOutofPopup.MouseLeftButtonDown += ElementOutofPopup_MouseLeftButtonDown;
					_popup.Child = _elementPopupRoot;
					_elementPopupRoot.Children.Add(_elementOutofPopup);
					_elementPopupRoot.Children.Add(_popupRootElement);

				}
			}

			#endregion //Get Template Children and hook into delegates

		}
		#endregion //ApplyTemplate

		#region KeyTipLocation


		/// <summary>
		/// Gets the location of the KeyTip
		/// </summary>
		protected override Point KeyTipLocation
		{
			get
			{
				// A zero size means the button has not been laid out, so the last computed
				// position is reused. Example: a 48x40 button at (10,20) gives (10+16, 20+5) =
				// (26,25).
				if (_applicationMenuButton2.ActualHeight != 0 && _applicationMenuButton2.ActualWidth != 0)
				{
					GeneralTransform gt = _applicationMenuButton2.TransformToVisual(Application.Current.RootVisual);
					_location = gt.Transform(new Point(0, 0));
					_location.X += (_applicationMenuButton2.ActualWidth / 3);
					_location.Y += (_applicationMenuButton2.ActualHeight / 8);



					return _location;
				}
				else
				{
					return _location;
				}
			}
		}

		#endregion//KeyTipLocation

		#region KeyTipValue

		/// <summary>
		/// Gets the character value of the KeyTip
		/// </summary>
		protected override string KeyTipValue
		{
			get
			{
				// Matches the Mnemonic character below.
				return "F";
			}
		}

		#endregion//KeyTipValue

		#region OnCreateAutomationPeer

		/// <summary>
		/// Creates an automation peer for access in Silverlight’s automation infrastructure.
		/// </summary>
		/// <returns></returns>
		protected override AutomationPeer OnCreateAutomationPeer()
		{
			return new XamRibbonApplicationMenuAutomationPeer(this);
		}

		#endregion //OnCreateAutomationPeer

		#region EnsureVisualState
		/// <summary>
		/// Correctly Sets the VisualState of the control
		/// </summary>
		internal protected override void EnsureVisualState()
		{
			// The MouseOver state is kept while the menu is dropped down, so the button stays
			// highlighted while it is open.
			if (this.IsMouseOver || this.IsDroppedDown)
			{
				VisualStateManager.GoToState(this, "MouseOver", true);
			}
			else
			{
				VisualStateManager.GoToState(this, "Normal", true);
			}

			// Open or Closed is only applied when the tool is enabled and has items; otherwise the
			// last of those two states stays in effect.
			if (this.Tool.IsEnabled && this.Items.Count > 0)
			{
				if (this.IsDroppedDown)
				{
					VisualStateManager.GoToState(this, "Open", true);
				}
				else
				{
					VisualStateManager.GoToState(this, "Closed", true);
				}
			}
		}
		#endregion //EnsureVisualState


		/// <summary>
		/// Gets the character value of the KeyTip
		/// </summary>
		protected override char Mnemonic
		{
			get
			{
				return 'F';
			}
		}
		#region GetKeyTipProviders

		/// <summary>
		/// Gets the subkeytips from contained ribbon tools those which are keytip containers or keytip providers
		/// </summary>
		/// <returns></returns>
		protected override IKeyTipProvider[] GetKeyTipProviders()
		{
			List<IKeyTipProvider> result = new List<IKeyTipProvider>();

			// When the menu is closed, no child KeyTips are offered.
			if (!this.IsDroppedDown)
			{
				return result.ToArray();
			}

			IKeyTipProvider keytipProvider = null;
			IKeyTipContainer keytipContainer = null;

			// Each child is cast to RibbonToolBaseControl. A tool can be both a provider and a
			// container, in which case it and its nested providers are all added.
			foreach (RibbonToolBaseControl ribbonTool in this.ItemsPanel.Children)
			{
				keytipProvider = ribbonTool as IKeyTipProvider;

				if (keytipProvider != null)
				{
					result.Add(keytipProvider);
				}

				keytipContainer = ribbonTool as IKeyTipContainer;

				if (keytipContainer != null)
				{
					result.AddRange(keytipContainer.GetKeyTipProviders());
				}
			}

			return result.ToArray();

		}

		#endregion //GetKeyTipProviders

		/// <summary>
		/// Method to invalidate the visual area and its state
		/// </summary>
		protected override void InvalidateElementOutofPopup()
		{
			//if we are not loaded and IsDroppedDown( sometime if we set keytip the Ribbon's tool will called before load we will set DroppedDown.) so do not set this property.
			if (!this.IsLoaded || !this.IsDroppedDown)
			{

				return;

			}

			// The catcher is sized to the plug-in's content and shifted by the negative of the
			// popup's screen position, so it covers the whole plug-in area. Example: a popup at
			// (120,80) places the catcher at (-120,-80).
			if (_popup != null)
			{
				System.Windows.Interop.Content plugInContent = Application.Current.Host.Content;

				double width = plugInContent.ActualWidth;

				double height = plugInContent.ActualHeight;

				_elementOutofPopup.Height = height;
				_elementOutofPopup.Width = width;
				Point screen = this._popup.TransformToVisual(null).Transform(new Point(0, 0));

				Canvas.SetLeft(this._elementOutofPopup, screen.X * -1);
				Canvas.SetTop(this._elementOutofPopup, screen.Y * -1);

				this._elementOutofPopup.Visibility = Visibility.Visible;
			}
		}


		#endregion // Base class overrides

		#region Properties

		#region Public

		#region Items

		/// <summary>
		/// Gets the collection of Tool items appearing in the category header panel
		/// </summary>
		public RibbonToolCollection Items
		{
			get
			{
				// Items live on the MenuTool, so content added through the ContentProperty goes
				// straight into the tool's collection.
				return this._menutool.Items;
			}
		}

		#endregion // Items

		#region RecentItems

		/// <summary>
		/// Gets the RecentItems collection object
		/// </summary>
		public ObservableCollection< object > RecentItems
		{
			get
			{
				if (_recentItems == null)
				{
					_recentItems = new ObservableCollection< object >();

					// Hooked once, when the collection is first created; every change then
					// rebuilds the ListBox.
					_recentItems.CollectionChanged += RecentItems_CollectionChanged;
				}

				return _recentItems;
			}
		}

		#endregion // RecentItems

		#region RecentItemsHeader


		/// <summary>
		/// Identifies the <see cref="RecentItemsHeader"/> dependency property
		/// </summary>
		public static readonly DependencyProperty RecentItemsHeaderProperty = DependencyProperty.Register("RecentItemsHeader",
			typeof(object),
			typeof(XamRibbonApplicationMenu),
			new PropertyMetadata(new PropertyChangedCallback(RecentItemsHeaderChanged)));


		/// <summary>
		/// Gets or sets the RecentItemsHeader to be displayed on the Ribbon Control
		/// </summary>
		[System.ComponentModel.TypeConverter(typeof(Infragistics.StringToObjectConverter))]
		public object RecentItemsHeader
		{
			get
			{
				return (object)this.GetValue(RecentItemsHeaderProperty);
			}
			set
			{
				this.SetValue(RecentItemsHeaderProperty, value);
			}
		}

		/// <summary>
		/// Empty callback; a change of header needs no extra work here.
		/// </summary>
		private static void RecentItemsHeaderChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
		{

		}

		#endregion // RecentItemsHeader

		#region IsOpen

		/// <summary>
		/// Gets or sets a value indicating whether IsDroppedDown bound to the Tool is true.
		/// </summary>
		public override bool IsOpen
		{
			get
			{
				return base.IsDroppedDown;
			}
			set
			{
				if (this.Ribbon != null)
				{
					// Every open drop-down on the ribbon is closed first, even when value is
					// false. On a minimized ribbon the selected tab is also deselected.
					this.Ribbon.CloseAllOpenDropwDownMenus();

					if (this.Ribbon.IsMinimized && this.Ribbon.TabControl.SelectedTab != null)
					{
						this.Ribbon.TabControl.SelectedTab.IsSelected = false;
					}
				}

				// This writes base.IsDroppedDown directly rather than the override, so the
				// override does not set IsOpen again.
				base.IsDroppedDown = value;

				if (value)
				{
					this.InvalidateElementOutofPopup();
				}


				// A menu without items cannot stay open. The nested call with false closes it, and
				// that call ends because IsOpen is then false.
				if (this.IsOpen && this.Items.Count == 0)
				{
					this.IsOpen = false;
				}
			}

		}

		
		#endregion // IsOpen

		#region IsDroppedDown

		/// <summary>
		/// Gets or sets a value indicating whether the menu is dropped down.
		/// </summary>
		protected internal override bool IsDroppedDown
		{
			get
			{
				return base.IsDroppedDown;
			}
			set
			{
				// Acts only on a real change. It then also runs the IsOpen setter, which closes
				// other drop-downs, so when opening, InvalidateElementOutofPopup runs twice.
				if (base.IsDroppedDown != value)
				{
					this.AppMenuActualHeight = 0;

					base.IsDroppedDown = value;

					this.IsOpen = value;

					if (value)
					{
						this.InvalidateElementOutofPopup();
					}

				}
			}

		}
		#endregion // IsDroppedDown

		#region Footer


		/// <summary>
		/// Identifies the <see cref="Footer"/> dependency property
		/// </summary>
		public static readonly DependencyProperty FooterProperty = DependencyProperty.Register("Footer",
			typeof(object),
			typeof(XamRibbonApplicationMenu),
			new PropertyMetadata(new PropertyChangedCallback(FooterChanged)));


		/// <summary>
		/// Gets or sets the Footer to be displayed on the Ribbon Control
		/// </summary>
		[System.ComponentModel.TypeConverter(typeof(Infragistics.StringToObjectConverter))]
		public object Footer
		{
			get
			{
				return (object)this.GetValue(FooterProperty);
			}
			set
			{
				this.SetValue(FooterProperty, value);
			}
		}

		private static void FooterChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
		{

		}

		#endregion // Footer

		#region Image

		/// <summary>
		/// Identifies the <see cref="Image"/> dependency property
		/// </summary>
		public static readonly DependencyProperty ImageProperty = DependencyProperty.Register("Image",
			typeof(Uri),
			typeof(XamRibbonApplicationMenu),
			new PropertyMetadata(new PropertyChangedCallback(ImageChanged)));


		/// <summary>
		/// Gets or sets the Image to be displayed on the Ribbon Control
		/// </summary>
		public Uri Image
		{
			get
			{
				return (Uri)this.GetValue(ImageProperty);
			}
			set
			{
				this.SetValue(ImageProperty, value);
			}
		}

		private static void ImageChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
		{

		}

		#endregion // Image

		#region AppMenuActualHeight
		/// <summary>
		/// Gets the actual height of the application menu.
		/// </summary>
		public double AppMenuActualHeight
		{
			get
			{
				return this._appMenuActualHeight;
			}
			private set
			{
				// PropertyChanged is raised only when the value actually differs.
				if (this._appMenuActualHeight != value)
				{
					this._appMenuActualHeight = value;

					this.OnPropertyChanged("AppMenuActualHeight");
				}
			}
		}


		#endregion//AppMenuActualHeight

		#region AppMenuRecentItemColumnActualWidth

		/// <summary>
		/// Gets the actual width of the application menu.
		/// </summary>
		public double AppMenuRecentItemColumnActualWidth
		{
			get
			{
				return this.appMenuRecentItemColumnActualWidth;
			}
			private set
			{
				if (this.appMenuRecentItemColumnActualWidth != value)
				{
					this.appMenuRecentItemColumnActualWidth = value;

					this.OnPropertyChanged("AppMenuRecentItemColumnActualWidth");
				}
			}
		}
		#endregion // AppMenuRecentItemColumnActualWidth

		#endregion // Public

		#region Internal

		#region Ribbon

		/// <summary>
		/// Gets the <see cref="XamRibbon"/> that contains the XamRibbonControlApplicationMenu
		/// </summary>
		protected internal XamRibbon Ribbon
		{
			get
			{
				return this._menutool.Ribbon;
			}

			internal set
			{
				// The ribbon is stored on the MenuTool, which is what the getter reads.
				if (this._menutool.Ribbon != value)
				{
					this._menutool.Ribbon = value;
				}
			}
		}

		#endregion // Ribbon

		#region RecentItemsContainer
		/// <summary>
		/// Gets the Recent Items Container frameworkelement
		/// </summary>	
		protected internal FrameworkElement RecentItemsContainer
		{
			get
			{
				return this._recentItemsContainer;
			}
		}


		#endregion//RecentItemsContainer

		#region ChildToolLocation
		/// <summary>
		/// Gets ToolLocation to propagate at child tools
		/// </summary>
		protected override ToolLocation ChildToolLocation
		{
			get
			{
				// Tools inside this menu are told they are located in the application menu.
				return Menus.ToolLocation.ApplicationMenu;
			}
		}
		#endregion //ChildToolLocation
		#endregion // Internal

		#endregion // Properties

		#region Event Hookups

		#region ItemsPanel_SizeChanged

		private void ItemsPanel_SizeChanged(object sender, SizeChangedEventArgs e)
		{
			// Assumes MainMenuArea is a Grid with at least two columns; column 1 supplies the
			// width of the recent-items column.
			AppMenuActualHeight = this.ItemsPanel.ActualHeight;
			AppMenuRecentItemColumnActualWidth = ((Grid)_mainMenuArea).ColumnDefinitions[1].ActualWidth;
		}

		#endregion // ItemsPanel_SizeChanged

		#region ApplicationMenuButton_MouseLeave


		private void ApplicationMenuButton_MouseLeave(object sender, MouseEventArgs e)
		{
			this.IsMouseOver = false;
		}
		#endregion //_ApplicationMenuButton_MouseLeave

		#region ApplicationMenuButton_MouseEnter


		private void ApplicationMenuButton_MouseEnter(object sender, MouseEventArgs e)
		{
			this.IsMouseOver = true;
		}
		#endregion //_ApplicationMenuButton_MouseEnter

		#region ApplicationMenuButton_MouseLeftButtonDown

		private void ApplicationMenuButton_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
		{
			// Clicking the button ends KeyTip display before the menu is toggled.
			if (this.Ribbon != null && this.Ribbon.IsDisplayingKeyTips)
			{
				this.Ribbon.KeyTipManager.HideKeyTips();
			}

			this.IsOpen = !IsOpen;
		}

		#endregion // ApplicationMenuButton_MouseLeftButtonDown


		#region MainMenuArea_MouseLeftButtonDown
		private void MainMenuArea_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
		{
			// A click inside the menu body leaves KeyTip mode but does not close the menu.
			if (this.Ribbon.GetMode() == RibbonMode.KeyTipsActive)
			{
				this.Ribbon.KeyTipManager.HideKeyTips();
			}
		}
		#endregion //MainMenuArea_MouseLeftButtonDown

		#region RecentItems_CollectionChanged

		private void RecentItems_CollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
		{
			// The whole list is rebuilt on any change instead of applying only the change. Before
			// the template is applied, nothing happens.
			if (_recentItemsPanel != null)
			{
				_recentItemsPanel.Items.Clear();

				foreach (Object item in this.RecentItems)
				{
					_recentItemsPanel.Items.Add(item);
				}
			}
		}

		#endregion // RecentItems_CollectionChanged


		#region ElementOutofPopup_MouseLeftButtonDown

		private void ElementOutofPopup_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
		{

			// Closing through IsDroppedDown also sets IsOpen to false.
			this.IsDroppedDown = false;

			if (this.Tool != null && this.Tool.Ribbon != null)
			{
				this.Tool.Ribbon.KeyTipManager.HideKeyTips();
			}
		} 
		#endregion //ElementOutofPopup_MouseLeftButtonDown

		#region Activate
		/// <summary>
		/// Activates the ribbon tool
		/// </summary>
		/// <returns></returns>
		protected override bool Activate()
		{
			// Pending KeyTip input is cleared before opening. The result is false when there are
			// no items: IsOpen closes the menu again, and InvalidateElementOutofPopup then returns
			// early.
			this.Ribbon.ClearKeyInput();

			this.IsDroppedDown = true;

			return this.IsDroppedDown;

		} 
		#endregion //Activate

		#region AdornedElement

		/// <summary>
		/// Gets the host framework element.
		/// </summary>
		protected override UIElement AdornedElement
		{
			get
			{
				// The same element that KeyTipLocation measures.
				return this._applicationMenuButton2;
			}
		}

		#endregion // AdornedElement

		#endregion // Event Hookups

		#region INotifyPropertyChanged Members

		public event PropertyChangedEventHandler PropertyChanged;

		protected virtual void OnPropertyChanged(String name)
		{
			// The handler is null when nobody has subscribed, so it is checked before being
			// invoked.
			if (this.PropertyChanged != null)
			{
				this.PropertyChanged(this, new PropertyChangedEventArgs(name));
			}
		}

		#endregion INotifyPropertyChanged Members
	}
}
