/*
 * Builds and maintains the drop-down part of a gallery tool shown inside a menu. When its template
 * is applied, it fills a wrap panel with one control per gallery group, or per item when the tool
 * has no groups, registers each control with the tool and sets the panel's column limits. It then
 * listens to the tool's Items and Groups collections and to its property changes, adding or
 * removing controls and keeping columns, height and settings in step, and asks the owner menu to
 * resize afterwards. Backup lists hold what is currently shown, so a Reset event, which carries no
 * old items, can still find the controls to remove. Mouse enter and leave flags on the panel and
 * the scroll viewer decide whether a click closes the submenu.
 */
namespace Infragistics.Controls.Menus {
	using System;
	using System.Collections.Generic;
	using System.Windows;
	using System.Windows.Controls;
	using System.Windows.Controls.Primitives;
	using System.Windows.Ink;
	using System.Windows.Input;
	using System.Windows.Media.Animation;
	using System.Windows.Automation.Peers;
	using System.ComponentModel;
	using System.Collections.Specialized;
	using System.Windows.Automation;
	using Infragistics.Controls.Menus.Primitives;

	public class GalleryToolControl : RibbonToolControl {
		// Fields
		private bool _isMouseOverGalleryToolScrollBar;
		/// <summary>
		/// Set on the panel's MouseEnter and cleared on its MouseLeave, then read with the scroll
		/// bar flag by CloseSubmenuOnClick.
		/// </summary>
		private bool _isMouseOverGallery;
		private GalleryWrapPanel _galleryToolPanel;
		private ScrollViewer _galleryToolScrollViewer;
		/// <summary>
		/// Snapshot of the items last placed on the panel, refilled after every collection change,
		/// because a Reset event gives no OldItems to remove.
		/// </summary>
		private List<GalleryItem> _backupItems;
		private List<GalleryItemGroup> _backupGroups;
		/// <summary>
		/// Stored here so OnApplyTemplate can hand it to a panel created after the value was set.
		/// </summary>
		private MenuToolControlBase _menuToolControl;

		// Methods
		public GalleryToolControl()
			: base() {
			base.DefaultStyleKey = typeof(GalleryToolControl);
			this._backupItems = new List<GalleryItem>();
			this._backupGroups = new List<GalleryItemGroup>();
		}
		public override void OnApplyTemplate() {
			base.OnApplyTemplate();
			// Detaches from a previous template's panel so its handlers stop firing and it drops
			// the menu reference before the new panel is wired up.
			if (this._galleryToolPanel != null) {
				this._galleryToolPanel.MenuToolControl = null;
				this._galleryToolPanel.MouseLeftButtonUp -= new MouseButtonEventHandler(this.GalleryToolPanel_MouseLeftButtonUp);
				this._galleryToolPanel.MouseEnter -= new MouseEventHandler(this.GalleryToolPanel_MouseEnter);
				this._galleryToolPanel.MouseLeave -= new MouseEventHandler(this.GalleryToolPanel_MouseLeave);
			}
			this._galleryToolPanel = base.GetTemplateChild("GalleryToolPanel") as GalleryWrapPanel;
			if (this._galleryToolPanel != null) {
				this._galleryToolPanel.MenuToolControl = this.MenuToolControl;
				this._galleryToolPanel.MouseLeftButtonUp += new MouseButtonEventHandler(this.GalleryToolPanel_MouseLeftButtonUp);
				this._galleryToolPanel.MouseEnter += new MouseEventHandler(this.GalleryToolPanel_MouseEnter);
				this._galleryToolPanel.MouseLeave += new MouseEventHandler(this.GalleryToolPanel_MouseLeave);
				GalleryTool tool = (GalleryTool)base.Tool;
				int? measuredColumns = base.OwnerMenu.GalleryPreviewWrapPanel.ColumnsAtLastMeasure;
				// Uses the preview panel's last measured column count when it is 1 or more; when
				// that count is null or below 1, it falls back to the tool's
				// PreferredDropDownColumns. For example, 4 measured gives 4, and 0 or null gives
				// the preferred value.
				int? preferredColumns = (((measuredColumns.GetValueOrDefault() < 1) || !measuredColumns.HasValue) ? tool.PreferredDropDownColumns : base.OwnerMenu.GalleryPreviewWrapPanel.ColumnsAtLastMeasure);
				this._galleryToolPanel.SetValue(GalleryWrapPanel.PreferredColumnsProperty, preferredColumns);
				this._galleryToolPanel.SetValue(GalleryWrapPanel.MaxColumnsProperty, tool.MaxDropDownColumns);
				this._galleryToolPanel.SetValue(GalleryWrapPanel.MinColumnsProperty, tool.MinDropDownColumns);
				// With at least one group, only group controls are added and no item gets the
				// IsSelected handler here; the flat item list is used only when there are no
				// groups.
				if (tool.Groups.Count > 0) {
					foreach (GalleryItemGroup itemGroup in tool.Groups) {
						this._backupGroups.Add(itemGroup);
						itemGroup.GalleryToolControl = this;
						itemGroup.GalleryTool = (GalleryTool)base.Tool;
						GalleryItemGroupControl groupControl = itemGroup.ResolveToolControl();
						itemGroup.GalleryTool.RegisterGalleryItemGroupControl(itemGroup, groupControl);
						this._galleryToolPanel.Children.Add(groupControl);
					}
				}
				else {
					foreach (GalleryItem item in tool.Items) {
						this._backupItems.Add(item);
						item.GalleryTool = tool;
						GalleryItemControl control = item.GetGalleryItemControl();
						control.Location = ToolLocation.Menu;
						control.OwnerMenu = base.OwnerMenu;
						item.GalleryTool.RegisterGalleryItemControl(item, control);
						this._galleryToolPanel.Children.Add(control);
						// Removing before adding leaves one handler per item even if the template
						// is applied more than once.
						item.PropertyChanged -= new PropertyChangedEventHandler(this.GalleryItem_PropertyChanged);
						item.PropertyChanged += new PropertyChangedEventHandler(this.GalleryItem_PropertyChanged);
					}
				}
				if (tool != null) {
					tool.PropertyChanged -= new PropertyChangedEventHandler(this.GalleryTool_PropertyChanged);
					tool.PropertyChanged += new PropertyChangedEventHandler(this.GalleryTool_PropertyChanged);
				}
			}
			this._galleryToolScrollViewer = base.GetTemplateChild("GalleryToolScrollViewer") as ScrollViewer;
			if (this._galleryToolScrollViewer != null) {
				this._galleryToolScrollViewer.MouseEnter += new MouseEventHandler(this.GalleryToolScrollViewer_MouseEnter);
				this._galleryToolScrollViewer.MouseLeave += new MouseEventHandler(this.GalleryToolScrollViewer_MouseLeave);
			}
			((GalleryTool)base.Tool).PropertyChanged -= new PropertyChangedEventHandler(this.Settings_PropertyChanged);
			((GalleryTool)base.Tool).Items.CollectionChanged -= new NotifyCollectionChangedEventHandler(this.Items_CollectionChanged);
			((GalleryTool)base.Tool).Groups.CollectionChanged -= new NotifyCollectionChangedEventHandler(this.Groups_CollectionChanged);
			((GalleryTool)base.Tool).PropertyChanged += new PropertyChangedEventHandler(this.Settings_PropertyChanged);
			((GalleryTool)base.Tool).Items.CollectionChanged += new NotifyCollectionChangedEventHandler(this.Items_CollectionChanged);
			((GalleryTool)base.Tool).Groups.CollectionChanged += new NotifyCollectionChangedEventHandler(this.Groups_CollectionChanged);
		}
		/// <summary>
		/// Does nothing until a template has supplied the panel. On Reset, it removes the controls
		/// of every group in the backup list; otherwise it adds controls for NewItems and removes
		/// those for OldItems, so a Replace does both.
		/// </summary>
		private void Groups_CollectionChanged(object sender, NotifyCollectionChangedEventArgs e) {
			if (this._galleryToolPanel == null) return;
			GalleryTool tool = base.Tool as GalleryTool;
			if (e.Action == NotifyCollectionChangedAction.Reset) {
				foreach (GalleryItemGroup group in this._backupGroups) {
					// Looks up the controls the tool registered for this group when it was added.
					foreach (GalleryItemGroupControl control in group.GalleryTool.ResolveGalleryItemControl(group)) {
						this._galleryToolPanel.Children.Remove(control);
					}
				}
			}
			else {
				if (e.NewItems != null) {
					foreach (GalleryItemGroup addedGroup in e.NewItems) {
						addedGroup.GalleryToolControl = this;
						addedGroup.GalleryTool = (GalleryTool)base.Tool;
						GalleryItemGroupControl groupControl = addedGroup.ResolveToolControl();
						// Unlike the template path, the new group control is also given its group,
						// this control and the tool directly.
						groupControl.GalleryItemGroup = addedGroup;
						groupControl.GalleryToolControl = this;
						groupControl.GalleryTool = (GalleryTool)base.Tool;
						addedGroup.GalleryTool.RegisterGalleryItemGroupControl(addedGroup, groupControl);
						this._galleryToolPanel.Children.Add(groupControl);
					}
				}
				if (e.OldItems != null) {
					foreach (GalleryItemGroup removedGroup in e.OldItems) {
						foreach (GalleryItemGroupControl removedControl in removedGroup.GalleryTool.ResolveGalleryItemControl(removedGroup)) {
							this._galleryToolPanel.Children.Remove(removedControl);
						}
					}
				}
			}
			// Rebuilt from the live collection so the next Reset removes exactly what is now on
			// the panel.
			this._backupGroups.Clear();
			foreach (GalleryItemGroup currentGroup in tool.Groups) {
				this._backupGroups.Add(currentGroup);
			}
			base.OwnerMenu.ResetMenuSize();
		}

		protected override bool Activate() {
			return false;
		}

		/// <summary>
		/// Turns the tool's initial action delay back on; does nothing when Tool is not a
		/// GalleryTool.
		/// </summary>
		internal void ResetUseActivationInitialActionDelay() {
			GalleryTool tool = base.Tool as GalleryTool;
			if (tool != null) {
				tool.UseActivationInitialActionDelay = true;
			}
		}

		/// <summary>
		/// Same flow as Groups_CollectionChanged, but for loose items, which also get the
		/// IsSelected handler when added.
		/// </summary>
		private void Items_CollectionChanged(object sender, NotifyCollectionChangedEventArgs e) {
			if (this._galleryToolPanel == null) return;
			if (e.Action == NotifyCollectionChangedAction.Reset) {
				foreach (GalleryItem item in this._backupItems) {
					foreach (GalleryItemControl control in item.GalleryTool.ResolveGalleryItemControl(item)) {
						this._galleryToolPanel.Children.Remove(control);
					}
				}
			}
			else {
				if (e.NewItems != null) {
					foreach (GalleryItem addedItem in e.NewItems) {
						addedItem.GalleryTool = (GalleryTool)base.Tool;
						GalleryItemControl control = addedItem.GetGalleryItemControl();
						control.Location = ToolLocation.Menu;
						control.OwnerMenu = base.OwnerMenu;
						addedItem.GalleryTool.RegisterGalleryItemControl(addedItem, control);
						this._galleryToolPanel.Children.Add(control);
						addedItem.PropertyChanged += new PropertyChangedEventHandler(this.GalleryItem_PropertyChanged);
					}
				}
				if (e.OldItems != null) {
					foreach (GalleryItem removedItem in e.OldItems) {
						// Skips a removed item that has no registered controls instead of
						// iterating over null.
						if (removedItem.GalleryTool.ResolveGalleryItemControl(removedItem) != null) {
							foreach (GalleryItemControl removedControl in removedItem.GalleryTool.ResolveGalleryItemControl(removedItem)) {
								this._galleryToolPanel.Children.Remove(removedControl);
							}
						}
					}
				}
			}
			this._backupItems.Clear();
			foreach (GalleryItem currentItem in ((GalleryTool)base.Tool).Items) {
				this._backupItems.Add(currentItem);
			}
			base.OwnerMenu.ResetMenuSize();
		}

		/// <summary>
		/// Acts only when the sender is a GalleryItemSettings, copying the one named display or
		/// style setting into the tool's Settings; other names are ignored.
		/// </summary>
		private void Settings_PropertyChanged(object sender, PropertyChangedEventArgs e) {
			GalleryItemSettings settings = sender as GalleryItemSettings;
			if (settings != null) {
				string propertyName = e.PropertyName;
				if (propertyName == "SelectionDisplayMode") {
					this.Settings.SelectionDisplayMode = settings.SelectionDisplayMode;
				}
				else if (propertyName == "TextDisplayMode") {
					this.Settings.TextDisplayMode = settings.TextDisplayMode;
				}
				else if (propertyName == "TextPlacement") {
					this.Settings.TextPlacement = settings.TextPlacement;
				}
				else if (propertyName == "VerticalTextAlignment") {
					this.Settings.VerticalTextAlignment = settings.VerticalTextAlignment;
				}
				else if (propertyName == "HorizontalTextAlignment") {
					this.Settings.HorizontalTextAlignment = settings.HorizontalTextAlignment;
				}
				else if (propertyName == "GalleryItemStyle") {
					this.Settings.GalleryItemStyle = settings.GalleryItemStyle;
				}
			}
		}

		/// <summary>
		/// Only IsSelected matters. It refreshes the visual state of every item control in both the
		/// preview panel and the drop-down panel so both views show the new selection; group
		/// controls fail the cast and are skipped.
		/// </summary>
		public void GalleryItem_PropertyChanged(object sender, PropertyChangedEventArgs e) {
			GalleryItem item = sender as GalleryItem;
			if (item != null) {
				string propertyName = e.PropertyName;
				if (propertyName != null) {
					if (!(propertyName == "IsSelected")) {
						return;
					}
					// Does nothing when the property name is null.
					foreach (UIElement element in base.OwnerMenu.GalleryPreviewWrapPanel.Children) {
						GalleryItemControl control = element as GalleryItemControl;
						if (control != null) {
							control.EnsureVisualState();
						}
					}
					foreach (UIElement dropDownElement in this._galleryToolPanel.Children) {
						GalleryItemControl dropDownControl = dropDownElement as GalleryItemControl;
						if (dropDownControl != null) {
							dropDownControl.EnsureVisualState();
						}
					}
				}
			}
		}

		/// <summary>
		/// Pushes column limits and height from the tool into the panel and this control.
		/// </summary>
		private void GalleryTool_PropertyChanged(object sender, PropertyChangedEventArgs e) {
			GalleryTool tool = sender as GalleryTool;
			if (tool != null) {
				string propertyName = e.PropertyName;
				if (propertyName != null) {
					if (propertyName == "MaxDropDownColumns") {
						this._galleryToolPanel.SetValue(GalleryWrapPanel.MaxColumnsProperty, tool.MaxDropDownColumns);
					}
					else if (propertyName == "MinDropDownColumns") {
						this._galleryToolPanel.SetValue(GalleryWrapPanel.MinColumnsProperty, tool.MinDropDownColumns);
					}
					else if (propertyName == "PreferredDropDownColumns") {
						GalleryTool galleryTool = (GalleryTool)base.Tool;
						int? measuredColumns = base.OwnerMenu.GalleryPreviewWrapPanel.ColumnsAtLastMeasure;
						// Same rule as in OnApplyTemplate: use the measured preview column count
						// when it is 1 or more, otherwise use PreferredDropDownColumns.
						int? preferredColumns = (((measuredColumns.GetValueOrDefault() < 1) || !measuredColumns.HasValue) ? galleryTool.PreferredDropDownColumns : base.OwnerMenu.GalleryPreviewWrapPanel.ColumnsAtLastMeasure);
						this._galleryToolPanel.SetValue(GalleryWrapPanel.PreferredColumnsProperty, preferredColumns);
					}
					else if (propertyName == "Height") {
						this.Height = tool.Height;
					}
				}
				// Runs for any property change raised by a GalleryTool, including names not
				// handled above.
				base.OwnerMenu.ResetMenuSize();
			}
		}

		private void GalleryToolPanel_MouseLeave(object sender, MouseEventArgs e) {
			this._isMouseOverGallery = false;
		}

		private void GalleryToolPanel_MouseEnter(object sender, MouseEventArgs e) {
			this._isMouseOverGallery = true;
		}

		private void GalleryToolScrollViewer_MouseLeave(object sender, MouseEventArgs e) {
			this._isMouseOverGalleryToolScrollBar = false;
		}

		private void GalleryToolScrollViewer_MouseEnter(object sender, MouseEventArgs e) {
			this._isMouseOverGalleryToolScrollBar = true;
		}

		/// <summary>
		/// After a click on the panel, it refreshes every control of the tool's loose items and of
		/// the items inside each group, so selection visuals match the click.
		/// </summary>
		private void GalleryToolPanel_MouseLeftButtonUp(object sender, MouseButtonEventArgs e) {
			foreach (GalleryItem item in ((GalleryTool)base.Tool).Items) {
				foreach (GalleryItemControl control in ((GalleryTool)base.Tool).ResolveGalleryItemControl(item)) {
					control.EnsureVisualState();
				}
			}
			foreach (GalleryItemGroup group in ((GalleryTool)base.Tool).Groups) {
				foreach (GalleryItem groupItem in group.GalleryItems) {
					foreach (GalleryItemControl groupItemControl in ((GalleryTool)base.Tool).ResolveGalleryItemControl(groupItem)) {
						groupItemControl.EnsureVisualState();
					}
				}
			}
		}


		// Properties
		public ScrollViewer GalleryToolScrollViewer {
			get { return this._galleryToolScrollViewer; }
		}
		public GalleryWrapPanel GalleryToolPanel {
			get { return this._galleryToolPanel; }
		}

		internal MenuToolControlBase MenuToolControl {
			get { return this._menuToolControl; }
			// When no panel exists yet, the value is only stored; OnApplyTemplate passes it on
			// later.
			set {
				this._menuToolControl = value;
				if (this._galleryToolPanel != null) {
					this._galleryToolPanel.MenuToolControl = value;
				}
			}
		}

		/// <summary>
		/// Proxies the tool's Settings. The cast throws if Tool is not a GalleryTool.
		/// </summary>
		private GalleryItemSettings Settings {
			get {
				GalleryTool tool = (GalleryTool)base.Tool;
				return tool.Settings;
			}
			set {
				GalleryTool tool = (GalleryTool)base.Tool;
				tool.Settings = value;
			}
		}

		#region RibbonToolControl Overrides
			
			#region Location

		public override ToolLocation Location {
			get {
				return base.Location;
			}
			// Accepts only Menu, ApplicationMenu and ApplicationMenuSubmenu; any other location
			// throws an ArgumentException with a localized message.
			internal set {
				switch (value) {
					case ToolLocation.Menu:
					case ToolLocation.ApplicationMenu:
					case ToolLocation.ApplicationMenuSubmenu:
						base.Location = value;
						return;
				}
				throw new ArgumentException(SRRibbon.GetString("LE_GalleryToolOutsideOfMenu"));
			}
		}

			#endregion // Location

			#region Protected Properties

				#region CloseSubmenuOnClick

		protected override bool CloseSubmenuOnClick {
			get {
				// Returns false only when the pointer is over the scroll viewer but not the panel,
				// i.e. on the scroll bar, so dragging it keeps the submenu open. Over the panel
				// gives true, and over the scroll bar alone gives false.
				return !(!this._isMouseOverGallery && this._isMouseOverGalleryToolScrollBar);
			}
		}

				#endregion // CloseSubmenuOnClick

				#region AutoGeneratePrefix

		/// <summary>
		/// Together with the two overrides below, opts this control out of key tips: no prefix, no
		/// auto-generation and an empty key tip value.
		/// </summary>
		protected override string AutoGeneratePrefix {
			get {
				return null;
			}
		}

				#endregion // AutoGeneratePrefix

				#region CanAutoGenerateKeyTip

		protected override bool CanAutoGenerateKeyTip {
			get {
				return false;
			}
		}

				#endregion // CanAutoGenerateKeyTip

				#region KeyTipValue

		protected override string KeyTipValue {
			get {
				return string.Empty;
			}
		}

				#endregion // KeyTipValue

			#endregion // Protected Properties
		
		#endregion // RibbonToolControl Overrides
	}
}
