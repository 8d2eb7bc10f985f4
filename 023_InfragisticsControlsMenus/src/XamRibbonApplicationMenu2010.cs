#region Using directives

using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls.Primitives;
using Infragistics.Shared;
using System.Windows.Media;
using Infragistics.Controls.Menus.Primitives;
using System.Windows.Media.Animation;
using System.Windows.Controls;
using System.Windows.Data;
using System.Windows.Interop;
using System.Windows.Input;
using System.Windows.Markup;
#endregion // Using directives

namespace Infragistics.Controls.Menus
{
	/// <summary>
	/// Office 2010 menu control.
	/// </summary>
	[ContentProperty( "Items" )]
	public class XamRibbonApplicationMenu2010 : Control, INotifyPropertyChanged, IKeyTipContainer, IKeyTipProvider
	{
		#region DPs

		/// <summary>
		/// Identifies the Caption dependency property.
		/// </summary>
		public static readonly DependencyProperty CaptionProperty = DependencyProperty.Register(
			"Caption",
			typeof( String ),
			typeof( XamRibbonApplicationMenu2010 ),
			new PropertyMetadata( "File", CaptionChanged ) );

		/// <summary>
		/// Identifies the CaptionTemplate dependency property.
		/// </summary>
		public static readonly DependencyProperty CaptionTemplateProperty = DependencyProperty.Register(
			"CaptionTemplate",
			typeof( DataTemplate ),
			typeof( XamRibbonApplicationMenu2010 ),
			new PropertyMetadata( CaptionTemplateChanged ) );

		/// <summary>
		/// Identifies the SelectedTab dependency property.
		/// </summary>
		public static readonly DependencyProperty SelectedTabProperty = DependencyProperty.Register(
			"SelectedTab",
			typeof( Office2010ApplicationMenuTabTool ),
			typeof( XamRibbonApplicationMenu2010 ),
			new PropertyMetadata( SelectedTabChanged ) );

		/// <summary>
		/// Identifies the TrimColor dependency property.
		/// </summary>
		public static readonly DependencyProperty TrimColorProperty = DependencyProperty.Register(
			"TrimColor",
			typeof( Brush ),
			typeof( XamRibbonApplicationMenu2010 ),
			new PropertyMetadata( TrimColorChanged ) );

		#endregion // DPs

		#region Member Variables

		private BackStageItemCollection _backStageItems;
		private BackStageItemCollection _backupItems;
		private XamRibbon _ribbon;
		private FrameworkElement _applicationMenuButton;
		private FrameworkElement _applicationMenuButton2;
		private FrameworkElement _mainMenuArea;
		private FrameworkElement _popupRootElement;
		private Popup _popup;
		private Point _location;
		private Panel _itemsPanel;
		private XamRibbonTabItem _previousSelectedTab;
		private KeyTipProvidingContentControl _backStageContent;

		private bool _isOpen;
		private bool _isMouseOver;
		private Canvas _elementPopupRoot;
		private Canvas _elementOutofPopup;
		private bool _isLoaded;
		#endregion // Member Variables

		#region Constructor

		/// <summary>
		/// Initializes a new instance of the <see cref="XamRibbonApplicationMenu2010"/> class.
		/// </summary>
		public XamRibbonApplicationMenu2010()
		{
			this.DefaultStyleKey = typeof( XamRibbonApplicationMenu2010 );
			this.Unloaded += new RoutedEventHandler( XamRibbonApplicationMenu2010_Unloaded );
			this.Loaded += new RoutedEventHandler( XamRibbonApplicationMenu2010_Loaded );
			this.LayoutUpdated += new EventHandler( XamRibbonApplicationMenu2010_LayoutUpdated );
		}

		#endregion // Constructor

		#region Base class overrides
		/// <summary>
		/// Invoked when control is embedded into active visual tree.
		/// </summary>
		public override void OnApplyTemplate()
		{
			base.OnApplyTemplate();

			// Controls built for the previous template are removed from the old panel first, so
			// they have no parent when the new panel is filled.
			if ( _itemsPanel != null )
			{
				_itemsPanel.Children.Clear();
			}

			_itemsPanel = this.GetTemplateChild( "ItemsPanel" ) as Panel;

			if ( _itemsPanel != null )
			{
				RehydrateItemsPanel();
			}

			// Handlers on the buttons from the previous template are detached, so re-applying the
			// template does not leave stale subscriptions.
			if ( _applicationMenuButton != null )
			{
				_applicationMenuButton.MouseLeftButtonDown -= new MouseButtonEventHandler( ApplicationMenuButton_MouseLeftButtonDown );
				_applicationMenuButton.MouseEnter -= new MouseEventHandler( ApplicationMenuButton_MouseEnter );
				_applicationMenuButton.MouseLeave -= new MouseEventHandler( ApplicationMenuButton_MouseLeave );
			}

			if ( _applicationMenuButton2 != null )
			{
				_applicationMenuButton2.MouseLeftButtonDown -= new MouseButtonEventHandler( ApplicationMenuButton_MouseLeftButtonDown );
				_applicationMenuButton2.MouseEnter -= new MouseEventHandler( ApplicationMenuButton_MouseEnter );
				_applicationMenuButton2.MouseLeave -= new MouseEventHandler( ApplicationMenuButton_MouseLeave );
			}



			_popup = this.GetTemplateChild( "Popupx" ) as Popup;

			if ( _popup != null )
			{
				_popupRootElement = _popup.Child as FrameworkElement;
				if ( _popupRootElement != null )
				{
					// The template's popup child is re-parented into a canvas, behind a second
					// canvas that covers the whole plugin. The menu content is added last so it
					// stays on top of the click catcher.
					_elementPopupRoot = new Canvas();
					_elementOutofPopup = new Canvas();
					// A transparent brush makes this full-window canvas hit-testable, so clicks
					// outside the menu area land here and close the menu. With no background the
					// clicks would pass through.
					_elementOutofPopup.Background = new SolidColorBrush( Colors.Transparent );
					_elementOutofPopup.MouseLeftButtonDown += new MouseButtonEventHandler( ElementOutofPopup_MouseLeftButtonDown );
					_popup.Child = _elementPopupRoot;
					_elementPopupRoot.Children.Add( _elementOutofPopup );
					_elementPopupRoot.Children.Add( _popupRootElement );
				}
			}

			// From here on this field refers to "MainMenuArea" rather than the popup's child. The
			// mouse and key handlers added on open are attached to that element.
			_popupRootElement = this.GetTemplateChild( "MainMenuArea" ) as FrameworkElement;

			_applicationMenuButton = this.GetTemplateChild( "applicationMenuButton" ) as FrameworkElement;

			if ( _applicationMenuButton != null )
			{
				_applicationMenuButton.MouseLeftButtonDown += new MouseButtonEventHandler( ApplicationMenuButton_MouseLeftButtonDown );
				_applicationMenuButton.MouseEnter += new MouseEventHandler( ApplicationMenuButton_MouseEnter );
				_applicationMenuButton.MouseLeave += new MouseEventHandler( ApplicationMenuButton_MouseLeave );
			}


			_applicationMenuButton2 = this.GetTemplateChild( "applicationMenuButton2" ) as FrameworkElement;

			if ( _applicationMenuButton2 != null )
			{
				_applicationMenuButton2.MouseLeftButtonDown += new MouseButtonEventHandler( ApplicationMenuButton_MouseLeftButtonDown );
				_applicationMenuButton2.MouseEnter += new MouseEventHandler( ApplicationMenuButton_MouseEnter );
				_applicationMenuButton2.MouseLeave += new MouseEventHandler( ApplicationMenuButton_MouseLeave );
			}
			_mainMenuArea = this.GetTemplateChild( "MainMenuArea" ) as FrameworkElement;


			// The old content host is emptied so the same content can be placed in the new host.
			if ( _backStageContent != null )
				_backStageContent.Content = null;
			
			
			_backStageContent = this.GetTemplateChild( "BackStageContent" ) as KeyTipProvidingContentControl;
			
			if ( _backStageContent != null )
			{
				// The content host follows SelectedTab.Content through the templated parent, so
				// changing tabs swaps the backstage content without any code.
				Binding binding = new Binding( "SelectedTab.Content" );

				binding.RelativeSource = new RelativeSource( RelativeSourceMode.TemplatedParent );
				_backStageContent.SetBinding( ContentControl.ContentProperty, binding );
			}
		}

		#endregion // Base class overrides

		#region Public Members

		#region Caption

		/// <summary>
		/// Returns or sets a value that determines the text that appears on the button used to display the backstage area.
		/// </summary>
		/// <seealso cref="CaptionProperty"/>
		public String Caption
		{
			get
			{
				return ( String )this.GetValue( CaptionProperty );
			}
			set
			{
				this.SetValue( CaptionProperty, value );
			}
		}

		private static void CaptionChanged( DependencyObject obj, DependencyPropertyChangedEventArgs e )
		{
		}
		#endregion //Caption

		#region CaptionTemplate

		/// <summary>
		/// Gets/sets the template that is used to display the caption in the button that opens the backstage area.
		/// </summary>
		/// <seealso cref="CaptionTemplateProperty"/>
		public DataTemplate CaptionTemplate
		{
			get
			{
				return ( DataTemplate )this.GetValue( CaptionTemplateProperty );
			}
			set
			{
				this.SetValue( CaptionTemplateProperty, value );
			}
		}

		private static void CaptionTemplateChanged( DependencyObject obj, DependencyPropertyChangedEventArgs e )
		{
			XamRibbonApplicationMenu2010 menu = ( XamRibbonApplicationMenu2010 )obj;
			menu.OnPropertyChanged( "CaptionTemplate" );
		}
		#endregion //CaptionTemplate

		#region Items

		/// <summary>
		/// Returns the collection of tools displayed in this control
		/// </summary>
		public BackStageItemCollection Items
		{
			get
			{
				if ( _backStageItems == null )
				{
					// Both collections are created together on first access, so _backupItems
					// exists whenever Items has been read.
					_backStageItems = new BackStageItemCollection();
					_backupItems = new BackStageItemCollection();
					_backStageItems.CollectionChanged += new NotifyCollectionChangedEventHandler( BackStageItems_CollectionChanged );
				}

				return _backStageItems;
			}
		}

		void BackStageItems_CollectionChanged( object sender, NotifyCollectionChangedEventArgs e )
		{
			if ( this.Ribbon != null )
			{

				// A Reset supplies no OldItems, so the tools to unregister are taken from
				// _backupItems. That collection holds the items currently registered with the
				// ribbon.
				if ( e.Action == NotifyCollectionChangedAction.Reset )
				{
					foreach ( IRibbonBackStageItem item in _backupItems )
						this.Ribbon.UnregisterTool( item );
					_backupItems.Clear();
				}
				else
				{
					if ( e.NewItems != null )
					{
						foreach ( IRibbonBackStageItem item in e.NewItems )
						{
							this.Ribbon.RegisterTool( item );
							_backupItems.Add( item );
						}
					}

					if ( e.OldItems != null )
					{
						foreach ( IRibbonBackStageItem item in e.OldItems )
						{
							Office2010ApplicationMenuTabTool tab = item as Office2010ApplicationMenuTabTool;

							// A removed tab is deselected before it is unregistered, so the
							// backstage does not keep showing content from a tool that has left
							// the collection.
							if ( tab != null && tab.IsSelected == true )
								tab.IsSelected = false;

							this.Ribbon.UnregisterTool( item );
							_backupItems.Remove( item );
						}
					}
				}
			}

			// The panel is rebuilt even when no ribbon is assigned, so it always mirrors Items.
			this.RehydrateItemsPanel();
		}

		#endregion //Items

		#region IsOpen

		/// <summary>
		/// Returns or sets a value that indicates whether the button pop up is visible.
		/// </summary>
		public Boolean IsOpen
		{
			get
			{
				return _isOpen;
			}
			set
			{
				if ( _isOpen != value )
				{
					if ( value )
					{
						// OnApplicationMenuOpening returns true when a handler cancels the open.
						// In that case nothing changes and _isOpen stays false.
						if ( OnApplicationMenuOpening() == false )
						{
							// The quick access toolbar is disabled while the backstage is open. It
							// is re-enabled only by a close that is not cancelled.
							this.Ribbon.QuickAccessToolbar.IsEnabled = false;

							_isOpen = _popup.IsOpen = value;
							this.UnselectSelectedTab();
							if ( _popup != null )
							{
								if ( value )
								{
									this.InvalidateElementOutofPopup();
								}

								if ( _mainMenuArea != null )
								{
									// InitialSelectedTab wins when it is set. Otherwise the first
									// tab tool in Items is selected, and if there is no tab tool,
									// nothing is selected.
									if ( this.InitialSelectedTab != null )
									{
										this.InitialSelectedTab.IsSelected = true;
									}
									else
									{
										foreach ( IRibbonBackStageItem item in _backStageItems )
										{
											Office2010ApplicationMenuTabTool tab = item as Office2010ApplicationMenuTabTool;
											if ( tab != null )
											{
												tab.IsSelected = true;
												break;
											}
										}
									}

									// This detaches before attaching so that repeated opens never
									// leave Content_Resized subscribed more than once. A new
									// delegate instance still matches, because delegates compare
									// by target and method.
									if ( Application.Current.Host.Content != null )
										Application.Current.Host.Content.Resized -= new EventHandler( Content_Resized );

									this.ResizeBackStage();

									if ( Application.Current.Host.Content != null )
										Application.Current.Host.Content.Resized += new EventHandler( Content_Resized );

									if ( _popupRootElement != null )
									{
										// Passing true for handledEventsToo means that clicks and
										// keys already handled by child tools still hide key tips
										// and still reach the ribbon's key handling.
										_popupRootElement.AddHandler( MouseLeftButtonDownEvent, new MouseButtonEventHandler( PopupRootElement_MouseLeftButtonDown ), true );
										_popupRootElement.AddHandler( KeyDownEvent, new KeyEventHandler( this.Ribbon.XamRibbon_KeyDown ), true );
									}
								}
							}
						}
					}
					else
					{
						// A cancelled close leaves the menu open, with its handlers and the
						// toolbar state unchanged.
						if ( OnApplicationMenuClosing() == false )
						{
							this.Ribbon.QuickAccessToolbar.IsEnabled = true;

							_isOpen = _popup.IsOpen = value;

							if ( Application.Current.Host.Content != null )
								Application.Current.Host.Content.Resized -= new EventHandler( Content_Resized );

							if ( _popupRootElement != null )
							{
								// The removal uses a new delegate instance, which matches the one
								// added on open only while Ribbon is the same instance.
								_popupRootElement.RemoveHandler( MouseLeftButtonDownEvent, new MouseButtonEventHandler( PopupRootElement_MouseLeftButtonDown ) );
								_popupRootElement.RemoveHandler( KeyDownEvent, new KeyEventHandler( this.Ribbon.XamRibbon_KeyDown ) );
							}

							this.RestoreSelectedTab();
						}
					}
					EnsureVisualState();
				}
			}
		}
		#endregion //IsOpen

		#region SelectedTab

		/// <summary>
		/// Gets the currently selected tab of the backstage
		/// </summary>
		public Office2010ApplicationMenuTabTool SelectedTab
		{
			get
			{
				return ( Office2010ApplicationMenuTabTool )this.GetValue( SelectedTabProperty );
			}
			protected internal set
			{
				this.SetValue( SelectedTabProperty, value );
			}
		}

		private static void SelectedTabChanged( DependencyObject obj, DependencyPropertyChangedEventArgs e )
		{
			XamRibbonApplicationMenu2010 menu = ( XamRibbonApplicationMenu2010 )obj;
			menu.OnPropertyChanged( "SelectedTab" );
		}
		#endregion //SelectedTab

		#region TrimColor

		/// <summary>
		/// Returns or sets the brush used for the themed interior of the menu. This is a dependency property.
		/// </summary>
		/// <seealso cref="TrimColorProperty"/>
		public Brush TrimColor
		{
			get
			{
				return ( Brush )this.GetValue( TrimColorProperty );
			}
			set
			{
				this.SetValue( TrimColorProperty, value );
			}
		}

		private static void TrimColorChanged( DependencyObject obj, DependencyPropertyChangedEventArgs e )
		{
			XamRibbonApplicationMenu2010 menu = ( XamRibbonApplicationMenu2010 )obj;
			menu.OnPropertyChanged( "TrimColor" );
		}
		#endregion //TrimColor


		#endregion //Public Members

		#region Protected/Internal Members

		#region ChildToolLocation

		/// <summary>
		/// Returns the location to set on child tools.
		/// </summary>
		protected ToolLocation ChildToolLocation
		{
			get
			{
				return ToolLocation.ApplicationMenu2010;
			}
		}

		#endregion //ChildToolLocation	
    
		#region BackStageContentArea

		/// <summary>
		/// Area in which the backStage content is displayed
		/// </summary>
		/// <seealso cref="BackStageContentArea"/>
		protected internal KeyTipProvidingContentControl BackStageContentArea
		{
			get
			{
				return _backStageContent;
			}
		}
		#endregion //BackStageContentArea

		#region InitialSelectedTab

		/// <summary>
		/// Gets/sets the backstage tab that is initially selected whenever the backstage is opened.
		/// </summary>
		protected internal Office2010ApplicationMenuTabTool InitialSelectedTab
		{
			get;
			set;
		}
		#endregion //InitialSelectedTab

		#region Ribbon

		//This is not a standalone control and needs to know about the instance of ribbon it belongs to
		/// <summary>
		/// Gets the ribbon that this control is associated with.
		/// </summary>
		protected internal XamRibbon Ribbon
		{
			get { return _ribbon; }
			internal set
			{
				if ( value != _ribbon )
				{
					if ( _ribbon != null )
					{
						// Reading Items here also creates _backupItems on first use, which the
						// Clear below relies on.
						foreach ( IRibbonBackStageItem item in this.Items )
						{
							_ribbon.UnregisterTool( item );
						}
						_backupItems.Clear();
						_ribbon.Loaded -= Ribbon_Loaded;
					}

					_ribbon = value;

					if ( _ribbon != null )
					{
						_ribbon.Loaded += Ribbon_Loaded;
						foreach ( IRibbonBackStageItem item in this.Items )
						{
							_ribbon.RegisterTool( item );
							// This records what was registered with this ribbon, so that a later
							// Reset can unregister it.
							_backupItems.Add( item );
						}
					}
				}
			}
		}
		#endregion //Ribbon

		#region IsMouseOver

		/// <summary>
		/// Determines whether mouse is currently moving over this control
		/// </summary>
		/// <seealso cref="IsMouseOver"/>
		protected bool IsMouseOver
		{
			get
			{
				return _isMouseOver;
			}
			set
			{
				_isMouseOver = value;
				this.EnsureVisualState();
			}
		}
		#endregion //IsMouseOver

		#region ItemsPanel

		/// <summary>
		/// Panel which displays the owning tools
		/// </summary>
		/// <seealso cref="ItemsPanel"/>
		protected internal Panel ItemsPanel
		{
			get
			{
				return _itemsPanel;
			}
		}
		#endregion //ItemsPanel

		#endregion //Protected/Internal Members

		#region Methods

		#region Private/internal/protected Methods

		#region EnsureVisualState

		internal protected void EnsureVisualState()
		{
			if ( this.IsMouseOver || this.IsOpen )
			{
				VisualStateManager.GoToState( this, "MouseOver", true );
			}
			else
			{
				VisualStateManager.GoToState( this, "Normal", true );
			}
			// Two separate state groups are set here. MouseOver is also shown while the menu is
			// open, and Open requires the control to be enabled and to have at least one item.
			if ( this.IsOpen == true && this.IsEnabled == true && this.Items.Count > 0 )
			{
				VisualStateManager.GoToState( this, "Open", true );
			}
			else
			{
				VisualStateManager.GoToState( this, "Closed", true );
			}
		}
		#endregion //EnsureVisualState

		#region InvalidateElementOutofPopup

		/// <summary>
		/// Invalidate 's the <see cref="_elementOutofPopup"/> property to fill the total bounds of the entire Silverlight plugin.
		/// </summary>
		protected virtual void InvalidateElementOutofPopup()
		{
			// This does nothing until the control is loaded and open, because the popup transform
			// is only meaningful while the popup is in the visual tree.
			if ( this._isLoaded && this.IsOpen && this._popup != null )
			{
				Content _content = Application.Current.Host.Content;
				double _width = _content.ActualWidth;
				double _height = _content.ActualHeight;
				_elementOutofPopup.Height = _height;
				_elementOutofPopup.Width = _width;
				// The canvas is shifted by the negative of the popup's position in plugin
				// coordinates, so it starts at the plugin's top-left corner. For example, a popup
				// at (40, 120) gives Left -40 and Top -120, with a size equal to the plugin's full
				// ActualWidth and ActualHeight.
				Point _point = _popup.TransformToVisual( null ).Transform( new Point( 0, 0 ) );
				Canvas.SetLeft( _elementOutofPopup, _point.X * -1 );
				Canvas.SetTop( _elementOutofPopup, _point.Y * -1 );
				_elementOutofPopup.Visibility = Visibility.Visible;
			}
		}

		#endregion // InvalidateElementOutofPopup

		#region ResizeBackStage

		private void ResizeBackStage()
		{
			FrameworkElement _rootVisual = Application.Current.RootVisual as FrameworkElement;
			if ( _rootVisual == null )
			{
				return;
			}
			double _height = _rootVisual.ActualHeight;

			// The point is the root's origin expressed in menu-area coordinates, so Y is negative
			// when the menu area sits below the top of the window. For example, with a root height
			// of 800 and the menu area 150 down, Y is -150 and the height is 650, which reaches
			// exactly to the bottom of the window.
			GeneralTransform _transform = Application.Current.RootVisual.TransformToVisual( _mainMenuArea );
			Point _point = _transform.Transform( new Point( 0, 0 ) );

			// The height is clamped to this control's MinHeight, so a small window never shrinks
			// the menu area below it.
			_mainMenuArea.Height = _height + _point.Y < base.MinHeight ? base.MinHeight : _height + _point.Y;
			// The items panel is kept the same height as the menu area, so the command list spans
			// the full backstage.
			_itemsPanel.Height = _mainMenuArea.Height;

			_transform = Application.Current.RootVisual.TransformToVisual( _ribbon );
			_point = _transform.Transform( new Point( 0, 0 ) );

			// The width follows the ribbon's ActualWidth, clamped to this control's MinWidth.
			_mainMenuArea.Width = _ribbon.ActualWidth < base.MinWidth ? base.MinWidth : _ribbon.ActualWidth;
		}
		#endregion //ResizeBackStage

		#region RestoreSelectedTab

		private void RestoreSelectedTab()
		{
			// This detaches before restoring, so setting SelectedTab below does not come back
			// through TabControl_PropertyChanged.
			this.Ribbon.TabControl.PropertyChanged -= TabControl_PropertyChanged;

			// The previous tab is restored only when no ribbon tab is selected. If the user picked
			// a tab while the menu was open, that choice is kept.
			if ( this.Ribbon != null && this.Ribbon.TabControl != null && this.Ribbon.TabControl.SelectedTab == null )
			{
				this.Ribbon.TabControl.SelectedTab = _previousSelectedTab;
			}
		}

		#endregion //RestoreSelectedTab

		#region UnselectSelectedTab

		private void UnselectSelectedTab()
		{
			if ( this.Ribbon != null && this.Ribbon.TabControl != null && this.Ribbon.TabControl.SelectedTab != null )
			{
				_previousSelectedTab = this.Ribbon.TabControl.SelectedTab;

				// The ribbon's selected tab is cleared before the PropertyChanged handler is
				// attached. If the order were reversed, this clearing would raise "SelectedTab"
				// and close the menu as soon as it opened.
				this.Ribbon.TabControl.SelectedTab = null;

				// Once this is attached, selecting any ribbon tab while the menu is open closes
				// the menu.
				this.Ribbon.TabControl.PropertyChanged += TabControl_PropertyChanged;
			}
		}
		#endregion //UnselectSelectedTab

		#region RehydrateItemsPanel

		private void RehydrateItemsPanel()
		{
			if ( this._itemsPanel != null )
			{
				this._itemsPanel.Children.Clear();

				BackStageItemCollection children = this.Items;

				foreach ( IRibbonBackStageItem tool in children )
				{
					var toolBase = tool as RibbonToolBase;

					if ( toolBase != null )
					{
						// Each tool is given the current ribbon and the application-menu location
						// before its control is placed.
						toolBase.Ribbon = this.Ribbon;
						RibbonToolBaseControl control = toolBase.GetToolControl();

						control.Location = this.ChildToolLocation;

						// A control that already has a visual parent is not added again.
						// Silverlight throws if an element is added under a second parent.
						if ( control.Parent == null )
						{
							this._itemsPanel.Children.Add( control );
						}
					}

					var tab = tool as Office2010ApplicationMenuTabTool;

					if ( tab != null )
					{
						// Tab tools are pointed back at this menu before their control is
						// resolved.
						tab.ApplicationMenu = this;

						Office2010ApplicationMenuTabToolControl control = tab.ResolveToolControl();

						if ( control.Parent == null )
						{
							this._itemsPanel.Children.Add( control );
						}
					}
				}
			}
		}
		#endregion //RehydrateItemsPanel

		#endregion Private/internal/protected Methods

		#endregion //Methods

		#region Event Handlers

		#region Cancelable Events

		#region ApplicationMenuOpening

		/// <summary>
		/// Event arguments for a Cancellable event when the panel is opening
		/// </summary>		
		public event EventHandler<CancelEventArgs> ApplicationMenuOpening;

		#region OnApplicationMenuOpening

		/// <summary>
		/// Executes before the control is expanded. Cancelable.
		/// </summary>
		/// <returns>True to cancel the execution</returns>
		protected virtual bool OnApplicationMenuOpening()
		{
			// With no subscribers the open proceeds, because false means not cancelled.
			if ( this.ApplicationMenuOpening != null )
			{
				CancelEventArgs e = new CancelEventArgs();
				this.ApplicationMenuOpening( this, e );
				return e.Cancel;
			}
			return false;
		}
		#endregion //OnApplicationMenuOpening	
		#endregion //ApplicationMenuOpening

		#region ApplicationMenuClosing

		/// <summary>
		/// Event arguments for a Cancellable event when the panel is closing
		/// </summary>		
		public event EventHandler<CancelEventArgs> ApplicationMenuClosing;

		#region OnApplicationMenuClosing

		/// <summary>
		/// Executes before the control is collapsed. Cancelable.
		/// </summary>
		/// <returns>True to cancel the execution</returns>
		protected virtual bool OnApplicationMenuClosing()
		{
			// With no subscribers the close proceeds.
			if ( this.ApplicationMenuClosing != null )
			{
				CancelEventArgs e = new CancelEventArgs();
				this.ApplicationMenuClosing( this, e );
				return e.Cancel;
			}
			return false;
		}
		#endregion //OnApplicationMenuClosing	
		#endregion //ApplicationMenuClosing

		#endregion //Cancelable Events

		#region Ribbon_Loaded Method

		private void Ribbon_Loaded( object sender, RoutedEventArgs e )
		{
			// When the ribbon loads with a non-zero height, the popup is re-synced to IsOpen. This
			// covers a menu that was opened before the ribbon finished loading.
			if ( _ribbon.ActualHeight > 0 && _popup != null )
			{
				_popup.IsOpen = this.IsOpen;
			}
		}

		#endregion Ribbon_Loaded Method

		#region ApplicationMenuButton Event Handlers

		#region ApplicationMenuButton_MouseLeave Method

		private void ApplicationMenuButton_MouseLeave( object sender, MouseEventArgs e )
		{
			this.IsMouseOver = false;
		}

		#endregion ApplicationMenuButton_MouseLeave Method

		#region ApplicationMenuButton_MouseEnter Method

		private void ApplicationMenuButton_MouseEnter( object sender, MouseEventArgs e )
		{
			this.IsMouseOver = true;
		}

		#endregion ApplicationMenuButton_MouseEnter Method

		#region ApplicationMenuButton_MouseLeftButtonDown Method

		private void ApplicationMenuButton_MouseLeftButtonDown( object sender, MouseButtonEventArgs e )
		{
			// Each click on either button toggles the menu, and any visible key tips are hidden.
			this.IsOpen = !this.IsOpen;
			this.Ribbon.KeyTipManager.HideKeyTips();
		}

		#endregion ApplicationMenuButton_MouseLeftButtonDown Method

		#endregion ApplicationMenuButton Event Handlers

		#region Content_Resized Method

		private void Content_Resized( object sender, EventArgs e )
		{
			this.ResizeBackStage();
		}

		#endregion Content_Resized Method

		#region TabControl_PropertyChanged Method

		private void TabControl_PropertyChanged( object sender, PropertyChangedEventArgs e )
		{
			// Only a change of the selected ribbon tab closes the menu; other property changes are
			// ignored.
			if ( e.PropertyName == "SelectedTab" )
			{
				if( this.IsOpen )
				{
					this.IsOpen = false;
				}
			}
		}

		#endregion TabControl_PropertyChanged Method

		#region PopupRootElement_MouseLeftButtonDown Method
		/// <summary>
		/// A click inside the menu area hides key tips but leaves the menu open.
		/// </summary>
		void PopupRootElement_MouseLeftButtonDown( object sender, MouseButtonEventArgs e )
		{
			this.Ribbon.KeyTipManager.HideKeyTips();
		}
		#endregion //PopupRootElement_MouseLeftButtonDown Method

		#region XamRibbonApplicationMenu2010_Loaded

		private void XamRibbonApplicationMenu2010_Loaded( object sender, RoutedEventArgs e )
		{
			this._isLoaded = true;
			// The resize subscription that Unloaded dropped is restored if the menu is still open.
			if ( this.IsOpen && Application.Current.Host.Content != null )
				Application.Current.Host.Content.Resized += new EventHandler( Content_Resized );
		}
		#endregion //XamRibbonApplicationMenu2010_Loaded

		#region XamRibbonApplicationMenu2010_Unloaded

		private void XamRibbonApplicationMenu2010_Unloaded( object sender, RoutedEventArgs e )
		{
			this._isLoaded = false;
			// This detaches on unload so the plugin's Resized event does not keep calling into a
			// control that has left the tree.
			if ( Application.Current.Host.Content != null )
				Application.Current.Host.Content.Resized -= new EventHandler( Content_Resized );
		}
		#endregion //XamRibbonApplicationMenu2010_Unloaded

		#region ElementOutofPopup_MouseLeftButtonDown

		private void ElementOutofPopup_MouseLeftButtonDown( object sender, MouseButtonEventArgs e )
		{
			// A click on the outside canvas closes the menu, subject to the closing event.
			this.IsOpen = false;
			if ( this.Ribbon != null )
				this.Ribbon.KeyTipManager.HideKeyTips();
		}
		#endregion //ElementOutofPopup_MouseLeftButtonDown

		#region XamRibbonApplicationMenu2010_LayoutUpdated

		private void XamRibbonApplicationMenu2010_LayoutUpdated( object sender, EventArgs e )
		{
			// Layout passes can move the popup, so while the menu is open the outside-click canvas
			// is realigned on each pass.
			if ( this.IsOpen && this._popup != null )
			{
				this.InvalidateElementOutofPopup();
			}
		}
		#endregion //XamRibbonApplicationMenu2010_LayoutUpdated

		#endregion Event Handlers

		#region INotifyPropertyChanged Members

		/// <summary>
		/// Occurs when a watched property changes.
		/// </summary>		
		public event PropertyChangedEventHandler PropertyChanged;

		#region OnPropertyChanged

		/// <summary>
		/// Executes when a property changes.
		/// </summary>
		/// <param name="propertyName">Property name.</param>
		protected virtual void OnPropertyChanged( String propertyName )
		{
			if ( this.PropertyChanged != null )
				this.PropertyChanged( this, new PropertyChangedEventArgs( propertyName ) );
		}

		#endregion OnPropertyChanged

		#endregion

		#region IKeyTipProvider Members

		bool IKeyTipProvider.Activate()
		{
			return Activate();
		}

		bool IKeyTipProvider.Equals( IKeyTipProvider provider )
		{
			return Equals( provider );
		}

		IKeyTipContainer IKeyTipProvider.GetContainer()
		{
			return GetContainer();
		}

		#region IKeyTipProvider Properties

		KeyTipAlignment IKeyTipProvider.Alignment
		{
			get
			{
				return Alignment;
			}
		}

		String IKeyTipProvider.AutoGeneratePrefix
		{
			get
			{
				return AutoGeneratePrefix;
			}
		}

		String IKeyTipProvider.Caption
		{
			get
			{
				return ( Caption != null ? Caption.ToString() : String.Empty );
			}
		}

		Boolean IKeyTipProvider.DeactivateParentContainersOnActivate
		{
			get
			{
				return DeactivateParentContainersOnActivate;
			}
		}

		Boolean IKeyTipProvider.IsKeyTipEnabled
		{
			get
			{
				return IsKeyTipEnabled;
			}
		}

		Boolean IKeyTipProvider.IsVisible
		{
			get
			{
				return IsVisible;
			}
		}

		String IKeyTipProvider.KeyTipValue
		{
			get
			{
				return KeyTipValue;
			}
		}

		String IKeyTipProvider.KeyTipValueResolved
		{
			get
			{
				return KeyTipValueResolved;
			}
			set
			{
				KeyTipValueResolved = value;
			}
		}

		Point IKeyTipProvider.KeyTipLocation
		{
			get
			{
				return KeyTipLocation;
			}
		}

		Char IKeyTipProvider.Mnemonic
		{
			get
			{
				return Mnemonic;
			}
		}

		UIElement IKeyTipProvider.AdornedElement
		{
			get
			{
				return AdornedElement;
			}
		}

		Char IKeyTipProvider.DefaultPrefix
		{
			get
			{
				return DefaultPrefix;
			}
		}

		Boolean IKeyTipProvider.CanAutoGenerateKeyTip
		{
			get
			{
				return CanAutoGenerateKeyTip;
			}
		}
		#endregion
		#region IKeyTipProvider Methods

		/// <summary>
		/// Activates some action when the associated <see cref="KeyTip"/> is pressed.
		/// </summary>
		/// <returns>Returns true if the activation should cause the associated key tips to close. Returns false if the active key tips when this provider is activated should remain visible.</returns>
		protected virtual Boolean Activate()
		{
			this.Ribbon.ClearKeyInput();
			this.IsOpen = true;
			// This returns false when a handler cancelled the open, so the active key tips stay
			// visible.
			return this.IsOpen;
        }

		/// <summary>
		/// Determines if the specified <param name="provider"/> equals the current provider.
		/// </summary>
		/// <param name="provider">Provider to check if it is the current provider</param>
		/// <returns>Returns true if the <param name="provider"/> is the current providers.</returns>
		protected virtual Boolean Equals( IKeyTipProvider provider )
		{
			// This uses reference identity: only this exact instance matches, and null never
			// matches.
			return ( provider == null ? false : provider == this );
		}

		/// <summary>
		/// Returns the nearests <see cref="IKeyTipContainer"/> that is the direct visual parent of the provider.
		/// </summary>
		/// <returns>Returns the nearest <see cref="IKeyTipContainer"/>.</returns>
		protected virtual IKeyTipContainer GetContainer()
		{
			return this;
		}

		#region IKeyTipProvider Properties

		/// <summary>
		/// Returns the alignment of the keytips.
		/// </summary>
		protected virtual KeyTipAlignment Alignment
		{
			get
			{
				return KeyTipAlignment.MiddleLeft;
			}
		}

		/// <summary>
		/// Returns the prefix of the autogenerated keytip.
		/// </summary>		
		protected virtual String AutoGeneratePrefix
		{
			get
			{
				return "";
			}
		}

		/// <summary>
		/// Returns true when the parent containers should be closed as soon as the one of the child keytips is activated.
		/// </summary>
		protected virtual Boolean DeactivateParentContainersOnActivate
		{
			get
			{
				return false;
			}
		}

		/// <summary>
		/// Returns true when the keytip should be shown.
		/// </summary>		
		protected virtual Boolean IsKeyTipEnabled
		{
			get
			{
				return IsEnabled;
			}
		}

		/// <summary>
		/// Returns true when the keytip is visible.
		/// </summary>
		protected virtual Boolean IsVisible
		{
			get
			{
				// Only Visible counts; Collapsed hides the key tip.
				return ( Visibility == Visibility.Visible );
			}
		}

		/// <summary>
		/// Returns the value of the keytip.
		/// </summary>
		protected virtual String KeyTipValue
		{
			get
			{
				return "F";
			}
		}

		/// <summary>
		/// Gets or sets the actual key tip value to activate the provider.
		/// </summary>
		protected virtual String KeyTipValueResolved
		{
			get;
			set;
        }

		/// <summary>
		/// Returns the location of the keytip in regards to the <see cref="AdornedElement"/>.
		/// </summary>
		protected virtual Point KeyTipLocation
		{
			get
			{
				// When the button has no size, the last computed location is returned, which is
				// the default point if none has been computed yet. For example, a 90×24 button at
				// (10, 5) gives (40, 8): a third of its width and an eighth of its height in from
				// its top-left corner.
				if ( _applicationMenuButton2.ActualHeight != 0 && _applicationMenuButton2.ActualWidth != 0 )
				{
					GeneralTransform _transform = _applicationMenuButton2.TransformToVisual( Application.Current.RootVisual );
					_location = _transform.Transform( new Point( 0, 0 ) );
					_location.X += _applicationMenuButton2.ActualWidth / 3;
					_location.Y += _applicationMenuButton2.ActualHeight / 8;
					return _location;
				}
				return _location;
			}
		}

		/// <summary>
		/// Returns the mnemonic of the provider.
		/// </summary>
		protected virtual Char Mnemonic
		{
			get
			{
				return 'F';
			}
		}

		/// <summary>
		/// Returns the adorner element of when moving focus to the keytip.
		/// </summary>
		protected virtual UIElement AdornedElement
		{
			get
			{
				return this;
			}
		}

		/// <summary>
		/// Returns the default prefix of the auto generated keytip
		/// </summary>
		protected virtual Char DefaultPrefix
		{
			get
			{
				return 'F';
			}
		}

		/// <summary>
		/// Determine if autogeneration for this provider is allowed.
		/// </summary>
		protected virtual Boolean CanAutoGenerateKeyTip
		{
			get
			{
				return true;
			}
		}
		#endregion

		#endregion

		#endregion // IKeyTipProvider Members

		#region IKeyTipContainer Members

		Boolean IKeyTipContainer.Deactivate()
		{
			return this.Deactivate();
		}

		IKeyTipProvider[] IKeyTipContainer.GetKeyTipProviders()
		{
			return this.GetKeyTipProviders();
		}

		#region IKeyTipContainer Properties

		/// <summary>
		/// Returns whether to take key tip value of the parent control.
		/// </summary>
		Boolean IKeyTipContainer.ReuseParentKeyTips
		{
			get
			{
				return this.ReuseParentKeyTips;
			}
		}
		#endregion

		#region IKeyTipContainer Methods

		/// <summary>
		/// Deactivates a container.
		/// </summary>
		/// <returns>Returns true if the container was closed.</returns>
		protected virtual bool Deactivate()
		{
			this.IsOpen = false;
			// This returns true only if no handler cancelled the close.
			return !this.IsOpen;
		}

		/// <summary>
		/// When implemented, returns a collection of providers assoicated with the container.
		/// </summary>
		/// <returns>Returns a collection of <see cref="IKeyTipProvider"/> instances.</returns>
		protected virtual IKeyTipProvider[] GetKeyTipProviders()
		{
			List<IKeyTipProvider> providers = new List<IKeyTipProvider>();


			// A closed menu exposes no key tip providers.
			if ( !this.IsOpen )
			{
				return providers.ToArray();
			}


			// Each child may contribute itself as a provider, plus the providers of its own
			// container.
			foreach ( Control child in this._itemsPanel.Children )
			{
				var childtool = child as RibbonToolBaseControl;
				if ( childtool != null )
				{
					IKeyTipProvider provider = childtool as IKeyTipProvider;
					if ( provider != null )
					{
						providers.Add( provider );
					}


					IKeyTipContainer container = childtool as IKeyTipContainer;
					if ( container != null )
					{
						providers.AddRange( container.GetKeyTipProviders() );
					}
				}


				var childtabtool = child as Office2010ApplicationMenuTabToolControl;
				if ( childtabtool != null )
				{
					var tabtool = childtabtool as IKeyTipProvider;
					if ( tabtool != null )
					{
						providers.Add( tabtool );
					}


					IKeyTipContainer container = childtool as IKeyTipContainer;
					if ( container != null )
					{
						providers.AddRange( container.GetKeyTipProviders() );
					}
				}
			}


			return providers.ToArray();
		}

		/// <summary>
		/// Returns whether to take key tip value of the parent control.
		/// </summary>
		protected virtual Boolean ReuseParentKeyTips
		{
			get
			{
				return false;
			}
		}
		#endregion

		#endregion // IKeyTipContainer Members
	}
}
