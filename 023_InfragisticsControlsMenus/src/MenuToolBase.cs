using System;
using System.Collections.Specialized;
using System.Windows;
using Infragistics.Controls.Menus.Primitives;
using System.Windows.Markup;

namespace Infragistics.Controls.Menus
{
	/// <summary>
	/// Contains child tools.
	/// </summary>
    [ContentProperty("Items")]
    public abstract class MenuToolBase : RibbonTool
    {
        #region Members

        private RibbonToolCollection _items;
        /// <summary>
        /// This mirrors Items so that children can be unregistered on Reset. Reset notifications
        /// carry no OldItems.
        /// </summary>
        private RibbonToolCollection _backupItems;
        private GalleryTool _galleryTool;

        #endregion //Members

        #region Properties

        #region Public Properties

        #region Items

        /// <summary>
        /// Gets the collection of RibbonToolBase objects that this tool contains.
        /// </summary>
        public RibbonToolCollection Items
        {
            get
            {
                // Both collections are created together on first read, so any path that reads
                // Items first can rely on _backupItems existing.
                if (_items == null)
                {
                    _items = new RibbonToolCollection();
                    _backupItems = new RibbonToolCollection();
                    _items.CollectionChanged += new NotifyCollectionChangedEventHandler(Items_CollectionChanged);
                }
                return _items;
            }
        }

        #endregion //Items

        #region HasChildren

        /// <summary>
        /// Gets whether the MenuTool contains any child tools.
        /// </summary>
        public bool HasChildren
        {
            get
            {
                return this.Items.Count > 0;
            }
        }

        #endregion //HasChildren

        #region ApplicationSubmenuTitle

        /// <summary>
        /// Identifies the <see cref="ApplicationSubmenuTitle"/> dependency property
        /// </summary>
        public static readonly DependencyProperty ApplicationSubmenuTitleProperty = DependencyProperty.Register("ApplicationSubmenuTitle",
            typeof(string), typeof(MenuToolBase), new PropertyMetadata(new PropertyChangedCallback(ApplicationSubmenuTitleChanged)));

        /// <summary>
        /// Gets the title that will be displayed when an ApplicationMenuTool is expandedin the application menu. This value will override the generic 'More' title.
        /// </summary>
        /// <see cref="ApplicationSubmenuTitleProperty"/>
        public string ApplicationSubmenuTitle
        {
            get { return (string)this.GetValue(ApplicationSubmenuTitleProperty); }
            set { this.SetValue(ApplicationSubmenuTitleProperty, value); }
        }

        private static void ApplicationSubmenuTitleChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {


        }

        #endregion //ApplicationSubmenuTitle

        #region ShouldDisplayGalleryPreview

        /// <summary>
        /// Identifies the <see cref="ShouldDisplayGalleryPreview"/> dependency property
        /// </summary>
        public static readonly DependencyProperty ShouldDisplayGalleryPreviewProperty = DependencyProperty.Register("ShouldDisplayGalleryPreview",
            typeof(bool), typeof(MenuToolBase), new PropertyMetadata(new PropertyChangedCallback(ShouldDisplayGalleryPreviewChanged)));

        /// <summary>
        /// Gets/sets whether a preview of a selected ItemGallery item should be displayed on the Dropdown of the MenuToolControl.
        /// </summary>
        /// <seealso cref="ShouldDisplayGalleryPreviewProperty"/>
        public bool ShouldDisplayGalleryPreview
        {
            get { return (bool)this.GetValue(ShouldDisplayGalleryPreviewProperty); }
            set { this.SetValue(ShouldDisplayGalleryPreviewProperty, value); }
        }

        private static void ShouldDisplayGalleryPreviewChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
            MenuToolBase menu = (MenuToolBase)obj;

            menu.OnPropertyChanged("ShouldDisplayGalleryPreview");
        }
        #endregion //ShouldDisplayGalleryPreview

        #endregion //Public Properties

        #region Internal Properties

        #region GalleryTool
        internal GalleryTool GalleryTool
        {
            get
            {
                // The result is cached after the first search. With several GalleryTool children,
                // the last one wins. The cache is cleared only through the setter.
                if (_galleryTool == null)
                {


                    foreach (RibbonToolBase tool in Items)
                    {
                        if (tool is GalleryTool)
                            _galleryTool = tool as GalleryTool;
                    }
                }

                return _galleryTool;
            }
            set
            {
                _galleryTool = value;
            }
        }
        #endregion GalleryTool
        #endregion // Internal Properties

        #region Protected Properties

        #region Ribbon

        /// <summary>
        /// Reference to the parent ribbon.
        /// </summary>
        public override XamRibbon Ribbon
        {
            get { return base.Ribbon; }
            protected internal set
            {
                // Children are unregistered from the old ribbon before base.Ribbon changes,
                // because this.Ribbon still points at the old one until then.
                if (value != this.Ribbon)
                {
                    if (base.Ribbon != null)
                    {
                        // Reading Items here also creates _backupItems before it is cleared below.
                        foreach (RibbonToolBase toolInfo in Items)
                        {
                            this.Ribbon.UnregisterTool(toolInfo);
                        }
                        _backupItems.Clear();
                    }

                    base.Ribbon = value;

                    if (value != null)
                    {
                        // Registration and the backup snapshot are rebuilt together, so the
                        // snapshot always reflects what is registered with the current ribbon.
                        foreach (RibbonToolBase toolInfo in Items)
                        {
                            this.Ribbon.RegisterTool(toolInfo);
                            _backupItems.Add(toolInfo);
                        }
                    }

                }
            }
        }

        #endregion //Ribbon

        #region MinimumSize

        /// <summary>
        /// Gets/sets the smallest size to which the tool can transform. This is inclusive.
        /// </summary>
        /// <remarks>
        /// <p class="body">Not all tools support all sizes, and some will ignore this setting completely. The tool will transform to the closest possible size that is not smaller than the specified size.</p>
        /// </remarks>
        public override RibbonToolSizingMode MinimumSize
        {
            get
            {
                // While a gallery preview is shown, both size limits are pinned to
                // ImageAndTextLarge. Assigned values are still stored and take effect once the
                // preview is off.
                if (this.GalleryTool != null && this.ShouldDisplayGalleryPreview)
                    return RibbonToolSizingMode.ImageAndTextLarge;

                return base.MinimumSize;
            }
            set
            {
                base.MinimumSize = value;
            }
        }

        #endregion MinimumSize

        #region MaximumSize

        /// <summary>
        /// Gets/sets the largest size to which the tool can transform (inclusive).
        /// </summary>
        /// <remarks>
        /// <p class="body">Not all tools support all sizes, and some will ignore this setting completely. The tool will transform to the closest possible size that is not larger than the specified size.</p>
        /// </remarks>
        public override RibbonToolSizingMode MaximumSize
        {
            get
            {
                if (this.GalleryTool != null && this.ShouldDisplayGalleryPreview)
                    return RibbonToolSizingMode.ImageAndTextLarge;

                return base.MaximumSize;
            }
            set
            {
                base.MaximumSize = value;
            }
        }
        #endregion MaximumSize
        #endregion //Protected Properties

        #endregion //Properties

        #region Methods

        #region Protected Methods

        #region OnToolRegistered

        /// <summary>
        /// Called after the tool has been registered with the ribbon.
        /// </summary>
        protected internal override void OnToolRegistered()
        {
            base.OnToolRegistered();

            // Each child is registered before the gallery check. If an exception is thrown, the
            // children before it stay registered.
            foreach (RibbonToolBase toolInfo in Items)
            {
                this.Ribbon.RegisterTool(toolInfo);

                // GalleryTool resolves to the last gallery child, so reaching any earlier one here
                // means the menu holds two or more and must be rejected.
                if (toolInfo is GalleryTool && this.GalleryTool != null && toolInfo != this.GalleryTool)
                {
                    throw (new Exception(SRRibbon.GetString("LE_GalleryToolAlreadyExistInMenu")));
                }
            }
        }

        #endregion //OnToolRegistered

        #region OnToolUnregistered

        /// <summary>
        /// Occurs after the tool has been unregistered from the ribbon.
        /// </summary>
        protected internal override void OnToolUnregistered()
        {
            base.OnToolUnregistered();

            if (this.Ribbon != null)
            {
                foreach (RibbonToolBase toolInfo in Items)
                {
                    this.Ribbon.UnregisterTool(toolInfo);

                    // The cached gallery is dropped so the next read searches Items again.
                    if (toolInfo is GalleryTool && this.GalleryTool != null && toolInfo == this.GalleryTool)
                    {
                        this.GalleryTool = null;
                    }
                }
            }
        }

        #endregion //OnToolUnregistered

        #endregion //Protected Methods

        #endregion //Methods

        #region Events

        #region Opening

        /// <summary>
        /// Occurs before this menu's dropdown is opened.
        /// </summary>
        public event EventHandler<RibbonToolEventArgs> Opening;

        /// <summary>
        /// Invokes the <see cref="Opening"/> event
        /// </summary>
        protected internal virtual void OnOpening()
        {
            if (Opening != null)
                Opening(this, new RibbonToolEventArgs() { Tool = this });
        }

        #endregion //Opening

        #region Opened

        /// <summary>
        /// Occurs after this menu's dropdown has been opened.
        /// </summary>
        public event EventHandler<RibbonToolEventArgs> Opened;

        /// <summary>
        /// Invokes the <see cref="Opened"/> event
        /// </summary>
        protected internal virtual void OnOpened()
        {
            if (Opened != null)
                Opened(this, new RibbonToolEventArgs() { Tool = this });
        }

        #endregion Opened

        #region Closing

        /// <summary>
        /// Occurs before this menu's dropdown(s) are closed.
        /// </summary>
        public event EventHandler<RibbonToolEventArgs> Closing;

        /// <summary>
        /// Invokes the <see cref="Closing"/> event
        /// </summary>
        protected internal virtual void OnClosing()
        {
            if (Closing != null)
                Closing(this, new RibbonToolEventArgs() { Tool = this });
        }

        #endregion Closing

        #region Closed

        /// <summary>
        /// Occurs after this menu's dropdown(s) have been closed.
        /// </summary>
        public event EventHandler<RibbonToolEventArgs> Closed;

        /// <summary>
        /// Invokes the <see cref="Closed"/> event
        /// </summary>
        protected internal virtual void OnClosed()
        {
            if (Closed != null)
                Closed(this, new RibbonToolEventArgs() { Tool = this });
        }

        #endregion Closed

        #endregion //Events

        #region Event Callbacks
        
        private void Items_CollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            // Ribbon registration is touched only while attached. The snapshot below is rebuilt
            // either way.
            if (this.Ribbon != null)
            {
                // Reset gives no removed items, so the snapshot taken before the reset decides
                // what to unregister.
                if (e.Action == NotifyCollectionChangedAction.Reset)
                {
                    foreach (RibbonToolBase removedItem in _backupItems)
                    {
                        this.Ribbon.UnregisterTool(removedItem);
                    }
                }
                else
                {
                    if (e.NewItems != null)
                    {
                        // New items are registered before old ones are unregistered, which covers
                        // Add, Remove and Replace in one pass.
                        foreach (RibbonToolBase newItem in e.NewItems)
                        {
                            this.Ribbon.RegisterTool((RibbonToolBase)newItem);
                        }
                    }

                    if (e.OldItems != null)
                    {
                        foreach (RibbonToolBase removedItem in e.OldItems)
                        {
                            this.Ribbon.UnregisterTool(removedItem);
                        }
                    }
                }
            }

            // The snapshot is rebuilt from the live collection after every change, so the next
            // Reset unregisters exactly the current children.
            _backupItems.Clear();

            foreach (RibbonToolBase toolInfo in Items)
            {
                _backupItems.Add(toolInfo);
            }

            OnPropertyChanged("Items");
        }

        #endregion //Event Callbacks
    }
}
