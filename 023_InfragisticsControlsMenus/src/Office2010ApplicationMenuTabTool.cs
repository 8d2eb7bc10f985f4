using System.ComponentModel;
using System.Windows;
using System.Windows.Markup;

namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// Represents the tool items that can be placed on the <see cref="XamRibbonApplicationMenu2010"/>
    /// </summary>
    [ContentProperty("Content")]
    public class Office2010ApplicationMenuTabTool : Infragistics.DependencyObjectNotifier, IRibbonBackStageItem, IRibbonGroupItem
    {
        #region Properties and fields
		/// <summary>
		/// This field is only assigned through the ApplicationMenu setter, which is protected
		/// internal, so outside code cannot attach a menu.
		/// </summary>
		private XamRibbonApplicationMenu2010 _applicationMenu;

        #region Methods

        /// <summary>
        /// Returns a new <see cref="Office2010ApplicationMenuTabToolControl"/> instance
        /// </summary>
        /// <returns></returns>
        protected internal Office2010ApplicationMenuTabToolControl ResolveToolControl()
        {
            // Each call builds a new control bound to this tool. The control subscribes to this
            // tool's PropertyChanged, so it follows later property changes.
            return new Office2010ApplicationMenuTabToolControl
                {
                    Tool = this
                };
        }

        #endregion

        #region Dependency Properties and associated change handlers

        #region Id

        /// <summary>
        /// Gets or sets the unique identifier of this tool
        /// </summary>
        public string Id
        {
            get { return (string)GetValue(IdProperty); }
            set { SetValue(IdProperty, value); }
        }

        /// <summary>
        /// Identifies the <see cref="Id"/> dependency property.
        /// </summary>
        /// <value>The identifier for the <see cref="Id"/> dependency property</value>
        public static readonly DependencyProperty IdProperty =
            DependencyProperty.Register("Id", typeof(string),
            typeof(Office2010ApplicationMenuTabTool),
            new PropertyMetadata(IdChanged));

        /// <summary>
        /// Handles when the property changes, raises <see cref="PropertyChanged"/> for the property.
        /// </summary>
        /// <param name="obj">The property that changed.</param>
        /// <param name="e">Event arguments that contain old and new values.</param>
        private static void IdChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
            // The cast holds because this callback is only registered for properties of this type.
            Office2010ApplicationMenuTabTool tool = (Office2010ApplicationMenuTabTool)obj;

            // Raising PropertyChanged matters because Office2010ApplicationMenuTabToolControl
            // listens for it and refreshes its style and visual state on every change.
            tool.OnPropertyChanged("Id");
        }

        #endregion // Id	
            
        #region Caption

        /// <summary>
        /// Gets or sets the text caption displayed for the tool
        /// </summary>
		public string Caption
		{
			get { return (string)GetValue(CaptionProperty); }
			set { SetValue(CaptionProperty, value); }
		}

        /// <summary>
        /// Identifies the <see cref="Caption"/> dependency property.
        /// </summary>
        /// <value>The identifier for the <see cref="Caption"/> dependency property</value>
        public static readonly DependencyProperty CaptionProperty =
            DependencyProperty.Register("Caption", typeof(string),
            typeof(Office2010ApplicationMenuTabTool),
            new PropertyMetadata(CaptionChanged));

        /// <summary>
        /// Handles when the property changes, raises <see cref="PropertyChanged"/> for the property.
        /// </summary>
        /// <param name="obj">The property that changed.</param>
        /// <param name="e">Event arguments that contain old and new values.</param>
        private static void CaptionChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
            Office2010ApplicationMenuTabTool tool = (Office2010ApplicationMenuTabTool)obj;

            tool.OnPropertyChanged("Caption");
        }

        #endregion // Caption

        #region Content
        /// <summary>
        /// Gets/sets content to display in the pane's content area when it's open and selected.
        /// </summary>
        public object Content
        {
            get { return GetValue(ContentProperty); }
            set { SetValue(ContentProperty, value); }
        }

        /// <summary>
        /// Identifies the <see cref="Content"/> dependency property.
        /// </summary>
        /// <value>The identifier for the <see cref="Content"/> dependency property</value>
        public static readonly DependencyProperty ContentProperty =
            DependencyProperty.Register("Content", typeof(object),
            typeof(Office2010ApplicationMenuTabTool),
            new PropertyMetadata(ContentChanged));

        /// <summary>
        /// Handles when the property changes, raises <see cref="PropertyChanged"/> for the property.
        /// </summary>
        /// <param name="obj">The property that changed.</param>
        /// <param name="e">Event arguments that contain old and new values.</param>
        private static void ContentChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
            Office2010ApplicationMenuTabTool tool = (Office2010ApplicationMenuTabTool)obj;

            tool.OnPropertyChanged("Content");
        }

        #endregion // Content

        #region ContentTemplate
        /// <summary>
        /// Gets/sets the template used to display the content of the pane - associated with the <see cref="Office2010ApplicationMenuTabTool.Content"/> property.
        /// </summary>
        public DataTemplate ContentTemplate
        {
            get { return (DataTemplate)GetValue(ContentTemplateProperty); }
            set { SetValue(ContentTemplateProperty, value); }
        }

        /// <summary>
        /// Identifies the <see cref="ContentTemplate"/> dependency property.
        /// </summary>
        /// <value>The identifier for the <see cref="ContentTemplate"/> dependency property</value>
        public static readonly DependencyProperty ContentTemplateProperty =
            DependencyProperty.Register("ContentTemplate", typeof(DataTemplate),
            typeof(Office2010ApplicationMenuTabTool),
            new PropertyMetadata(ContentTemplateChanged));

        /// <summary>
        /// Handles when the property changes, raises <see cref="PropertyChanged"/> for the property.
        /// </summary>
        /// <param name="obj">The property that changed.</param>
        /// <param name="e">Event arguments that contain old and new values.</param>
        private static void ContentTemplateChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
            Office2010ApplicationMenuTabTool tool = (Office2010ApplicationMenuTabTool)obj;

            tool.OnPropertyChanged("ContentTemplate");
        }

        #endregion // ContentTemplate	

        #region ApplicationMenu
        /// <summary>
        /// Gets or sets the associated <see cref="XamRibbonApplicationMenu2010"/> that will use this tool.
        /// </summary>
        public XamRibbonApplicationMenu2010 ApplicationMenu
        { 
            get 
            {
                return this._applicationMenu;
            }
            protected internal set
            {
                if (value != this._applicationMenu)
                {
                    if (this._applicationMenu != null)
                        this._applicationMenu.PropertyChanged -= new PropertyChangedEventHandler(ApplicationMenu_PropertyChanged);
                    this._applicationMenu = value;
                    // The subscription lets this tab clear its own IsSelected when the menu moves its
                    // selection to another tab.
                    if (this._applicationMenu != null)
                        this._applicationMenu.PropertyChanged += new PropertyChangedEventHandler(ApplicationMenu_PropertyChanged);
                }

                if (this._applicationMenu == null)
                    return;

                // When IsSelected was set before a menu was attached, IsSelectedChanged found no
                // menu and skipped it. The selection is pushed here instead, and this tab also
                // becomes InitialSelectedTab, but only when the menu has no selected tab yet.
                if (IsSelected && this._applicationMenu.SelectedTab == null)
                {
                    this._applicationMenu.SelectedTab = this;
                    this._applicationMenu.InitialSelectedTab = this;
                }
            }
        }

        void ApplicationMenu_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            XamRibbonApplicationMenu2010 menu = sender as XamRibbonApplicationMenu2010;

            // Only a SelectedTab change matters. If the menu now points at another tab or at null,
            // this tab is deselected.
            if (e.PropertyName == "SelectedTab" && menu != null && menu.SelectedTab != this)
            {
                IsSelected = false;
            }
        }

        #endregion //ApplicationMenu

        #region IsSelected

        /// <summary>
        /// Gets or sets whether this tool is the currently selected one
        /// </summary>
        public bool IsSelected
        {
            get { return (bool)GetValue(IsSelectedProperty); }
            set { SetValue(IsSelectedProperty, value); }
        }

        /// <summary>
        /// Identifies the <see cref="IsSelected"/> dependency property.
        /// </summary>
        /// <value>The identifier for the <see cref="IsSelected"/> dependency property</value>
        public static readonly DependencyProperty IsSelectedProperty =
            DependencyProperty.Register("IsSelected", typeof(bool),
            typeof(Office2010ApplicationMenuTabTool),
            new PropertyMetadata(IsSelectedChanged));

        /// <summary>
        /// Handles when the property changes, raises <see cref="PropertyChanged"/> for the property.
        /// </summary>
        /// <param name="obj">The property that changed.</param>
        /// <param name="e">Event arguments that contain old and new values.</param>
        private static void IsSelectedChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
            Office2010ApplicationMenuTabTool tool = (Office2010ApplicationMenuTabTool)obj;

            // Without a menu, selection is only stored on the tool. The ApplicationMenu setter
            // applies it once a menu is attached.
            if (tool.ApplicationMenu != null)
            {
                if (tool.IsSelected)
                {
                    // Other tabs react to the menu's SelectedTab change in
                    // ApplicationMenu_PropertyChanged and clear their own IsSelected.
                    tool.ApplicationMenu.SelectedTab = tool;
                }
                else if (tool == tool.ApplicationMenu.SelectedTab)
                {
                    // The menu's selection is cleared only while it still points at this tab. A
                    // tab deselected because another tab was chosen must not undo that new
                    // selection.
                    tool.ApplicationMenu.SelectedTab = null;
                }
            }

            tool.OnPropertyChanged("IsSelected");
        }

        #endregion // IsSelected

        #region Style

        /// <summary>
        /// Gets or sets an optional style object used by this tool
        /// </summary>
        public Style Style
        {
            get { return (Style)GetValue(StyleProperty); }
            set { SetValue(StyleProperty, value); }
        }

        /// <summary>
        /// Identifies the <see cref="Style"/> dependency property.
        /// </summary>
        /// <value>The identifier for the <see cref="Style"/> dependency property</value>
        public static readonly DependencyProperty StyleProperty =
            DependencyProperty.Register("Style", typeof(Style),
            typeof(Office2010ApplicationMenuTabTool),
            new PropertyMetadata(StyleChanged));

        /// <summary>
        /// Handles when the property changes, raises <see cref="PropertyChanged"/> for the property.
        /// </summary>
        /// <param name="obj">The property that changed.</param>
        /// <param name="e">Event arguments that contain old and new values.</param>
        private static void StyleChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
            Office2010ApplicationMenuTabTool tool = (Office2010ApplicationMenuTabTool)obj;

            tool.OnPropertyChanged("Style");
        }

        #endregion // Style

        #endregion // Dependency Properties and associated change handlers

        #region Properties - Not Databound

        #region ItemType
        /// <summary>
        /// Gets a value indicating the type of the object which determines which element is created in the UI.
        /// </summary>
        public RibbonGroupItemType ItemType
        {
            get
            {
                // Every instance reports Tool, whatever its content.
                return RibbonGroupItemType.Tool;
            }
        }
        #endregion //ItemType

        #region Ribbon

        /// <summary>
        /// The property can only be reached through IRibbonGroupItem and is not used by the tool
        /// itself.
        /// </summary>
        XamRibbon IRibbonGroupItem.Ribbon
        {
            get;
            set;
        }
		#endregion //Ribbon
			
		#endregion //Properties - Not Databound
        #endregion //Properties and fields
    }
}
