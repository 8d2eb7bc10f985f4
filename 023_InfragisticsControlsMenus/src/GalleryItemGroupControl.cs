using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Ink;
using System.Windows.Media.Animation;
using Infragistics.Controls.Menus.Primitives;
using System.Collections.Specialized;
using System.ComponentModel;

namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// Control representing the look and feel of a <see cref="GalleryItemGroup"/>
    /// </summary>
    public class GalleryItemGroupControl : Control
    {
        GalleryWrapPanel _galleryPanel;
        GalleryTool _tool;

        /// <summary>
        /// Creates a new instance of the GalleryItemGroupControl
        /// </summary>		
        public GalleryItemGroupControl()
        {
            DefaultStyleKey = typeof(GalleryItemGroupControl);
        }

        /// <summary>
        /// Gets or sets the <see cref="GalleryTool"/> that owns this control.
        /// </summary>
        /// <remarks>
        /// <para class="body">The style of this control is taken from the GalleryItemGroupStyle of the tool.</para></remarks>
        public GalleryTool GalleryTool
        {
            get { return _tool; }
            set
            {
                // Setting the same tool again does nothing, so a style assigned by other code is
                // not overwritten.
                if (_tool != value)
                {
                    _tool = value;

                    if (_tool != null)
                    {
                        Style newStyle = _tool.GalleryItemGroupStyle;
                        if (this.Style != newStyle)
                        {
                            this.Style = newStyle;
                        }
                    }
                    else
                    {
                        // With no owning tool, the style falls back to the default style key set
                        // in the constructor.
                        this.ClearValue(FrameworkElement.StyleProperty);
                    }
                }
            }
        }
        /// <summary>
        /// Specifies the <see cref="GalleryToolControl"/> that this control is part of. 
        /// </summary>
        public GalleryToolControl GalleryToolControl { get; set; }
        /// <summary>
        /// Specifies the 'GalleryItemGroup' model that this GalleryItemGroupControl is the View for.
        /// </summary>
        /// <remarks>
        /// <para class="body">The 'GalleryItemGroup' property is of type 'GalleryItemGroup'.
        /// Please see ResolveToolControl() in the GalleryItemGroup to dive into the 
        /// specifics on the properties.</para>
        /// </remarks>
        public GalleryItemGroup GalleryItemGroup { get; set; }

        #region GroupTitle
        /// <summary>
        /// Gets or sets the title of the group that this GalleryItemGroupControl displays. 
        /// </summary>
        public string Title
        {
            get { return (string)this.GetValue(TitleProperty); }
            set { this.SetValue(TitleProperty, value); }
        }

        /// <summary>
        /// Identifies the 'Title' dependency property
        /// </summary>
        public static readonly DependencyProperty TitleProperty = DependencyProperty.Register("Title", typeof(string), typeof(GalleryItemGroupControl), new PropertyMetadata(new PropertyChangedCallback(TitleChanged)));

        private static void TitleChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
        }
        #endregion // Title
        /// <summary>
        /// This is used to find and connect template parts (see Styling and templating).
        /// </summary>
        public override void OnApplyTemplate()
        {
            base.OnApplyTemplate();

            // Without a panel part in the template, no items are added and no tool notifications
            // are handled, but the group notifications are still attached below.
            _galleryPanel = this.GetTemplateChild("GalleryToolPanel") as GalleryWrapPanel;

            if (_galleryPanel != null)
            {
                GalleryTool toolOwner = this.GalleryTool;
                if (toolOwner != null)
                {
                    toolOwner.PropertyChanged -= new PropertyChangedEventHandler(GalleryTool_PropertyChanged);
                    toolOwner.PropertyChanged += new PropertyChangedEventHandler(GalleryTool_PropertyChanged);
                }

                // A column count from the preview panel's last measure takes priority, so the
                // drop-down groups line up with it. A value of null or below 1 falls back to
                // PreferredDropDownColumns; for example, 3 columns at the last measure gives 3
                // preferred columns here.
                int? columnsAtLastMeasure = this.GalleryToolControl.OwnerMenu.GalleryPreviewWrapPanel.ColumnsAtLastMeasure;
                // This path reads toolOwner without a null check, so it expects GalleryTool and
                // GalleryToolControl.OwnerMenu to be set before the template is applied.
                this._galleryPanel.SetValue(GalleryWrapPanel.PreferredColumnsProperty, columnsAtLastMeasure >= 1 ? columnsAtLastMeasure : toolOwner.PreferredDropDownColumns);
                this._galleryPanel.SetValue(GalleryWrapPanel.MaxColumnsProperty, toolOwner.MaxDropDownColumns);
                
                // to eliminate extra space at the bottom of item groups.
                this._galleryPanel.SetValue(GalleryWrapPanel.MinColumnsProperty, toolOwner.MinDropDownColumns);

                if (this.GalleryItemGroup != null)
                {
                    this.GalleryItemGroup.GalleryItems.CollectionChanged -= new NotifyCollectionChangedEventHandler(GalleryItems_CollectionChanged);
                    this.GalleryItemGroup.GalleryItems.CollectionChanged += new NotifyCollectionChangedEventHandler(GalleryItems_CollectionChanged);
                    foreach (GalleryItem subItem in this.GalleryItemGroup.GalleryItems)
                    {
                        if (subItem != null)
                        {
                            // The tool is assigned before the control is registered, because the
                            // registration is called through subItem.GalleryTool.
                            subItem.GalleryTool = this.GalleryTool;
                            GalleryItemControl newItem = subItem.GetGalleryItemControl();
                            newItem.OwnerGalleryItemGroup = this.GalleryItemGroup;
                            newItem.Location = ToolLocation.Menu;
                            newItem.OwnerMenu = this.GalleryToolControl.OwnerMenu;
                            subItem.GalleryTool.RegisterGalleryItemControl(subItem, newItem);
                            _galleryPanel.Children.Add(newItem);
                            subItem.PropertyChanged -= new PropertyChangedEventHandler(GalleryItem_PropertyChanged);
                            subItem.PropertyChanged += new PropertyChangedEventHandler(GalleryItem_PropertyChanged);
                        }
                    }
                }
            }
            // This runs even when the panel part is missing, so GalleryItemGroup must be non-null
            // here. In that case the IsEnabled handler skips the item controls.
            this.GalleryItemGroup.PropertyChanged -= new PropertyChangedEventHandler(OwnerGroup_PropertyChanged);
            this.GalleryItemGroup.PropertyChanged += new PropertyChangedEventHandler(OwnerGroup_PropertyChanged);

            // Matches the initial visual state to the group's IsEnabled without animation.
            this.EnsureCurrentState();

        }
        void GalleryTool_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            GalleryTool tool = (GalleryTool)sender;

            switch (e.PropertyName)
            {
                case "GalleryItemGroupStyle":
                    this.Style = tool.GalleryItemGroupStyle;
                    break;
                case "PreferredDropDownColumns":
                    // Only the preferred and maximum column settings follow later tool changes.
                    // The minimum is read once when the template is applied.
                    this._galleryPanel.PreferredColumns = tool.PreferredDropDownColumns;
                    break;
                case "MaxDropDownColumns":
                    this._galleryPanel.MaxColumns = tool.MaxDropDownColumns;
                    break;
            }
        }
        /// <summary>
        /// Moves the control to the visual state that matches whether its group is enabled.
        /// </summary>
        internal protected void EnsureCurrentState()
        {
            if (!this.GalleryItemGroup.IsEnabled)
                VisualStateManager.GoToState(this, "Disabled", false);
            else
            {
                VisualStateManager.GoToState(this, "Normal", false);
            }
        }

        void OwnerGroup_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            GalleryItemGroup ownerGroup = (GalleryItemGroup)sender;

            switch (e.PropertyName)
            {
                case "IsEnabled":
                    // Disabling or enabling the group clears the selection of every item and sets
                    // each item's enabled state and visual state before the group control itself
                    // changes.
                    if (_galleryPanel != null)
                    foreach (UIElement item in _galleryPanel.Children)
                    {
                        GalleryItemControl itemControl = item as GalleryItemControl;
                        if (itemControl != null)
                        {
                            itemControl.GalleryItemControlOwner.IsSelected = false;
                            itemControl.IsEnabled = ownerGroup.IsEnabled;
                            itemControl.EnsureVisualState();
                        }
                    }
                    this.IsEnabled = ownerGroup.IsEnabled;
                    this.EnsureCurrentState();
                    break;
                case "Title":
                    this.Title = ownerGroup.Title;
                    break;
            }
        }
        void GalleryItems_CollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            // A Reset carries no item lists, so every child is removed. Registrations of the
            // cleared controls stay with the tool.
            if (e.Action == NotifyCollectionChangedAction.Reset)
            {
                _galleryPanel.Children.Clear();
            }
            else
            {
                if (e.NewItems != null)
                {
                    foreach (GalleryItem newSubItem in e.NewItems)
                    {
                        GalleryItemControl newItemControl = newSubItem.GetGalleryItemControl();
                        newItemControl.Location = ToolLocation.Menu;
                        newItemControl.OwnerMenu = this.GalleryToolControl.OwnerMenu;
                        // Here the tool of this control is used for registration, while removal
                        // looks up the tool stored on the deleted item. The two must be the same
                        // tool for removal to find these controls.
                        newSubItem.GalleryTool = this.GalleryTool;
                        this.GalleryTool.RegisterGalleryItemControl(newSubItem, newItemControl);
                        _galleryPanel.Children.Add(newItemControl);
                        // Items added after the template is applied get this selection handler
                        // here. Items present at that time get it when the template is applied.
                        newSubItem.PropertyChanged += new PropertyChangedEventHandler(GalleryItem_PropertyChanged);
                    }
                }
                if (e.OldItems != null)
                {
                    foreach (GalleryItem deletedItem in e.OldItems)
                    {
                        // Remove all controls of the deleted item from the panel. 
                        GalleryItemControl[] itemControlsToRemove = deletedItem.GalleryTool.ResolveGalleryItemControl(deletedItem);

                        foreach (var itemControlToRemove in itemControlsToRemove)
                        {
                            this._galleryPanel.Children.Remove(itemControlToRemove);
                        }
                    }
                }
            }
            // Runs after every change, Reset included, so the menu is measured again for the new
            // item count.
            this.GalleryToolControl.OwnerMenu.ResetMenuSize();

        }
        void GalleryItem_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            GalleryItem item = sender as GalleryItem;
            if (item != null)
            {
                switch (e.PropertyName)
                {
                    case "IsSelected":
                        // A change in selection refreshes both the preview row and this group's
                        // panel, so the selected look stays the same in both places.
                        foreach (UIElement childElement in this.GalleryToolControl.OwnerMenu.GalleryPreviewWrapPanel.Children)
                        {
                            GalleryItemControl itemControl = childElement as GalleryItemControl;
                            if (itemControl != null)
                            {
                                itemControl.EnsureVisualState();
                            }
                        }
                        foreach (UIElement childElement in this._galleryPanel.Children)
                        {
                            GalleryItemControl itemControl = childElement as GalleryItemControl;
                            if (itemControl != null)
                            {
                                itemControl.EnsureVisualState();
                            }
                        }
                        break;
                }
            }
        }
    }
}
