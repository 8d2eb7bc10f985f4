using System.Collections.Generic;
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Shapes;
using System.Windows.Media;
using Infragistics.Controls.Events;
using Infragistics.Controls.Editors;
using System.Globalization;

namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// Represents a <see cref="Control"/> that is placed inside of the <see cref="XamRibbonApplicationMenu2010"/>
    /// </summary>
    public class Office2010ApplicationMenuTabToolControl : Control , IKeyTipProvider, IKeyTipContainer
    {
        #region Private vars
        private bool _isMouseOver;
        private Path _selectMark;
        private Office2010ApplicationMenuTabTool _tool;
        /// <summary>
        /// This is the last computed key tip location. It is returned unchanged while the control
        /// has zero size.
        /// </summary>
        Point _location; 
        #endregion 

        #region Constructor
        /// <summary>
        /// Initializes a new instance of the <see cref="Office2010ApplicationMenuTabToolControl"/> class.
        /// </summary>
        public Office2010ApplicationMenuTabToolControl()
        {
            // This makes the control pick up the default style and template keyed to this type.
            base.DefaultStyleKey = typeof(Office2010ApplicationMenuTabToolControl);
        } 
        #endregion // Constructor

        #region Properties 

        #region IsMouseOver
        /// <summary>
        /// Returns whether the mourse is over the tool
        /// </summary>
        public bool IsMouseOver
        {
            get 
            { 
                return this._isMouseOver; 
            }
            set
            {
                // The visual state is only re-evaluated on a real change, so repeated enter or
                // leave events cost nothing.
                if (this._isMouseOver != value)
                {
                    this._isMouseOver = value;
                    this.EnsureVisualState();
                }
            }
        } 
        #endregion

        #region Tool

        /// <summary>
        /// Gets or sets the associated <see cref="Office2010ApplicationMenuTabTool"/> that will use this control to display.
        /// </summary>
		public Office2010ApplicationMenuTabTool Tool 
        {
			get 
            {
                return this._tool;
            }
            set 
            {
                if (this._tool != value)
                {
                    // Unsubscribing stops the previous tool from driving this control. A new
                    // delegate removes the old one because delegates compare by target and method.
                    if (this._tool != null)
                    {
                        _tool.PropertyChanged -= new PropertyChangedEventHandler(Tool_PropertyChanged);
                    }

                    this._tool = value;

                    if (this._tool != null)
                    {
                        _tool.PropertyChanged += new PropertyChangedEventHandler(Tool_PropertyChanged);
                        // The tool's style is copied once at assignment. Later style changes
                        // arrive through Tool_PropertyChanged.
                        if (this.Style != this._tool.Style)
                        {
                            this.Style = this._tool.Style;
                        }
                    }
                }
            }
		} 
        #endregion

        #endregion

        #region Overridden Methods
        #region OnMouseEnter
        /// <summary>
        /// Called when the mouse has entered the tool area.
        /// </summary>
        /// <param name="e">Provides data about the mouse event.</param>
        protected override void OnMouseEnter(MouseEventArgs e)
        {
            base.OnMouseEnter(e);
            this.IsMouseOver = true;
        }

        #endregion // OnMouseEnter

        #region OnMouseLeave
        /// <summary>
        /// Called when the mouse has left the tool area.
        /// </summary>
        /// <param name="e">Provides data about the mouse event.</param>
        protected override void OnMouseLeave(MouseEventArgs e)
        {
            base.OnMouseLeave(e);
            this.IsMouseOver = false;
        }
        #endregion

        #region OnMouseLeftButtonDown

        /// <summary>
        /// Called when the mouse left button was pressed within the tool area
        /// </summary>
        /// <param name="e">Provides data about the mouse event.</param>
        protected override void OnMouseLeftButtonDown(MouseButtonEventArgs e)
        {
            base.OnMouseLeftButtonDown(e);

            // Clicking selects the tool, and IsSelectedChanged then makes it the menu's
            // SelectedTab.
            this.Tool.IsSelected = true;
            this.EnsureVisualState();
        }
        #endregion

        #region OnApplyTemplate
        /// <summary>
        /// Builds the visual tree for the <see cref="Office2010ApplicationMenuTabToolControl"/> Control when the application or internal processes call <see cref="M:System.Windows.Controls.Control.ApplyTemplate"/>. 
        /// </summary>
        public override void OnApplyTemplate()
        {
            base.OnApplyTemplate();

            this._selectMark = base.GetTemplateChild("SelectMark") as Path;
            // The state is applied again once the template exists, because visual states set
            // before that have nothing to act on.
            this.EnsureVisualState();
        }
        #endregion

        #endregion

        #region Event Handlers
        void Tool_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            Office2010ApplicationMenuTabTool tool = (Office2010ApplicationMenuTabTool)sender;

            if (e.PropertyName == "Style" && this.Style != tool.Style)
            {
                this.Style = tool.Style;
            }

            // Any tool property change re-evaluates the state, which covers IsSelected changes
            // made from the menu or by key tips.
            this.EnsureVisualState();
        }
        #endregion // Event Handlers

        #region Helper methods
         
        /// <summary>
        /// Updates the appearance of the controls  
        /// </summary>
        protected internal void EnsureVisualState()
        {
            // Tool must be assigned before this runs. Selected takes precedence over MouseOver, so
            // a hovered selected tab keeps its selected look.
            if (this.Tool.IsSelected)
            {
                // With transitions off, the state switches immediately and no animation runs.
                VisualStateManager.GoToState(this, "Selected", false);
            }
            else if (this.IsMouseOver)
            {
                VisualStateManager.GoToState(this, "MouseOver", false);
            }
            else
            {
                VisualStateManager.GoToState(this, "Normal", false);
            }
        }      

        #endregion

        #region IKeyTipProvider
        bool IKeyTipProvider.Activate()
        {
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
            get
            {
                // A null caption becomes an empty string, so key tip code always receives a
                // string.
                if (this.Tool.Caption == null)
                    return string.Empty;

                return this.Tool.Caption.ToString();
            }
        }

        bool IKeyTipProvider.DeactivateParentContainersOnActivate
        {
            get { return DeactivateParentContainersOnActivate; }
        }

        bool IKeyTipProvider.IsKeyTipEnabled
        {
            get { return IsKeyTipEnabled; }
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
            get { return DefaultPrefix; }
        }

        bool IKeyTipProvider.CanAutoGenerateKeyTip
        {
            get { return CanAutoGenerateKeyTip; }
        }

        #region Virtual methods

        /// <summary>
        /// Invoked when a <see cref="IKeyTipProvider"/> instance is activated.
        /// </summary>
        /// <remarks>
        /// <p class="body">
        /// Classes that derive from this control can override this method to offer
        /// more specialized behavior when the provider is activated.
        /// </p>
        /// </remarks>
        /// <seealso cref="Deactivate"/>
        protected virtual bool Activate()
        {
            // Pending key input is cleared before selecting. The return value reports whether the
            // selection actually took effect.
            this.Tool.ApplicationMenu.Ribbon.ClearKeyInput();
            this.Tool.IsSelected = true;
            return this.Tool.IsSelected;
        }

        /// <summary>
        /// Called when comparing this provider to another provider.
        /// </summary>
        /// <param name="provider">The provider to compare.</param>
        /// <returns>True if the providers are the same, otherwise false.</returns>
        protected virtual bool Equals(IKeyTipProvider provider)
        {
            return provider == this;
        }

        /// <summary>
        /// Gets the container with which the current provider is associated.
        /// </summary>
        /// <returns>The associated container.</returns>
        protected virtual IKeyTipContainer GetContainer()
        {
            // Every tab reports the menu's back stage content area as its container, and that area
            // must exist once a menu is attached.
            return this.Tool.ApplicationMenu.BackStageContentArea;
        }


        /// <summary>
        /// Returns the alignment of the key tip relative to the <see cref="KeyTipLocation"/> property.
        /// </summary>
        protected virtual KeyTipAlignment Alignment
        {
            get
            {
                return KeyTipAlignment.MiddleLeft;

            }
        }

        /// <summary>
        /// Gets the string that identifies the type of provider for the purposes of auto-generating a key tip. For example, a button on a ribbon returns "B".
        /// </summary>
        protected virtual string AutoGeneratePrefix
        {
            // The prefix is empty, while DefaultPrefix supplies the prefix character.
            get { return ""; }
        }

        /// <summary>
        /// When a key tip is matched to an owning provider, if this property returns true, then all parent board container will be deactivated.
        /// </summary>
        protected virtual bool DeactivateParentContainersOnActivate
        {
            get { return false; }
        }

        /// <summary>
        /// Handles whether or not the key tip is enabled.
        /// </summary>
        protected virtual bool IsKeyTipEnabled
        {
            get { return IsEnabled; }
        }

        /// <summary>
        /// Returns whether the key tip is visible.
        /// </summary>
        protected virtual bool IsVisible
        {
            get { return this.Visibility == Visibility.Visible; }
        }

        /// <summary>
        /// Gets the actual local string value of the key tip (without the prefix.)
        /// </summary>
        protected virtual string KeyTipValue
        {
            // Every tab returns the same value. KeyTipValueResolved holds the value assigned when
            // several providers share it.
            get { return "F"; }
        }

        /// <summary>
        /// Returns the resolved key tip value for collision detection resolution.
        /// </summary>
        protected virtual string KeyTipValueResolved
        {
            get;
            set;
        }

        /// <summary>
        /// Returns the location of where to show key tip.
        /// </summary>
        protected virtual Point KeyTipLocation
        {
            get
            {
                // A zero-size control, such as one not laid out yet or collapsed, is not
                // transformed. The cached value is returned instead, which is (0,0) if no location
                // was ever computed.
                if (this.ActualHeight != 0 && this.ActualWidth != 0)
                {
                    // The location is the control's top-left corner in root coordinates, moved
                    // right. For example, an origin at (20, 100) gives a tip at (33.5, 100),
                    // aligned MiddleLeft.
                    GeneralTransform transform = this.TransformToVisual(Application.Current.RootVisual);
                    _location = transform.Transform(new Point(0, 0));
                    _location.X += 13.5;
                    return _location;
                }
                return _location;
            }
        }

        /// <summary>
        /// Gets the mnemonic of the provider.
        /// </summary>
        /// <returns>A character to use as a mnemonic representing the provider.</returns>
        protected virtual char Mnemonic
        {
            get
            {
               return Utilities.GetFirstMnemonicChar(this.Tool.Caption, CultureInfo.CurrentCulture);
            }
        }

        /// <summary>
        /// Determines the destination of the key tip—as in, what it will tell the user they need to click
        /// on to do the desired action.
        /// </summary>
        protected virtual UIElement AdornedElement
        {
            get { return this; }
        }

        /// <summary>
        /// Gets the initial alpha character that would be used to represent this type of provider when automatically generating key tips.
        /// For example, for a tab, the prefix is "T"; for a button, "C", etc.
        /// </summary>
        protected virtual char DefaultPrefix
        {
            get
            {
                // This is the first letter of the tool's runtime type name, so
                // Office2010ApplicationMenuTabTool gives 'O' and a derived type gives its own
                // initial. An empty name cannot occur for a type.
                return Tool.GetType().Name[0];
            }
        }

        /// <summary>
        /// Determines whether the provider can have a tip generated automatically by the key tip manager
        /// </summary>
        protected virtual bool CanAutoGenerateKeyTip
        {
            get { return true; }
        } 


        #endregion

        #endregion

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
        #region Virtual methods

        /// <summary>
        /// Invoked when a <see cref="IKeyTipContainer"/> instance is deactivated.
        /// </summary>
        /// <remarks>
        /// <p class="body">
        /// Classes that derive from IKeyTipContainer can override this method to offer
        /// more specialized behavior when a container is deactivated. This method is called when
        /// <see cref="IKeyTipContainer.Deactivate"/> is called from the <see cref="KeyTipManager"/>
        /// before its child provider is activated.
        /// </p>
        /// </remarks>
        /// <seealso cref="IKeyTipContainer.Deactivate"/>
        /// <seealso cref="Activate"/>
        protected virtual bool Deactivate()
        {
            // Deactivating always deselects the tab and always reports success.
            this.Tool.IsSelected = false;
            return true;
        }

        /// <summary>
        /// Returns a list of all <see cref="IKeyTipProvider"/> objects in the current container.
        /// </summary>
        /// <returns>An array of <see cref="IKeyTipProvider"/> objects in the current container.</returns>
        protected virtual IKeyTipProvider[] GetKeyTipProviders()
        {
            List<IKeyTipProvider> temp = new List<IKeyTipProvider>();

            // Only the selected tab owns what the content area shows, so an unselected tab reports
            // an empty array.
            if (!this.Tool.IsSelected)
                return temp.ToArray();

            // Only the direct children of a Panel are searched. Content that is not a Panel yields
            // an empty array.
            Panel panel = this.Tool.ApplicationMenu.BackStageContentArea.Content as Panel;
            if (panel != null)
            {
                foreach (UIElement element in panel.Children)
                {
                    IKeyTipProvider temp1 = element as IKeyTipProvider;
                    if (temp1 != null)
                    {
                        temp.Add(temp1);
                    }

                    IKeyTipContainer container = element as IKeyTipContainer;
                    if (container != null)
                    {
                        // An element that is both a provider and a container contributes itself
                        // followed by its nested providers.
                        temp.AddRange(container.GetKeyTipProviders());
                    }
                }
            }        
			return temp.ToArray();

        }

        /// <summary>
        /// Returns whether container reuses key tips.
        /// </summary>
        protected virtual bool ReuseParentKeyTips
        {
            get { return false; }
        }
        #endregion
        #endregion
    }
}
