using System.Windows;

namespace Infragistics.Controls.Menus
{
	/// <summary>
	/// Represents the base class for all tools that can be added to the XamRibbon.
	/// </summary>
    /// <seealso cref="T:Infragistics.DependencyObjectNotifier"/>
	public abstract class RibbonToolBase : DependencyObjectNotifier, IRibbonGroupItem
	{
        /// <summary>
        /// Initializes a new instance of the <see cref="RibbonToolBase"/> class.
        /// </summary>
        public RibbonToolBase()
        {
            // -1 marks a tool that has not yet been given a generated id.
            GeneratedId = -1;
        }

        #region Properties
        #region Id

        /// <summary>
        /// Dependency property for <see cref="Id"/>
        /// </summary>
        public static readonly DependencyProperty IdProperty = DependencyProperty.Register("Id", typeof(string), typeof(RibbonToolBase), new PropertyMetadata(new PropertyChangedCallback(IdChanged)));

        /// <summary>
        /// Gets/sets a string value that can used to identify the <see cref="RibbonToolBase"/> in the event handlers.
        /// </summary>
        public string Id
        {
            // The Id is never read by the ribbon here; it only raises a change notification for
            // the event handlers to use.
            get { return (string)GetValue(RibbonToolBase.IdProperty); }
            set { this.SetValue(RibbonToolBase.IdProperty, value); }
        }

        private static void IdChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
            RibbonToolBase control = (RibbonToolBase)obj;
            control.OnPropertyChanged("Id");
        }
        #endregion //Id

        #region Style
        /// <summary>
        /// Dependency property for <see cref="Style"/>
        /// </summary>
        public static readonly DependencyProperty StyleProperty = DependencyProperty.Register("Style", typeof(Style), typeof(RibbonToolBase), new PropertyMetadata(new PropertyChangedCallback(StyleChanged)));

        /// <summary>
        /// Gets/sets the style for the <see cref="RibbonToolBase"/>.
        /// </summary>
        public Style Style
        {
            get { return (Style)GetValue(RibbonToolBase.StyleProperty); }
            // Style here is a separate property on this object, not a framework style;
            // GetToolControl copies it onto the control.
            set { base.SetValue(RibbonToolBase.StyleProperty, value); }
        }

        private static void StyleChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
            RibbonToolBase control = (RibbonToolBase)obj;
            control.OnPropertyChanged("Style");
        }
        #endregion //Style

        #region Ribbon
        /// <summary>
        /// Gets the <see cref="XamRibbon"/> that the control belongs to.
        /// </summary>
        public virtual XamRibbon Ribbon
        {
            get;
            // Set through the IRibbonGroupItem.Ribbon setter when a group item is attached; it is
            // null until then.
            protected internal set;
        }

        #endregion //Ribbon

        #region MaximumSize
        /// <summary>
        /// Identifies the <see cref="MaximumSize"/> dependency property
        /// </summary>
        public static readonly DependencyProperty MaximumSizeProperty = DependencyProperty.Register("MaximumSize", typeof(RibbonToolSizingMode), typeof(RibbonToolBase),
                                                                                                     new PropertyMetadata(
                                                                                                         RibbonToolSizingMode.ImageAndTextLarge,
                                                                                                         OnMaximumSizeChanged));

        /// <summary>
        /// Gets/sets the maximum size this tool can be sized to.
        /// </summary>
        /// <seealso cref="MaximumSizeProperty"/>
        /// <seealso cref="MinimumSize"/>
        /// <seealso cref="XamRibbon.InvalidateToolsAndGroupsLayout"/>
        public virtual RibbonToolSizingMode MaximumSize
        {
            get
            {
                return (RibbonToolSizingMode)this.GetValue(MaximumSizeProperty);
            }
            set
            {
                this.SetValue(MaximumSizeProperty, value);
            }
        }

        private static void OnMaximumSizeChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
            RibbonToolBase tool = (RibbonToolBase)obj;
            tool.OnPropertyChanged("MaximumSize");
        }
        #endregion //MaximumSize

        #region MinimumSize

        /// <summary>
        /// Identifies the <see cref="MinimumSize"/> dependency property
        /// </summary>
        public static readonly DependencyProperty MinimumSizeProperty = DependencyProperty.Register("MinimumSize", typeof(RibbonToolSizingMode), typeof(RibbonToolBase),
                                                                                                     new PropertyMetadata(
                                                                                                         OnMinimumSizeChanged));

		/// <summary>
		/// Gets/sets the minimum size this tool can be sized to.
		/// </summary>
        /// <seealso cref="MinimumSizeProperty"/>
        /// <seealso cref="MaximumSize"/>
        /// <seealso cref="XamRibbon.InvalidateToolsAndGroupsLayout"/>
        /// <remarks>
        /// <p class="body">
        /// This property is only applicable if the tool is in a wrapped tool area of the <see cref="XamRibbonGroup"/>.
        /// </p>
        /// </remarks>
		public virtual RibbonToolSizingMode MinimumSize
		{
			get
			{
                return (RibbonToolSizingMode)this.GetValue(MinimumSizeProperty);
			}
			set
			{
                this.SetValue(MinimumSizeProperty, value);
			}
		}

        private static void OnMinimumSizeChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
            RibbonToolBase tool = (RibbonToolBase)obj;
            tool.OnPropertyChanged("MinimumSize");
        }

        #endregion //MinimumSize

        #region Group

        /// <summary>
        /// When Group is set, a checked RadioButtonTool unchecks the matching tools in this group
        /// before looking at ButtonGroup.
        /// </summary>
        internal XamRibbonGroup Group
        {
            get;
            set;
        } 
        #endregion //Group

        #region ButtonGroup

        internal ButtonGroup ButtonGroup
        {
            get;
            set;
        }

        #endregion //ButtonGroup

        #region GeneratedId

        internal int GeneratedId
        {
            get;
            set;
        }

        #endregion //GeneratedId

        #endregion //Properties 

        #region Methods

        #region Protected Methods

        /// <summary>
        /// Invoked when the tool has been registered on a <see cref="XamRibbon" />
        /// </summary>
        protected internal virtual void OnToolRegistered()
        {
        }

        /// <summary>
        /// Invoked when the tool has been unregistered from a <see cref="XamRibbon" />
        /// </summary>
        protected internal virtual void OnToolUnregistered()
        {
        }

        #endregion //Protected Methods

        #region Internal Methods

        /// <summary>
        /// Each call asks the subclass for a control and then copies Style onto it, so the control
        /// always matches the tool.
        /// </summary>
        internal virtual RibbonToolBaseControl GetToolControl()
		{		
			// The subclass must return a non-null control; a null here throws on the Style
			// comparison.
			RibbonToolBaseControl control = ResolveToolControl();

			// Style is only assigned when it differs, which avoids restyling a control whose style
			// is already set.
			if (control.Style != this.Style)
			{
				control.Style = this.Style;
			}
			return control;
		}

        /// <summary>
        /// Resolves the tool control for this XamRibbonTool instance
        /// </summary>
        protected abstract RibbonToolBaseControl ResolveToolControl();

		#endregion //Internal Methods

        #endregion //Methods 
        
        #region IRibbonGroupItem members
        /// <summary>
        /// Gets the type of the group item.
        /// </summary>
        public RibbonGroupItemType ItemType
        {
            get 
            {
                // Always Tool for every subclass, so group logic can tell tools apart from other
                // group items.
                return RibbonGroupItemType.Tool;
            }
        }

        /// <summary>
        /// Explicit implementation so the interface can set Ribbon while the public setter stays
        /// protected internal.
        /// </summary>
        XamRibbon IRibbonGroupItem.Ribbon
        {
            get
            {
                return this.Ribbon;
            }
            set
            {
                this.Ribbon = value;
            }
        }
        #endregion //IRibbonGroupItem
    }
}
