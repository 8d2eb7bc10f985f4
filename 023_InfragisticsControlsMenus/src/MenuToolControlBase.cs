/*
 * Implements the shared behaviour of a ribbon tool that drops down a popup of child tools and can
 * also show an inline gallery preview. OnApplyTemplate looks up the template parts, rebuilds the
 * child controls from the tool's Items through RehydrateItemsPanel, and builds the gallery item
 * controls through SetupGallery. The IsDroppedDown setter is the central path: it opens or closes
 * the popup, sizes it, positions it against the page width, and raises Opening, Opened, Closing
 * and Closed. Each child control subscribes to its owner's OwnerMenuChildToolMouseEnter event, so
 * moving the pointer onto one child opens that child and closes its siblings. The natural
 * drop-down size is measured once and cached until ResetMenuSize or a column or collapse change
 * clears it, and the resize handle grows the panel starting from that cached size.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Collections.Generic;
using Infragistics.Controls.Menus.Primitives;
using System.Windows.Media;
using System.Windows.Controls.Primitives;
using System.Collections.Specialized;
using System.ComponentModel;
using Infragistics.AutomationPeers;
using Infragistics;

#pragma warning disable 1591
namespace Infragistics.Controls.Menus
{
	public abstract class MenuToolControlBase : RibbonToolControl
	{
		#region Member Variables

		/// <summary>
		/// Wrap panel from the template that lays out the inline gallery preview items, built by
		/// SetupGallery and kept in step by the collection-changed handlers.
		/// </summary>
		GalleryWrapPanel _galleryPreviewPanel;
		Grid _galleryPreviewContent;
		Grid _menuResizeHandle;
		Panel _itemsPanel;
		/// <summary>
		/// Popup from the template whose IsOpen is driven by IsDroppedDown; OnApplyTemplate
		/// replaces its child with _elementPopupRoot.
		/// </summary>
		Popup _popup;
		bool _isDroppedDown;
		/// <summary>
		/// True between the resize handle's mouse down and mouse up; MenuResizeHandle_MouseMove
		/// resizes the items panel only while this is set.
		/// </summary>
		bool _isResizeHandleGrabbed;
		FrameworkElement _popupRootElement;
		VerticalRibbonScrollViewer _itemsScrollViewer;
		VerticalGalleryScrollViewer _galleryPreviewScrollViewer;
		/// <summary>
		/// Pointer position and panel size captured when a resize drag starts; each mouse move adds
		/// the pointer delta to this starting size.
		/// </summary>
		Point _mousePosition;
		Size _originalPopupRootElementSize;
		/// <summary>
		/// Natural drop-down size measured on the first open. A zero width or height means it must
		/// be measured again on the next open. During a resize drag it is also the minimum height.
		/// </summary>
		Size _absoluteOriginalDropDownSize;
		Point _location;
		/// <summary>
		/// Snapshots of the gallery items and groups. A Reset notification carries no old items, so
		/// the collection-changed handlers use these lists to find the controls to remove.
		/// </summary>
		List<GalleryItem> _backupItems;
		List<GalleryItemGroup> _backupGroups;
		/// <summary>
		/// Canvas placed as the popup's child, with the template's Items element inside it, so the
		/// popup hosts the template content through this canvas.
		/// </summary>
		Canvas _elementPopupRoot;
		/// <summary>
		/// Set by Loaded and cleared by Unloaded; InvalidateElementOutofPopup does nothing while
		/// the control is unloaded.
		/// </summary>
		bool _isLoaded;
		/// <summary>
		/// Column count and collapsed state recorded at the last open. If either differs at the
		/// next open, the cached drop-down size is discarded and measured again.
		/// </summary>
		int? _previousPreferredColumns;
		bool _collapsedAtLastDropDown;

		#endregion

		#region Constructor

		/// <summary>
		/// Creates the backup lists up front so the collection-changed handlers and SetupGallery
		/// can use them before any template is applied.
		/// </summary>
		protected MenuToolControlBase()
		{
			_backupItems = new List<GalleryItem>();
			_backupGroups = new List<GalleryItemGroup>();
			this.SizeChanged += new SizeChangedEventHandler( MenuToolControlBase_SizeChanged );
			this.Loaded += new RoutedEventHandler( MenuToolControlBase_Loaded );
			this.Unloaded += new RoutedEventHandler( MenuToolControlBase_Unloaded );
		}

		#endregion

		#region Properties

		#region Public

		#region Overridden

        /// <summary>
        /// Gets value that indicates that this element is displaying content.
        /// </summary>
		public virtual bool IsOpen
		{
			// Public alias for IsDroppedDown, so reading or writing it goes through the full open
			// and close logic.
			get
			{
				return this.IsDroppedDown;
			}

			set
			{
				this.IsDroppedDown = value;
			}
		}

		protected override Size MeasureOverride( Size availableSize )
		{
			return base.MeasureOverride( availableSize );
		}
		#endregion // Overridden

		#endregion // Public

		#region Protected

		#region Internal

		/// <summary>
		/// Central open/close switch. Setting the same value again does nothing. Any change
		/// refreshes the visual state, and the open or close work runs only when a Tool is
		/// attached.
		/// </summary>
		protected internal virtual bool IsDroppedDown
		{
			get
			{
				return _isDroppedDown;

			}

			set
			{
				if ( _isDroppedDown != value )
				{
					_isDroppedDown = value;

					this.EnsureVisualState();

					if ( this.Tool != null )
					{
						if ( value )
						{
							// Opening is raised before the popup becomes visible, so handlers can
							// still adjust the content before it shows.
							this.OnOpening();

							if ( _popup != null )
							{
								_popup.IsOpen = true;
								this.InvalidateElementOutofPopup();
							}
							if ( this.GalleryToolControl != null )
							{
								if ( this.GalleryToolControl.GalleryToolPanel != null)
								{
									MenuToolBase menuTool = (MenuToolBase)this.Tool;
									GalleryTool galleryTool = menuTool.GalleryTool;

									// Gives the drop-down's gallery panel the same column count
									// the preview last showed, so the layout stays consistent. For
									// example, a preview that last measured 4 columns gives 4. If
									// the preview measured 0 columns, the tool's
									// PreferredDropDownColumns is used instead.
									int? columns = this.GalleryPreviewWrapPanel.ColumnsAtLastMeasure >= 1
										? this.GalleryPreviewWrapPanel.ColumnsAtLastMeasure
										: galleryTool.PreferredDropDownColumns;
									this.GalleryToolControl.GalleryToolPanel.SetValue( GalleryWrapPanel.PreferredColumnsProperty, columns );

									// The first part is true when the collapsed state differs from
									// the last open: last time not collapsed and now collapsed
									// gives !true == false, which is true. Either change discards
									// the cached size and returns the panel to automatic sizing.
									if ( (!IsCollapsed == _collapsedAtLastDropDown) || (_previousPreferredColumns != GalleryPreviewWrapPanel.ColumnsAtLastMeasure) )
									{
										_absoluteOriginalDropDownSize = new Size( 0, 0 );
										if ( _itemsPanel != null )
										{
											_itemsPanel.Width = double.NaN;
											_itemsPanel.Height = double.NaN;
										}
									}

									_collapsedAtLastDropDown = IsCollapsed;
									_previousPreferredColumns = GalleryPreviewWrapPanel.ColumnsAtLastMeasure;
								}
							}
							if ( _itemsPanel != null )
							{
								// First open, or open after a reset: measure unconstrained and
								// cache the natural size. Width comes from the popup root and
								// height from the items panel. Later opens reapply the cached
								// size, which also undoes any earlier resize drag.
								if ( this._absoluteOriginalDropDownSize.Width == 0 || this._absoluteOriginalDropDownSize.Height == 0 )
								{
									if ( _popupRootElement != null )
									{
										_popupRootElement.Measure( new Size( double.PositiveInfinity, double.PositiveInfinity ) );
										_itemsPanel.Measure( new Size( double.PositiveInfinity, double.PositiveInfinity ) );
										this._absoluteOriginalDropDownSize = new Size( _popupRootElement.DesiredSize.Width, _itemsPanel.DesiredSize.Height  );
									}
								}
								else
								{
									_itemsPanel.Width = this._absoluteOriginalDropDownSize.Width;
									_itemsPanel.Height = this._absoluteOriginalDropDownSize.Height;
									_itemsPanel.Measure( new Size( double.PositiveInfinity, double.PositiveInfinity ) );
								}
							}

							// In the application menu the submenu is laid over the recent items
							// area: it takes that container's size and is offset to its position
							// relative to this control.
							if ( this.Location == ToolLocation.ApplicationMenu )
							{
								FrameworkElement recentItems = this.Tool.Ribbon.ApplicationMenu.RecentItemsContainer;
								if ( recentItems != null )
								{
									if ( _itemsScrollViewer != null &&
										recentItems.ActualHeight > 0 )
									{
										// The scroll viewer gets the recent-items height less 30
										// and the width less 4. These sizes are applied only once
										// the container has been laid out with a non-zero height.
										_itemsScrollViewer.Height = recentItems.ActualHeight - 30;
										_itemsScrollViewer.Width = recentItems.ActualWidth - 4;
										_itemsPanel.Width = recentItems.ActualWidth - 4;
										_itemsScrollViewer.Measure( new Size( recentItems.ActualWidth, recentItems.ActualHeight - 30 ) );
									}
									else
									{
										_itemsPanel.Measure( new Size( double.PositiveInfinity, double.PositiveInfinity ) );
									}
										
									GeneralTransform gt = recentItems.TransformToVisual( this );
									Point offset = gt.Transform( new Point( 0, 0 ) );
									if ( _popupRootElement != null )
									{
										_popupRootElement.Height = recentItems.ActualHeight;
										_popupRootElement.Width = recentItems.ActualWidth;
									}
									if ( _popup != null )
									{
										_popup.VerticalOffset = offset.Y;
										_popup.HorizontalOffset = offset.X;
									}
								}
							}
							else
							{
								// A top-level menu, meaning one with no owner menu, first asks the
								// ribbon to close the other open drop-downs before registering
								// itself as the open one.
								if ( this.OwnerMenu == null && !this.IsChildOfApplicationMenu )
									this.Tool.Ribbon.CloseAllOpenDropwDownMenus( this.GroupControl == null || this.GroupControl.IsDroppedDown == false );

								double measuredWidth = this._itemsPanel.DesiredSize.Width;
								System.Windows.Interop.Content scope = System.Windows.Application.Current.Host.Content;
								double actualPageWidth = scope.ActualWidth;

								GeneralTransform gt = this.TransformToVisual( this.Tool.Ribbon );
								Point offset = gt.Transform( new Point( 0, 0 ) );
								double horizontalOffset = offset.X;

								if ( this.Tool.Ribbon != null )
									this.Tool.Ribbon.RegisterOpenDropDown( this );

								// When the page width or the measured menu width is still zero,
								// the setter returns here. OnOpened is then not raised and the
								// trailing measure at the end of the setter does not run.
								if ( actualPageWidth == 0 || measuredWidth == 0 )
									return;

								double adjustmentOffset = horizontalOffset;
								// Submenus open to the right of their parent item. Example: page
								// 1000, offset 700, item width 150, menu 200 gives
								// 700+150+200=1050, which exceeds 1000. The offset then becomes
								// 1000-(700+200)-5=95 and the popup drops below the item instead
								// of beside it.
								if ( this.Location == ToolLocation.Menu || this.Location == ToolLocation.ApplicationMenuSubmenu)
								{
									adjustmentOffset = this.ActualWidth;
									if ( actualPageWidth < horizontalOffset + adjustmentOffset + measuredWidth )
									{
										adjustmentOffset = actualPageWidth - ( horizontalOffset + measuredWidth );
										adjustmentOffset -= 5;
										_popup.VerticalOffset = this.ActualHeight;
									}
									else
									{
										_popup.VerticalOffset = 0;
									}

									_popup.HorizontalOffset = adjustmentOffset;
								}
								else
								{
									// Top-level drop-downs open below the control. Example: page
									// 1000, offset 900, menu 200 gives 1100, which exceeds 1000,
									// so the offset becomes 1000-1100-5=-105 and the popup shifts
									// left by 105. When the menu fits, the offset stays positive
									// and Math.Min clamps it to 0, aligning the popup with the
									// control's left edge.
									if ( actualPageWidth < horizontalOffset + measuredWidth )
									{
										adjustmentOffset = actualPageWidth - ( horizontalOffset + measuredWidth );
										adjustmentOffset -= 5;
									}

									if ( _popup != null )
									{
										_popup.VerticalOffset = this.ActualHeight;
										_popup.HorizontalOffset = Math.Min( adjustmentOffset, 0 );
									}
								}
							}

							this.OnOpened();
						}
						else
						{
							this.OnClosing();

							// Unregisters from the ribbon before hiding the popup, so the ribbon
							// no longer treats this menu as the open drop-down.
							if ( this.Tool.Ribbon != null )
								this.Tool.Ribbon.UnregisterOpenDropDown( this );

							if ( _popup != null )
							{
								_popup.IsOpen = false;
							}

							if ( _itemsPanel != null )
							{
								if ( _popupRootElement != null )
								{
									_popupRootElement.Measure( new Size( double.PositiveInfinity, double.PositiveInfinity ) );
								}

                                // Closes every child menu as well. Each child's own setter closes
                                // its children in turn, so the whole open chain below this menu
                                // collapses.
                                foreach (RibbonToolBaseControl itemsChild in _itemsPanel.Children)
								{
									MenuToolControlBase menuChild = itemsChild as MenuToolControlBase;
									if ( menuChild != null )
									{
										menuChild.IsDroppedDown = false;
										menuChild.IsMouseOver = false;
										menuChild.IsPressed = false;
									}
								}
							}

							this.OnClosed();
						}
					}
					// Remeasures the items panel after any state change so its desired size
					// reflects the current open or closed content.
					if ( _itemsPanel != null )
					{
						_itemsPanel.Measure( new Size( double.PositiveInfinity, double.PositiveInfinity ) );
					}
				}
			}
		}

		/// <summary>
		/// Location given to every child control: ApplicationMenuSubmenu for children of the
		/// application menu, Menu for all others.
		/// </summary>
		protected virtual ToolLocation ChildToolLocation
		{
			get
			{
				return this.Location == ToolLocation.ApplicationMenu
					? ToolLocation.ApplicationMenuSubmenu
					: ToolLocation.Menu;
			}
		}

		protected internal Panel ItemsPanel
		{
			get
			{
				return _itemsPanel;
			}
		}

		/// <summary>
		/// True only when the template supplied a preview grid and that grid is currently Visible,
		/// as set by the visual states chosen in EnsureVisualState.
		/// </summary>
		protected internal bool IsDisplayingGalleryPreview
		{
			get
			{
				return this._galleryPreviewContent != null && this._galleryPreviewContent.Visibility == Visibility.Visible;
			}
		}

		/// <summary>
		/// The loop returns on its first pass whenever an owner menu exists, so this is true
		/// exactly when OwnerMenu is not null.
		/// </summary>
		protected internal bool IsChildOfApplicationMenu
		{

			get
			{
				for ( MenuToolControlBase owner = this.OwnerMenu; owner != null; owner = owner.OwnerMenu )
				{
					if ( owner != null )
						return true;
				}

				return false;
			}
		}

		protected internal XamRibbonGroup GalleryToolParentGroup { get; set; }

		protected internal GalleryWrapPanel GalleryPreviewWrapPanel
		{
			get
			{
				return this._galleryPreviewPanel;
			}
		}

		protected internal GalleryToolControl GalleryToolControl { get; set; }

		protected internal Grid GalleryPreviewContent
		{
			get
			{
				return _galleryPreviewContent;
			}
		}
		#endregion // Internal

		#endregion //Protected

        internal bool IsLoaded
        {
            get { return _isLoaded; }
        }

		internal bool IsCollapsed { get; set; }

		#endregion //Properties

		#region Methods

		#region Internal

		/// <summary>
		/// With bubble set, the owner chain is closed from this menu upward through recursive
		/// calls. A menu located in the application menu also closes the ribbon's application menu.
		/// This menu is closed last in every case.
		/// </summary>
		internal void CloseDropDown( bool bubble )
		{
			if ( bubble )
			{
				if ( this.OwnerMenu != null )
				{
					this.OwnerMenu.CloseDropDown( bubble );
					this.OwnerMenu.IsMouseOver = false;
					this.OwnerMenu.IsPressed = false;
				}

				if ( this.Location == ToolLocation.ApplicationMenu && this.Tool.Ribbon != null )
					this.Tool.Ribbon.ApplicationMenu.IsOpen = false;
			}

			this.IsDroppedDown = false;
			this.IsMouseOver = false;
			this.IsPressed = false;
		}

		/// <summary>
		/// Zeroing the cached size makes the next open measure the natural size again, and NaN
		/// returns the items panel to automatic sizing.
		/// </summary>
		internal void ResetMenuSize()
		{
			_absoluteOriginalDropDownSize = new Size();
			if ( _itemsPanel != null )
			{
				_itemsPanel.Width = double.NaN;
				_itemsPanel.Height = double.NaN;
			}
		}
		#endregion //Internal

		#region Protected

		/// <summary>
		/// Only acts while the control is loaded, dropped down and has a popup. Ordinary locations
		/// make the ribbon's ElementOutofPopup visible, returning early if it already is;
		/// application-menu locations collapse it.
		/// </summary>
		protected virtual void InvalidateElementOutofPopup()
		{
			if ( this._isLoaded && this.IsDroppedDown && this._popup != null )
			{
				if ( this.Location != ToolLocation.ApplicationMenu && this.Location != ToolLocation.ApplicationMenu2010 && this.Location != ToolLocation.ApplicationMenuSubmenu)
				{
					if ( this.Tool.Ribbon.ElementOutofPopup.Visibility == Visibility.Visible )
						return;
					this.Tool.Ribbon.ElementOutofPopup.Visibility = Visibility.Visible;
				}
				else
				{
					this.Tool.Ribbon.ElementOutofPopup.Visibility = Visibility.Collapsed;
				}
			}
		}

		/// <summary>
		/// Detaches the old child controls first, clearing their Tool and their MouseEnter handler,
		/// then rebuilds one control per item in the tool's Items.
		/// </summary>
		private void RehydrateItemsPanel()
		{
			if ( _itemsPanel != null )
			{
                foreach (RibbonToolBaseControl control in _itemsPanel.Children)
				{
					control.Tool = null;

					if ( control is RibbonToolControl )
						control.MouseEnter -= new MouseEventHandler( ToolControl_MouseEnter );
				}

				_itemsPanel.Children.Clear();

				if ( this.Tool != null )
				{
					RibbonToolBaseControl control;

					RibbonToolCollection buttonToolItemsCollection = ( (MenuToolBase)this.Tool ).Items;
					foreach ( RibbonToolBase item in buttonToolItemsCollection )
					{
						// Group and Ribbon are copied onto each item before GetToolControl, so the
						// control it returns already belongs to this menu's group and ribbon.
						item.Group = this.Tool.Group;
						item.Ribbon = this.Tool.Ribbon;

						control = item.GetToolControl();

						GalleryToolControl galleryToolControl = control as GalleryToolControl;
						if ( galleryToolControl != null )
						{
							// When several gallery controls are present, the last one in Items is
							// the one kept in GalleryToolControl.
							this.GalleryToolControl = galleryToolControl;
							galleryToolControl.MenuToolControl = this;
						}

						GalleryTool tempGalleryTool = item as GalleryTool;
						if ( tempGalleryTool != null )
							tempGalleryTool.HostingMenuTool = (MenuToolBase)this.Tool;

						control.Location = this.ChildToolLocation;
						control.OwnerMenu = this;
						control.GroupControl = this.GroupControl;

						// Hooks MouseEnter on child tool controls so that entering a child raises
						// OwnerMenuChildToolMouseEnter, which opens that child and closes its
						// siblings.
						if ( control is RibbonToolControl )
							control.MouseEnter += new MouseEventHandler( ToolControl_MouseEnter );

						// A control that already has a parent is not added here.
						if ( control.Parent == null )
							_itemsPanel.Children.Add( control );
					}
				}
			}
		}

		/// <summary>
		/// Toggles the drop-down from the gallery preview. It acts when there is no preview scroll
		/// viewer, the viewer says a drop-down is needed, no preview is shown, or forceIt is set.
		/// Keyboard activation passes true; a mouse click on the preview passes false.
		/// </summary>
		private void OpenGalleryDropDown( bool forceIt )
		{
			//Gallery doesn't have a scrollbar.  No dropdown necessary
			if ( this._galleryPreviewScrollViewer == null || this._galleryPreviewScrollViewer.ShouldDisplayDropdown  || this.IsDisplayingGalleryPreview == false || forceIt )
			{
				IsDroppedDown = !IsDroppedDown;
				if ( _popup != null )
				{
					_popup.VerticalOffset = 5;

					//#582 - this ensures that the popup isn't cut off by the gallery widths
					this._itemsPanel.Width = _galleryPreviewScrollViewer.DesiredSize.Width;
					if ( this.GalleryToolControl!= null && this.GalleryToolControl.GalleryToolPanel != null )
					{
						// After the panel width changes, the gallery panel and the items panel are
						// invalidated and measured again unconstrained, so the new width takes
						// effect straight away.
						this.GalleryToolControl.GalleryToolPanel.InvalidateMeasure();
						this.GalleryToolControl.GalleryToolPanel.Measure( new Size( double.PositiveInfinity, double.PositiveInfinity ) );
					}
					this._itemsPanel.InvalidateMeasure();
					this._itemsPanel.Measure( new Size( double.PositiveInfinity, double.PositiveInfinity ) );
				}
				base.OnToolMouseLeftButtonDown();
			}
		}

		/// <summary>
		/// Keyboard and activation entry point. While the gallery preview is visible it opens the
		/// gallery drop-down path; otherwise it only opens, and never toggles closed.
		/// </summary>
		private void OpenMenu(bool forceGalleryOpen)
		{
			//if the gallery preview is open we'll open the gallery dropdown instead
			if(this.IsDisplayingGalleryPreview)
			{
				//Gallery doesn't have a scrollbar.  No dropdown necesssary
				this.OpenGalleryDropDown(forceGalleryOpen);
			}
			else
			{
				IsDroppedDown = true;
			}
		}

		/// <summary>
		/// Rebuilds the preview panel's children from the menu tool's gallery. It clears the
		/// current children and detaches the gallery handlers before any item controls are created
		/// again.
		/// </summary>
		private void SetupGallery()
		{
			if ( _galleryPreviewPanel != null )
			{
				MenuToolBase menuTool = (MenuToolBase)this.Tool;
				if ( menuTool == null )
					return;

				_galleryPreviewPanel.Children.Clear();

				if ( menuTool.GalleryTool != null )
				{
					menuTool.GalleryTool.PropertyChanged -= new PropertyChangedEventHandler( GalleryTool_PropertyChanged );
					menuTool.GalleryTool.Items.CollectionChanged -= new NotifyCollectionChangedEventHandler( GalleryItems_CollectionChanged );
					menuTool.GalleryTool.Groups.CollectionChanged -= new NotifyCollectionChangedEventHandler( Groups_CollectionChanged );
					menuTool.GalleryTool.Settings.PropertyChanged -= new PropertyChangedEventHandler( Settings_PropertyChanged );
					menuTool.GalleryTool.ItemSelected -= new EventHandler<GalleryToolEventArgs>( GalleryTool_ItemSelected );
				}

				menuTool.GalleryTool = null;
				if ( menuTool.GalleryTool != null )
				{
					menuTool.GalleryTool.PropertyChanged += new PropertyChangedEventHandler( GalleryTool_PropertyChanged );
					menuTool.GalleryTool.Items.CollectionChanged += new NotifyCollectionChangedEventHandler( GalleryItems_CollectionChanged );
					menuTool.GalleryTool.Groups.CollectionChanged += new NotifyCollectionChangedEventHandler( Groups_CollectionChanged );
					menuTool.GalleryTool.Settings.PropertyChanged += new PropertyChangedEventHandler( Settings_PropertyChanged );
					menuTool.GalleryTool.ItemSelected += new EventHandler<GalleryToolEventArgs>( GalleryTool_ItemSelected );

					// An expanded group uses the tool's min and max preview columns. Otherwise
					// only MaxColumns is set: it takes MaxPreviewColumns, or 1 when
					// MinPreviewColumns is 0. For example, Min 0 and Max 5 give 1, while Min 2 and
					// Max 5 give 5.
					if ( this.GroupControl != null && !this.GroupControl.IsCollapsed )
					{
						_galleryPreviewPanel.MaxColumns = menuTool.GalleryTool.MaxPreviewColumns;
						_galleryPreviewPanel.MinColumns = menuTool.GalleryTool.MinPreviewColumns;
					}
					else
					{
						_galleryPreviewPanel.MaxColumns = menuTool.GalleryTool.MinPreviewColumns != 0 ? menuTool.GalleryTool.MaxPreviewColumns : 1;
					}

					if ( this.GalleryToolParentGroup != null )
					{
						this.GalleryToolParentGroup.RegisterMenu( this );
					}

					// A grouped gallery builds controls from each group's items; otherwise the
					// flat Items list is used. Each control is registered with the gallery tool so
					// ResolveGalleryItemControl can find it again when items are removed.
					if ( menuTool.GalleryTool.Groups.Count > 0 )
					{
						foreach ( GalleryItemGroup group in menuTool.GalleryTool.Groups )
						{
							_backupGroups.Add( group );
							// Removing the handler before adding it keeps a group from getting two
							// subscriptions when SetupGallery runs again.
							group.GalleryItems.CollectionChanged -= new NotifyCollectionChangedEventHandler( GalleryItems_CollectionChanged );
							group.GalleryItems.CollectionChanged += new NotifyCollectionChangedEventHandler( GalleryItems_CollectionChanged );
							foreach ( GalleryItem item in group.GalleryItems )
							{
								item.GalleryTool = menuTool.GalleryTool;

								GalleryItemControl control = item.GetGalleryItemControl();
								control.GalleryTool = menuTool.GalleryTool;
								control.OwnerGalleryItemGroup = group;
								control.Location = ToolLocation.RibbonGroup;

								control.OwnerMenu = this;
								item.GalleryTool.RegisterGalleryItemControl( item, control );
								this._galleryPreviewPanel.Children.Add( control );
							}
						}
					}
					else
					{
						_backupItems.Clear();
						foreach ( GalleryItem item in menuTool.GalleryTool.Items )
						{
							_backupItems.Add( item );
							item.GalleryTool = menuTool.GalleryTool;
							GalleryItemControl control = item.GetGalleryItemControl();
							control.GalleryTool = menuTool.GalleryTool;
							control.Location = ToolLocation.RibbonGroup;
							control.OwnerMenu = this;
							item.GalleryTool.RegisterGalleryItemControl( item, control );
							this._galleryPreviewPanel.Children.Add( control );
						}
					}
				}

				this.EnsureVisualState();
			}
		}
		#endregion //Protected

		#region Protected
		/// <summary>
		/// Sets several independent visual state groups in turn: size or layout, open or closed,
		/// gallery or no gallery, and common state. It then asks the command manager to re-query
		/// add-to-QAT commands.
		/// </summary>
		protected internal override void EnsureVisualState()
		{
			if ( this.Tool != null )
			{
				RibbonTool RibbonTool = (RibbonTool)this.Tool;
				MenuToolBase ButtonToolBase = this.Tool as MenuToolBase;

				bool showGallery = false;
				// The inline preview is shown only in a ribbon group when the tool has a gallery
				// that wants a preview, and the last measure fitted at least MinPreviewColumns
				// (and more than zero). For example, 3 columns fitted against a minimum of 4 shows
				// the Large state instead.
				if ( this.Location == ToolLocation.RibbonGroup &&
					ButtonToolBase != null &&
					ButtonToolBase.GalleryTool != null &&
					ButtonToolBase.ShouldDisplayGalleryPreview &&
					this.GalleryPreviewWrapPanel != null &&
					GalleryPreviewWrapPanel.ColumnsAtLastMeasure != 0 &&
					GalleryPreviewWrapPanel.ColumnsAtLastMeasure >= ButtonToolBase.GalleryTool.MinPreviewColumns )
				{
					showGallery = true;
				}

				if ( this.Location == ToolLocation.ApplicationMenu || this.Location == ToolLocation.ApplicationMenuSubmenu )
				{
					if ( string.IsNullOrEmpty( RibbonTool.Description ) )
					{
						VisualStateManager.GoToState( this, "ApplicationMenu", false );
					}
					else
					{
						VisualStateManager.GoToState( this, "ApplicationMenuWithDescription", false );
					}
				}
				else if ( this.Location == ToolLocation.QuickAccessToolbar )
                    VisualStateManager.GoToState( this, "Small", false );
				else if ( this.Location == ToolLocation.Menu )
				{
					if ( string.IsNullOrEmpty( RibbonTool.Description ) )
					{
						VisualStateManager.GoToState( this, "Menu", false );
					}
					else
					{
						VisualStateManager.GoToState( this, "MenuWithDescription", false );
					}
				}
				else
				{
					switch ( this.SizingMode )
					{
						case RibbonToolSizingMode.ImageOnly :
							VisualStateManager.GoToState( this, "Small", false );
							break;

						case RibbonToolSizingMode.ImageAndTextNormal :
							VisualStateManager.GoToState( this, "Medium", false );
							break;

						default :
							if ( showGallery )
								VisualStateManager.GoToState( this, "GalleryPreview", true );
							else
								VisualStateManager.GoToState( this, "Large", false );
							break;
					}
				}

				// Open and closed states are set only for an enabled tool that has child items. An
				// empty menu never gets an Open state.
				if ( ( (RibbonTool)this.Tool ).IsEnabled
					&& _itemsPanel != null
					&& _itemsPanel.Children.Count > 0
					  )

				{
					if ( this.IsDroppedDown )
					{
						if ( this.Location == ToolLocation.ApplicationMenu )
						{
							VisualStateManager.GoToState( this, "OpenApplicationSubMenu", true );
						}
						else
						{
							VisualStateManager.GoToState( this, "Open", true );
						}
					}
					else if ( this.Location == ToolLocation.ApplicationMenu )
					{
						VisualStateManager.GoToState( this, "ClosedAppSubMenu", true );
					}
					else
					{
						VisualStateManager.GoToState( this, "Closed", true );
					}
				}

				if ( ButtonToolBase.GalleryTool != null && ButtonToolBase.GalleryTool.AllowResizeDropDown )
					VisualStateManager.GoToState( this, "Gallery", false );
				else
					VisualStateManager.GoToState( this, "NoGallery", false );

				// An empty items panel shows Disabled even when the tool itself is enabled.
				if ( !RibbonTool.IsEnabled || ( _itemsPanel != null && _itemsPanel.Children.Count == 0 ) )
				{
					VisualStateManager.GoToState( this, "Disabled", true );
				}
				else if ( this.IsDroppedDown || this.IsPressed || this.IsMouseOver )
				{
					this.EnsureDropDownState();
				}
				else
				{
					VisualStateManager.GoToState( this, "Normal", true );
				}

				//Need to reevaluate the QAT if we can add ourselves to it.  This happens when we were expanded/collapsed.
				CommandSourceManager.NotifyCanExecuteChanged( typeof( AddToQATCommand ) );
			}
		}

		/// <summary>
		/// Called only when the control is dropped down, pressed or hovered. A top-level tool shows
		/// Pressed for open or pressed and MouseOver for hover. A submenu item shows MouseOver
		/// while open or hovered, and Normal when it is only pressed.
		/// </summary>
		protected virtual void EnsureDropDownState()
		{
			if ( ! this.IsSubmenuTool )
			{
				if ( this.IsDroppedDown  || this.IsPressed )
				{
					VisualStateManager.GoToState( this, "Pressed", true );
					return;
				}

				if ( this.IsMouseOver )
				{
					VisualStateManager.GoToState( this, "MouseOver", true );
					return;
				}
			}
			else
			{
				if ( this.IsMouseOver || this.IsDroppedDown )
				{
					VisualStateManager.GoToState( this, "MouseOver", true );
					return;
				}

				VisualStateManager.GoToState( this, "Normal", true );
			}
		}

		/// <summary>
		/// Detaches everything wired to the previous template parts before fetching the new ones,
		/// so a re-applied template does not leave handlers on discarded elements. The items panel
		/// is rebuilt before the gallery is set up.
		/// </summary>
		public override void OnApplyTemplate()
		{
			base.OnApplyTemplate();

			if ( _itemsPanel != null )
				_itemsPanel.Children.Clear();

			_itemsPanel = this.GetTemplateChild( "ItemsPanel" ) as Panel;
			if ( _itemsPanel != null )
				this.RehydrateItemsPanel();

			MenuToolBase menuBase = (MenuToolBase)this.Tool;
			if ( menuBase != null )
				this.IsEnabled = menuBase.IsEnabled;

			if(this._galleryPreviewPanel != null)
			{
				_galleryPreviewPanel.Children.Clear();
				this._galleryPreviewPanel.MenuToolControl = null;
			}

			_galleryPreviewPanel = this.GetTemplateChild( "GalleryPreviewPanel" ) as GalleryWrapPanel;
			if ( _galleryPreviewPanel != null && this.Tool != null )
			{
				this._galleryPreviewPanel.MenuToolControl = this;
				this.SetupGallery();
			}

			if ( _menuResizeHandle != null )
			{
				_menuResizeHandle.MouseLeftButtonDown -= new MouseButtonEventHandler( this.MenuResizeHandle_MouseLeftButtonDown );
				_menuResizeHandle.MouseLeftButtonUp -= new MouseButtonEventHandler( this.MenuResizeHandle_MouseLeftButtonUp );
				_menuResizeHandle.MouseMove -= new MouseEventHandler( this.MenuResizeHandle_MouseMove );
			}

			_menuResizeHandle = this.GetTemplateChild( "ResizeHandle" ) as Grid;
			if ( _menuResizeHandle != null )
			{
				_menuResizeHandle.MouseLeftButtonDown += new MouseButtonEventHandler( this.MenuResizeHandle_MouseLeftButtonDown );
				_menuResizeHandle.MouseLeftButtonUp += new MouseButtonEventHandler( this.MenuResizeHandle_MouseLeftButtonUp );
				_menuResizeHandle.MouseMove += new MouseEventHandler( this.MenuResizeHandle_MouseMove );
			}

			if ( _galleryPreviewScrollViewer != null )
				_galleryPreviewScrollViewer.RemoveHandler( UIElement.MouseLeftButtonDownEvent, new MouseButtonEventHandler( GalleryPreviewScrollViewer_MouseLeftButtonDown ) );

			_galleryPreviewScrollViewer = this.GetTemplateChild( "GalleryPreviewScrollViewer" ) as VerticalGalleryScrollViewer;
			if ( _galleryPreviewScrollViewer != null )
			{
				_galleryPreviewScrollViewer.RemoveHandler( UIElement.MouseLeftButtonDownEvent, new MouseButtonEventHandler( GalleryPreviewScrollViewer_MouseLeftButtonDown ) );
				// Registered with handledEventsToo set to true, so the click still reaches this
				// handler when a child element has marked it handled. The preceding RemoveHandler
				// keeps it from being added twice.
				_galleryPreviewScrollViewer.AddHandler( UIElement.MouseLeftButtonDownEvent, new MouseButtonEventHandler( this.GalleryPreviewScrollViewer_MouseLeftButtonDown ), true );
			}

			_galleryPreviewContent = this.GetTemplateChild( "GalleryPreviewContent" ) as Grid;

			_popup = this.GetTemplateChild( "Popup" ) as Popup;

			if ( _popupRootElement != null )
				_popupRootElement.RemoveHandler( Control.MouseLeftButtonDownEvent, new MouseButtonEventHandler( Popup_MouseLeftButtonDown ) );

			_popupRootElement = this.GetTemplateChild( "Items" ) as FrameworkElement;
			if ( _popupRootElement != null )
			{
				_popupRootElement.RemoveHandler( Control.MouseLeftButtonDownEvent, new MouseButtonEventHandler( Popup_MouseLeftButtonDown ) );
				_popupRootElement.AddHandler( Control.MouseLeftButtonDownEvent, new MouseButtonEventHandler( this.Popup_MouseLeftButtonDown ), true );

				// The template's Items element is placed inside a new canvas that becomes the
				// popup's child, replacing whatever child the popup had.
				_elementPopupRoot = new Canvas();
				_popup.Child = _elementPopupRoot;
				_elementPopupRoot.Children.Add( _popupRootElement );
			}

            if (_itemsScrollViewer != null)
                _itemsScrollViewer.OwnerMenu = null;

            _itemsScrollViewer = GetTemplateChild( "ItemsScrollViewer" ) as VerticalRibbonScrollViewer;
			if ( _itemsScrollViewer != null )
				_itemsScrollViewer.OwnerMenu = this;

			this.EnsureVisualState();
		}
		
		protected override System.Windows.Automation.Peers.AutomationPeer OnCreateAutomationPeer()
		{
			return new MenuToolControlAutomationPeer( this );
		}

		protected override void OnRootVisualMouseLeftButtonDown()
		{
			base.OnRootVisualMouseLeftButtonDown();

			// A click anywhere in the root visual closes the drop-down unless the pointer is over
			// this control, so clicking the control itself is left to the button-up handler.
			if ( !this.IsMouseOver )
			{
				this.IsDroppedDown = false;
			}
		}

		protected override void OnToolMouseLeftButtonUp()
		{
			if ( !this.IsSubmenuTool )
			{
				// A top-level tool toggles its drop-down on button up, but only after a press,
				// with child items present, and no preview showing. The preview opens through its
				// scroll viewer's button-down handler instead.
				if ( this.IsPressed &&
					this._itemsPanel != null &&
					this._itemsPanel.Children.Count > 0 &&
					!this.IsDisplayingGalleryPreview )
				{
					IsDroppedDown = !IsDroppedDown;
				}

				if ( this._galleryPreviewPanel != null )
				{
					// Refreshes every preview item control and every control registered for the
					// grouped items, so their selection visuals match after the click.
					foreach (GalleryItemControl control in this._galleryPreviewPanel.Children)
					{
						control.EnsureVisualState();
					}
				}

				MenuToolBase menuBase = this.Tool as MenuToolBase;
				if ( menuBase != null && menuBase.GalleryTool != null )
				{
					foreach ( GalleryItemGroup groupItem in menuBase.GalleryTool.Groups )
					{
						foreach ( GalleryItem item in groupItem.GalleryItems )
						{
							foreach ( GalleryItemControl control in item.GalleryTool.ResolveGalleryItemControl( item ) )
							{
								control.EnsureVisualState();
							}
						}
					}
				}
			}

			base.OnToolMouseLeftButtonUp();
		}

		protected override bool CloseSubmenuOnClick
		{
			get
			{
				// A menu with children stays open when clicked; an empty one closes its submenu
				// like an ordinary button.
				return this._itemsPanel == null || this._itemsPanel.Children.Count == 0;
			}
		}
		#endregion //Protected

		#region Internal

		#region Event Callback Overrides

		/// <summary>
		/// Items inside another menu skip the base hover handling; their IsMouseOver is set by the
		/// owner's child mouse-enter event instead.
		/// </summary>
		protected override void OnMouseEnter( MouseEventArgs e )
		{
			if ( this.OwnerMenu == null )
				base.OnMouseEnter( e );
		}

		protected override void OnMouseLeave( MouseEventArgs e )
		{
			if ( this.OwnerMenu == null )
				base.OnMouseLeave( e );

			// Leaving the control resets the gallery control's activation delay, so the next hover
			// over the gallery starts with its initial delay.
			if ( this.GalleryToolControl != null )
				this.GalleryToolControl.ResetUseActivationInitialActionDelay();
		}

		internal override MenuToolControlBase OwnerMenu
		{
			get
			{
				return base.OwnerMenu;
			}
			set
			{
				// When a different, non-null owner is assigned, this control subscribes to that
				// owner's child mouse-enter event, which drives sibling open and close.
				if ( value != base.OwnerMenu )
					if ( value != null )
						value.OwnerMenuChildToolMouseEnter += new EventHandler<EventArgs>( this.MenuToolControlBase_OwnerMenuChildToolMouseEnter );
				base.OwnerMenu = value;
			}
		}

		protected override void OnToolPropertyChanged( string propertyName )
		{
			base.OnToolPropertyChanged( propertyName );

			// Only an Items change rebuilds the child controls; other property changes are handled
			// by the base class.
			if ( propertyName == "Items" )
				this.RehydrateItemsPanel();
		}
		#endregion //Event Callback Overrides

		#endregion //Internal

		#region Overrides

		protected override UIElement AdornedElement
		{
			get
			{
				// While the preview is shown, key tips attach to the preview's drop-down button
				// rather than to the whole control.
				if ( IsDisplayingGalleryPreview )
					return this._galleryPreviewScrollViewer.DropDownButton;
				return base.AdornedElement;
			}
		}

		protected override Point KeyTipLocation
		{
			get
			{
				string key = ( (IKeyTipProvider)this ).KeyTipValueResolved;

				if ( IsDisplayingGalleryPreview )
				{
					GeneralTransform gt = this.AdornedElement.TransformToVisual( Application.Current.RootVisual );

					_location = gt.Transform( new Point( 0, 0 ) );
					// Centres the key tip horizontally under the adorned element. For example, a
					// 20-wide button and a 12-wide tip move X by 10-6=4, and Y moves to the
					// element's bottom edge.
					_location.X += AdornedElement.DesiredSize.Width / 2 - Tool.Ribbon.KeyTipManager.GetKeyTipWidth( key ) / 2;
					_location.Y += AdornedElement.DesiredSize.Height;

					return _location;
				}
				else
				{
					return base.KeyTipLocation;
				}
			}
		}

		/// <summary>
		/// Keyboard activation. Inside a collapsed group that is not yet open, the group is
		/// activated first, and this menu is activated again on the group's next layout pass.
		/// Otherwise the menu is opened directly. The return value reports whether it ended up
		/// open.
		/// </summary>
		protected override bool Activate()
		{
			Tool.Ribbon.ClearKeyInput();

			bool doNext = false;

			if ( this.IsEnabled )
			{
				if ( this.GroupControl != null )
				{
					if ( this.GroupControl.IsCollapsed )
					{
						if ( this.GroupControl.IsDroppedDown == false )
						{
							Tool.Ribbon.KeyTipManager.ActivateKeyTipProvider( this.GroupControl );
							((FrameworkElement)this.GroupControl).LayoutUpdated += GroupControl_LayoutUpdated;
						}
						else
						{
							doNext = true;
						}
					}
					else
					{
						doNext = true;
					}
				}
				else
				{
					doNext = true;
				}

				if ( doNext )
				{
					this.OpenMenu(true);
				}

				this.RaiseToolClick();
			}
			
			return this.IsDroppedDown;
		}

		/// <summary>
		/// One-shot handler: it unsubscribes itself before activating this menu, so it runs once
		/// for each collapsed-group activation.
		/// </summary>
		void GroupControl_LayoutUpdated( object sender, EventArgs e )
		{
			((FrameworkElement)this.GroupControl).LayoutUpdated -= GroupControl_LayoutUpdated;
			Tool.Ribbon.KeyTipManager.ActivateKeyTipProvider( this );
		}

		protected override bool Deactivate()
		{
			this.IsDroppedDown = false;
			// Reports success when the drop-down is closed after the request.
			return !IsDroppedDown;
		}

		/// <summary>
		/// A closed menu offers no key tips. An open one returns each child that provides key tips,
		/// followed directly by the providers of any child that is itself a container, in one flat
		/// list.
		/// </summary>
		protected override IKeyTipProvider[] GetKeyTipProviders()
		{
			List<IKeyTipProvider> providers = new List<IKeyTipProvider>();

			if ( !this.IsDroppedDown )
			{
				return providers.ToArray();
			}

			foreach ( RibbonToolBaseControl control in this.ItemsPanel.Children )
			{
				IKeyTipProvider np = control as IKeyTipProvider;

				if ( np != null )
				{
					providers.Add( np );
				}

				IKeyTipContainer ntc = control as IKeyTipContainer;

				if ( ntc != null  )
				{
					providers.AddRange( ntc.GetKeyTipProviders() );
				}
			}

			return providers.ToArray();
		}

		protected override IKeyTipContainer GetContainer()
		{
			return this;
		}

		/// <summary>
		/// Clicks are raised only for an enabled menu tool with at least one child control.
		/// </summary>
		protected internal override void RaiseToolClick()
		{
			var menuTool = ( Tool as MenuToolBase );
			if ( menuTool != null )
			{
				if ( ( ( RibbonTool )menuTool ).IsEnabled && this.ItemsPanel != null && this.ItemsPanel.Children.Count > 0 )
				{
					base.RaiseToolClick();
				}
			}
		}

		protected override bool IsKeyTipEnabled
		{
			get
			{
				// Key tips are enabled only when the tool has items and the control is enabled; an
				// empty menu gets no key tip.
				if ( ( (MenuToolBase)Tool ).Items.Count > 0 && IsEnabled )
				{
					return true;
				}

				return false;
			}
		}

		/// <summary>
		/// Moves the property and Items subscriptions from the previous tool to the new one, so
		/// only the current tool drives this control.
		/// </summary>
		protected override void OnToolChanged( RibbonToolBase previousTool )
		{
			MenuToolBase oldTool = previousTool as MenuToolBase;

			if ( oldTool != null )
			{
				oldTool.PropertyChanged -= new PropertyChangedEventHandler( MenuTool_PropertyChanged );
				oldTool.Items.CollectionChanged -= new NotifyCollectionChangedEventHandler( MenuItems_CollectionChanged );
			}

			MenuToolBase menuTool = this.Tool as MenuToolBase;
			if ( menuTool != null )
			{
				menuTool.PropertyChanged += new PropertyChangedEventHandler( MenuTool_PropertyChanged );
				menuTool.Items.CollectionChanged += new NotifyCollectionChangedEventHandler( MenuItems_CollectionChanged );
			}
		}

		protected override void OnToolChanging( RibbonToolBase newTool )
		{
            // Removing the tool closes the drop-down while the old Tool is still attached, so the
            // closing work in IsDroppedDown can still run.
            if (newTool == null)
            {
                IsDroppedDown = false;
            }
		}
		#endregion //Overrides

		#endregion //Methods

		#region Events

		/// <summary>
		/// Raised by ToolControl_MouseEnter with the child that was entered as sender; each child
		/// of this menu subscribes through its OwnerMenu setter.
		/// </summary>
		internal event EventHandler<EventArgs> OwnerMenuChildToolMouseEnter;

		/// <summary>
		/// Occurs before displaying the dropdown menu.
		/// </summary>
		public event EventHandler<RibbonToolEventArgs> Opening;

		/// <summary>
		/// Raises the Opening event.
		/// </summary>
		protected virtual void OnOpening()
		{
			// The control's own event is raised first, then the tool's matching method. The same
			// order is used for Opened, Closing and Closed.
			if ( Opening != null )
				Opening( this, new RibbonToolEventArgs() { Tool = Tool } );


			
			var toolControlOwner = Tool as MenuToolBase;
			if ( toolControlOwner != null )
				toolControlOwner.OnOpening();

		}

		/// <summary>
		/// Occurs after displaying the dropdown menu.
		/// </summary>
		public event EventHandler<RibbonToolEventArgs> Opened;

		/// <summary>
		/// Raises the Opened event.
		/// </summary>
		protected virtual void OnOpened()
		{
			if ( Opened != null )
				Opened( this, new RibbonToolEventArgs() { Tool = Tool } );

			var toolControlOwner = Tool as MenuToolBase;
			if ( toolControlOwner != null )
				toolControlOwner.OnOpened();
		}

		/// <summary>
		/// Occurs before the visual container closes.
		/// </summary>
		public event EventHandler<RibbonToolEventArgs> Closing;

		/// <summary>
		/// Raises the Closing event
		/// </summary>
		protected virtual void OnClosing()
		{
			if ( Closing != null )
				Closing( this, new RibbonToolEventArgs() { Tool = Tool } );

			var toolControlOwner = Tool as MenuToolBase;
			if ( toolControlOwner != null )
				toolControlOwner.OnClosing();
		}

		/// <summary>
		/// Occurs after the visual container has closed
		/// </summary>
		public event EventHandler<RibbonToolEventArgs> Closed;

		/// <summary>
		/// Raises the Closed event.
		/// </summary>
		protected virtual void OnClosed()
		{
			if ( Closed != null )
				Closed( this, new RibbonToolEventArgs() { Tool = Tool } );

			var toolControlOwner = Tool as MenuToolBase;
			if ( toolControlOwner != null )
				toolControlOwner.OnClosed();
		}
		#endregion //Events

		#region Events Callbacks

		/// <param name="sender">The control that sent the message.</param>
		/// <param name="e">The Event Args</param>
		private void MenuToolControlBase_OwnerMenuChildToolMouseEnter( object sender, EventArgs e )
		{
			// Every child of the menu receives this event. The child that was entered opens itself
			// and takes keyboard focus away from key tip mode by returning the ribbon to Normal.
			// Every other child closes and clears its hover state.
			if ( sender == this )
			{
				this.IsMouseOver = true;
				this.IsDroppedDown = true;
				if ( Tool.Ribbon.GetMode() == RibbonMode.KeyTipsActive ||
					Tool.Ribbon.GetMode() == RibbonMode.KeyTipsPending )
				{
					Tool.Ribbon.SetMode( RibbonMode.Normal );
				}
			}
			else
			{
				this.IsMouseOver = false;
				this.IsDroppedDown = false;
			}
		}

		/// <summary>
		/// Forwards a child's mouse enter, with that child as sender, to all children subscribed to
		/// this menu.
		/// </summary>
		void ToolControl_MouseEnter( object sender, MouseEventArgs e )
		{
			if ( this.OwnerMenuChildToolMouseEnter != null )
				this.OwnerMenuChildToolMouseEnter( sender, EventArgs.Empty );
		}
		private void MenuResizeHandle_MouseMove( object sender, MouseEventArgs e )
		{
	        if (_isResizeHandleGrabbed)
	        {
		        double deltaY = 0;
		        double deltaX = 0;
		        // New size is the starting size plus the pointer movement since the drag began.
		        // For example, a starting height of 300 dragged down 50 gives 350. A drag up 100
		        // gives 200, which is below a natural height of 250, so the height stays at 250.
		        deltaY = e.GetPosition(null).Y - this._mousePosition.Y + this._originalPopupRootElementSize.Height;
		        deltaX = e.GetPosition(null).X - this._mousePosition.X + this._originalPopupRootElementSize.Width;
		        if (deltaY > this._absoluteOriginalDropDownSize.Height )
			        this._itemsPanel.Height = deltaY;
		        else
			        this._itemsPanel.Height = this._absoluteOriginalDropDownSize.Height;
		        // Width is kept at least as wide as the parent panel's actual width.
		        if (deltaX > ((Panel) this.Parent).ActualWidth)
			        this._itemsPanel.Width = deltaX;
		        else
			        this._itemsPanel.Width = ((Panel) this.Parent).ActualWidth;
		        if ( deltaX > 0 )
		        {
			        // Each gallery control in the menu is remeasured with the new width, so its
			        // columns reflow while the drag continues.
			        foreach (UIElement item in this._itemsPanel.Children)
			        {
			            var galleryToolControl = item as GalleryToolControl;
			            if ( galleryToolControl != null )
			            {
			                galleryToolControl.InvalidateMeasure();
			                galleryToolControl.GalleryToolPanel.Measure( new Size( deltaX, double.PositiveInfinity ) );
			            }
			        }
		        }
	        }
        }

        private void MenuResizeHandle_MouseLeftButtonUp(object sender, MouseButtonEventArgs e)
        {
            this._menuResizeHandle.ReleaseMouseCapture();
            this._isResizeHandleGrabbed = false;
        }

        private void MenuResizeHandle_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            // Captures the mouse so moves and the release still reach the handle when the pointer
            // leaves it, and records the starting pointer and panel size.
            this._menuResizeHandle.CaptureMouse();
            this._mousePosition = e.GetPosition(null);
            this._originalPopupRootElementSize = new Size(this._itemsPanel.ActualWidth, this._popupRootElement.ActualHeight);
            this._isResizeHandleGrabbed = true;
		}

		/// <summary>
		/// Pushes changed preview column limits from the gallery tool onto the preview wrap panel.
		/// </summary>
		private void GalleryTool_PropertyChanged( object sender, PropertyChangedEventArgs e )
		{
			GalleryTool galleryTool = sender as GalleryTool;

			if ( galleryTool != null )
			{
				switch ( e.PropertyName )
				{
					case "MaxPreviewColumns":
						this._galleryPreviewPanel.InvalidateMeasure();
						this._galleryPreviewPanel.SetValue( GalleryWrapPanel.MaxColumnsProperty, galleryTool.MaxPreviewColumns );
						break;

					case "MinPreviewColumns":
						this._galleryPreviewPanel.SetValue( GalleryWrapPanel.MinColumnsProperty, galleryTool.MinPreviewColumns );
						this._galleryPreviewPanel.InvalidateMeasure();
						break;
				}
			}

		}

		private void GalleryPreviewScrollViewer_MouseLeftButtonDown( object sender, MouseButtonEventArgs e )
		{
			this.OpenGalleryDropDown( false );
		}

		private void Popup_MouseLeftButtonDown( object sender, MouseButtonEventArgs e )
		{
			// Clicking inside the popup hides key tips while they are active.
			if ( Tool.Ribbon.GetMode() == RibbonMode.KeyTipsActive )
			{
				Tool.Ribbon.KeyTipManager.HideKeyTips();
			}
		}

		/// <summary>
		/// Any change to the tool's Items clears the cached size and rebuilds the preview gallery.
		/// </summary>
		private void MenuItems_CollectionChanged( object sender, NotifyCollectionChangedEventArgs e )
		{
			this.ResetMenuSize();
			this.SetupGallery();
		}

		private void Groups_CollectionChanged( object sender, NotifyCollectionChangedEventArgs e )
		{
			MenuToolBase menuTool = this.Tool as MenuToolBase;

			// On Reset, the controls of items in the backed-up groups are removed; other actions
			// add controls for new groups' items and remove controls for old groups' items.
			if ( e.Action == NotifyCollectionChangedAction.Reset )
			{
				foreach ( GalleryItemGroup group in _backupGroups )
				{
					foreach ( GalleryItem item in group.GalleryItems )
					{
                        foreach ( GalleryItemControl control in item.GalleryTool.ResolveGalleryItemControl( item ) )
                        {
                            this._galleryPreviewPanel.Children.Remove( control );
                        }
					}
				}
			}
			else
			{
				if ( e.NewItems != null )
				{
					foreach ( GalleryItemGroup group in e.NewItems )
					{
						foreach ( GalleryItem item in group.GalleryItems )
						{
							item.GalleryTool = menuTool.GalleryTool;

							GalleryItemControl control = item.GetGalleryItemControl();
							control.GalleryTool = menuTool.GalleryTool;
							control.Location = ToolLocation.RibbonGroup;

							control.OwnerMenu = this;
							item.GalleryTool.RegisterGalleryItemControl( item, control );
							this._galleryPreviewPanel.Children.Add( control );
						}
					}
				}
				if ( e.OldItems != null )
				{
					foreach ( GalleryItemGroup group in e.OldItems )
					{
						foreach ( GalleryItem item in group.GalleryItems )
						{
                            foreach ( GalleryItemControl control in item.GalleryTool.ResolveGalleryItemControl( item ) )
                            {
                                this._galleryPreviewPanel.Children.Remove( control );
                            }
						}
					}
				}
			}

			// The backup is refreshed to the current groups after every change, so the next Reset
			// can find what is displayed.
			this._backupGroups.Clear();
			foreach ( GalleryItemGroup group in menuTool.GalleryTool.Groups )
			{
				this._backupGroups.Add( group );
			}
		}

		private void GalleryItems_CollectionChanged( object sender, NotifyCollectionChangedEventArgs e )
		{
			MenuToolBase menuTool = this.Tool as MenuToolBase;

			// Same pattern as the group handler, but for the flat item list, with _backupItems
			// used to undo a Reset.
			if ( e.Action == NotifyCollectionChangedAction.Reset )
			{
				foreach ( GalleryItem item in _backupItems )
				{
                    foreach ( GalleryItemControl control in item.GalleryTool.ResolveGalleryItemControl( item ) )
                    {
                        this._galleryPreviewPanel.Children.Remove( control );
                    }
				}
			}
			else
			{
				// this will handle all remove cases, #131 and #225
				if( e.NewItems != null )
				{
					// if you add a new item, we have to associate the GalleryToolControl immediately so the user can 
					// get to its internal object model, 
					foreach ( GalleryItem item in e.NewItems )
					{
						item.GalleryTool = menuTool.GalleryTool;
						
						var control = item.GetGalleryItemControl();
						control.GalleryTool = menuTool.GalleryTool;
						control.Location = ToolLocation.RibbonGroup;

						control.OwnerMenu = this;
						item.GalleryTool.RegisterGalleryItemControl( item, control );
						this._galleryPreviewPanel.Children.Add( control );
					}
				}
				if ( e.OldItems != null )
				{
					foreach ( GalleryItem item in e.OldItems )
					{
						// this will handle flat galleries
                        foreach ( GalleryItemControl control in item.GalleryTool.ResolveGalleryItemControl( item ) )
						{
							this._galleryPreviewPanel.Children.Remove( control );
						}
					}
				}
			}

			this._backupItems.Clear();
			foreach ( GalleryItem item in menuTool.GalleryTool.Items )
			{
				this._backupItems.Add( item );
			}

			// Resets the cached menu size, since adding or removing items changes the natural
			// drop-down size.
			this.ResetMenuSize();
		}

		private void MenuTool_PropertyChanged( object sender, PropertyChangedEventArgs e )
		{
			switch ( e.PropertyName )
			{
				// Mirrors the tool's IsEnabled onto the control. The visual state is refreshed
				// after every property change.
				case "IsEnabled":
					if ( this.IsEnabled != ( (MenuToolBase)sender ).IsEnabled )
						this.IsEnabled = ( (MenuToolBase)sender ).IsEnabled;
					break;
			}
			this.EnsureVisualState();
		}

		/// <summary>
		/// Any change to the gallery settings clears the cached size, so the next open measures it
		/// again.
		/// </summary>
		private void Settings_PropertyChanged( object sender, PropertyChangedEventArgs e )
		{
			this.ResetMenuSize();
		}

		/// <summary>
		/// Scrolls the preview so the newly selected item is visible, passing true here and false
		/// in the size-changed handler.
		/// </summary>
		private void GalleryTool_ItemSelected( object sender, GalleryToolEventArgs e )
		{
			if ( this.IsDisplayingGalleryPreview && this._galleryPreviewPanel != null )
			{
				foreach ( GalleryItemControl control in this._galleryPreviewPanel.Children )
				{
					if ( control.GalleryItemControlOwner == e.Item )
						this._galleryPreviewScrollViewer.ScrollGalleryItemIntoView( control, true );
				}
			}
		}

		/// <summary>
		/// After a size change, the first selected item in the preview is scrolled back into view.
		/// </summary>
		private void MenuToolControlBase_SizeChanged( object sender, SizeChangedEventArgs e )
		{
			if ( this.IsDisplayingGalleryPreview == true && this._galleryPreviewPanel != null )
			{
				foreach ( GalleryItemControl control in this._galleryPreviewPanel.Children )
				{
					if ( control.GalleryItemControlOwner.IsSelected )
					{
						this._galleryPreviewScrollViewer.ScrollGalleryItemIntoView( control, false );
						break;
					}
				}
			}
		}

        void MenuToolControlBase_Loaded( object sender, RoutedEventArgs e )
        {
            _isLoaded = true;
        }

        void MenuToolControlBase_Unloaded( object sender, RoutedEventArgs e )
        {
            _isLoaded = false;
        }
		#endregion //Events Callbacks
	}
}
