#region Using directives

using System;
using System.Collections.Generic;
using System.Globalization;
using System.Windows;
using System.Windows.Automation.Peers;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using Infragistics.AutomationPeers;

#endregion // Using directives

namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// Base for ribbon tool controls. It keeps hover and press flags in step with the template's
    /// visual states, turns a press and release on the control into a click, and answers key tip
    /// queries. Tool is cast to RibbonTool in many places, so a Tool of any other type throws
    /// InvalidCastException there.
    /// </summary>
    public abstract class RibbonToolControl : RibbonToolBaseControl, IKeyTipContainer, IKeyTipProvider, IRibbonControl

    {
        #region Members

        /// <summary>
        /// Set only through IsMouseOver. While true, a MouseMove handler stays attached to the root
        /// visual.
        /// </summary>
        private bool _isMouseOver;
        private bool _isPressed;
        /// <summary>
        /// Cached so KeyTipLocation can return the last computed point while the control has zero
        /// size. Before any computation it is (0,0).
        /// </summary>
        private Point _location;

        #endregion // Members

        #region Events

        #region Click

        /// <summary>
        /// Event that is raised whenever the tool control is clicked.
        /// </summary>
        /// <seealso cref="RibbonToolControl.Click"/>
        public event EventHandler<EventArgs> Click;

        #endregion // Click

        #endregion // Events

        #region Properties

        #region Public
        #region Position Independent

        #region IsMouseOver

        /// <summary>
        /// Gets/sets whether the mouse is over the tool control.
        /// </summary>
        /// <value>True if the mouse is over the tool control, false otherwise.</value>
        protected internal virtual bool IsMouseOver
        {
            get
            {
                return this._isMouseOver;
            }
            set
            {
                if (this._isMouseOver != value)
                {
                    this._isMouseOver = value;

                    // The root MouseMove handler is attached only while hovered. The outer
                    // inequality guard means it is added once per enter and removed once per
                    // leave. It catches the pointer leaving when MouseLeave is not raised.
                    if (Application.Current.RootVisual != null)
                    {
                        if (value)
                        {
                            Application.Current.RootVisual.MouseMove += RootVisual_MouseMove;
                        }
                        else
                        {
                            Application.Current.RootVisual.MouseMove -= RootVisual_MouseMove;
                        }
                    }

                    // Leaving drops the press so that a release outside the control raises no
                    // click. The field is written directly so the visual state is refreshed only
                    // once, below.
                    if (!value)
                        this._isPressed = false;
                    

                    this.EnsureVisualState();
                }
            }
        }

        #endregion // IsMouseOver

        #region IsPressed

        /// <summary>
        /// Gets/sets whether the tool control is pressed.
        /// </summary>
        /// <value>True if the tool control is pressed, false otherwise.</value>
        protected internal bool IsPressed
        {
            get
            {
                return this._isPressed;
            }
            set
            {
                if (this._isPressed != value)
                {
                    this._isPressed = value;
                    this.EnsureVisualState();
                }
            }
        }

        #endregion // IsPressed

        #endregion // Position Independent
        #endregion // Public

        #region Protected

        /// <summary>
        /// Gets whether the tool is a submenu.
        /// </summary>
        protected bool IsSubmenuTool
        {
            get
            {
                return this.Location == ToolLocation.ApplicationMenu || this.Location == ToolLocation.Menu || this.Location == ToolLocation.ApplicationMenuSubmenu;
            }
        }

        /// <summary>
        /// Gets whether to close the drop down menu on click.
        /// </summary>
        protected virtual bool CloseSubmenuOnClick
        {
            get
            {
                return true;
            }
        }

        #endregion // Protected

        #endregion // Properties

        #region Methods

        #region Public

        #region Constructor

        /// <summary>
        /// Creates an instance of the control type.
        /// </summary>
        public RibbonToolControl()
        {
            // Both constructors hook Loaded and Unloaded, which add and remove the root
            // mouse-button handlers.
            this.Loaded += new RoutedEventHandler(RibbonToolControl_Loaded);
            this.Unloaded += new RoutedEventHandler(RibbonToolControl_Unloaded);
        }

        /// <summary>
        /// Creates an instance of the RibbonToolControl using the specified tool.
        /// </summary>
        public RibbonToolControl(RibbonToolBase tool) 
            : base(tool)
        {
            this.Loaded += new RoutedEventHandler(RibbonToolControl_Loaded);
            this.Unloaded += new RoutedEventHandler(RibbonToolControl_Unloaded);
        }

        #endregion // Constructor

        #region OnApplyTemplate

        /// <summary>
        /// Called when the control is loaded.
        /// </summary>
        public override void OnApplyTemplate()
        {
            base.OnApplyTemplate();
            // States requested before the template exists cannot be shown, so they are applied
            // again once the template is in place.
            this.EnsureVisualState();
        }

        #endregion //OnApplyTemplate

        #region OnCreateAutomationPeer

        /// <summary>
        /// Creates an AutomationPeer for use with UI Automation.
        /// </summary>
        protected override AutomationPeer OnCreateAutomationPeer()
        {
            return new RibbonToolControlAutomationPeer(this);
        }

        #endregion //OnCreateAutomationPeer

        #endregion // Public

        #region Protected Methods

        #region OnMouseEnter

        /// <summary>
        /// Called when the mouse pointer enters the tool control's boundaries.
        /// </summary>
        /// <param name="e">The event args.</param>
        protected override void OnMouseEnter(MouseEventArgs e)
        {
            base.OnMouseEnter(e);
            this.IsMouseOver = true;
        }

        #endregion //OnMouseEnter

        #region OnMouseLeave

        /// <summary>
        /// Called when the mouse pointer leaves the tool control's boundaries.
        /// </summary>
        /// <param name="e">The event args.</param>
        protected override void OnMouseLeave(MouseEventArgs e)
        {
            base.OnMouseLeave(e);

            this.IsMouseOver = false;
        }

        #endregion //OnMouseLeave

        #region EnsureVisualState

        /// <summary>
        /// Goes to specific visual states.
        /// </summary>
        protected internal override void EnsureVisualState()
        {
            if (this.Tool != null)
            {
                RibbonTool tool = (RibbonTool)this.Tool;
                // The size and location state groups are re-entered on every call, so any flag
                // change can be followed by a full refresh.
                VisualStateManager.GoToState(this, "NoQAT", false);

                if (this.Location == ToolLocation.ApplicationMenu || this.Location == ToolLocation.ApplicationMenuSubmenu)
                {
                    if (String.IsNullOrEmpty(tool.Description) == true)
                    {
                        VisualStateManager.GoToState(this, "ApplicationMenu", false);
                    }
                    else
                    {
                        VisualStateManager.GoToState(this, "ApplicationMenuWithDescription", false);
                    }
                }
                else if (this.Location == ToolLocation.QuickAccessToolbar || this.Location == ToolLocation.RibbonGroupDialog)
                {
                    VisualStateManager.GoToState(this, "Small", false);
                }
                else if (this.Location == ToolLocation.Menu)
                {
                    if (String.IsNullOrEmpty(tool.Description) == true)
                    {
                        VisualStateManager.GoToState(this, "Menu", false);
                    }
                    else
                    {
                        VisualStateManager.GoToState(this, "MenuWithDescription", false);
                    }
                }
                else
                {
                    switch (this.SizingMode)
                    {
                        case RibbonToolSizingMode.ImageOnly:
                            VisualStateManager.GoToState(this, "Small", false);
                            break;
                        case RibbonToolSizingMode.ImageAndTextNormal:
                            VisualStateManager.GoToState(this, "Medium", false);
                            break;
                        default:
                            VisualStateManager.GoToState(this, "Large", false);
                            break;
                    }
                }

                // A disabled tool or control drops hover. That setter calls this method again, and
                // the call returns once IsMouseOver is false. The setter also detaches the root
                // MouseMove handler.
                if (tool.IsEnabled == false || this.IsEnabled == false)
                {
                    if (this.IsMouseOver == true)
                        this.IsMouseOver = false;

                    VisualStateManager.GoToState(this, "Disabled", true);
                }
                else if (this.IsPressed == true || this.IsMouseOver == true)
                {
                    // Submenu locations never show Pressed. A pressed submenu tool that is not
                    // hovered shows Normal.
                    if (this.IsSubmenuTool == false)
                    {
                        if (this.IsPressed == true)
                        {
                            VisualStateManager.GoToState(this, "Pressed", true);
                        }
                        else
                        {
                            VisualStateManager.GoToState(this, "MouseOver", true);
                        }
                    }
                    else
                    {

                        if (this.IsMouseOver == true)
                        {
                            VisualStateManager.GoToState(this, "MouseOver", true);
                        }
                        else
                        {
                            VisualStateManager.GoToState(this, "Normal", true);
                        }
                    }
                }
                else
                {
                    VisualStateManager.GoToState(this, "Normal", true);
                }


                // Every visual refresh asks command sources of AddToQATCommand to re-query
                // CanExecute.
                Infragistics.CommandSourceManager.NotifyCanExecuteChanged(typeof(AddToQATCommand));
            }
        }

        #endregion // EnsureVisualState

        #region OnToolMouseLeftButtonDown

        /// <summary>
        /// Called when there is a left mouse button down event on the tool control.
        /// </summary>
        protected virtual void OnToolMouseLeftButtonDown()
        {
            this.IsPressed = true;
        }

        #endregion // OnToolMouseLeftButtonDown

        #region RaiseToolClick

        /// <summary>
        /// Called when the tool control is clicked.
        /// </summary>
        protected internal virtual void RaiseToolClick()
        {
            if (this.Tool != null)
            {
                RibbonTool tool = (RibbonTool)this.Tool;

                if (tool.IsEnabled == true)
                {
                    // Steps run in this order: the tool, then the ribbon, then the owner menu
                    // closes, then popups collapse, and the Click event comes last.
                    tool.OnToolClick();

                    if (tool.Ribbon != null)
                    {
                        tool.Ribbon.OnToolClick(tool, this);
                    }

                    if (this.OwnerMenu != null && this.CloseSubmenuOnClick == true)
                    {
                        this.OwnerMenu.CloseDropDown(true);
                    }
                    // Menu tools leave the group drop-down, the QAT overflow and a minimized
                    // ribbon's open tab as they are. Other tools close all three.
                    if (tool is MenuToolBase == false)
                    {
                        if (this.GroupControl != null && this.GroupControl.IsDroppedDown == true)
                        {
                            this.GroupControl.IsDroppedDown = false;
                        }

                        if (tool.Ribbon != null)
                        {
                            if (tool.Ribbon.QuickAccessToolbar != null && tool.Ribbon.QuickAccessToolbar.OverflowButtonIsChecked == true)
                            {
                                tool.Ribbon.QuickAccessToolbar.OverflowButtonIsChecked = false;
                            }

                            if (tool.Ribbon.IsMinimized == true)
                            {
                                // On a minimized ribbon, clearing the selected tab collapses the
                                // tab that was shown.
                                tool.Ribbon.TabControl.SelectedTab = null;
                            }
                        }
                    }

                    if (this.Click != null)
                    {
                        this.Click(this, EventArgs.Empty);
                    }
                }

                // This runs even when the tool is disabled. Only the command's own CanExecute
                // gates it.
                this.ExecuteCommand();
            }
        }

        #endregion // RaiseToolClick

        #region OnToolMouseLeftButtonUp

        /// <summary>
        /// Called when there is a left mouse button up event on the tool control.
        /// </summary>
        protected virtual void OnToolMouseLeftButtonUp()
        {
            // A click needs the press to have started on this control and not been cleared by
            // leaving it. The flag is cleared afterwards either way.
            if (this.IsPressed == true)
            {
                this.RaiseToolClick();
            }

            this.IsPressed = false;
        }

        #endregion // OnToolMouseLeftButtonUp

        #region OnRootVisualMouseLeftButtonDown

        /// <summary>
        /// Called when there is a left mouse button down event on the root visual.
        /// </summary>
        protected virtual void OnRootVisualMouseLeftButtonDown()
        {
        }

        #endregion // OnRootVisualMouseLeftButtonDown

        #region OnRootVisualMouseLeftButtonUp

        /// <summary>
        /// Called when there is a left mouse button up event on the root visual.
        /// </summary>
        protected virtual void OnRootVisualMouseLeftButtonUp()
        {
            // Runs for any left-button release in the application, so a press ends even when the
            // button is released elsewhere.
            this.IsPressed = false;
            this.EnsureVisualState();
        }

        #endregion // OnRootVisualMouseLeftButtonUp

        #endregion // Protected Methods

        #region Private Methods

        #region ExecuteCommand

        /// <summary>
        /// Executes command
        /// </summary>
        private void ExecuteCommand()
        {
            RibbonTool tool = (this.Tool as RibbonTool);

            if (tool == null)
                return;

            object commandParameter = tool.CommandParameter;
            ICommand command = tool.Command;
            // CanExecute and Execute receive the same parameter, read once.
            if (command != null && command.CanExecute(commandParameter))
            {
                command.Execute(commandParameter);
            }

            
        }

        #endregion // ExecuteCommand

        #region GetFirstMnemonicChar Methods

        // This method calls into the overload below with the current culture info.
        internal char GetFirstMnemonicChar(string text)
        {
            // Uses CurrentUICulture for upper-casing the result.
            return GetFirstMnemonicChar(text, CultureInfo.CurrentUICulture);
        }

        // Specify the culture used to determine the case of the returned result rather than using the current culture.
        internal char GetFirstMnemonicChar(string text, CultureInfo culture)
        {
            // .Net use uder to specify end of character which should be mnemonic
            const Char endOfMnemonicChar = '_';

            // Null or empty text gives '\0', meaning no mnemonic.
            if (text == null || text.Length < 1)
                return '\0'; // return empty char


            int location = text.IndexOf(endOfMnemonicChar);
            if (location < 0)
                return '\0'; // return empty char

            // Returns the first letter or digit that directly follows an underscore, upper-cased
            // by culture. For example "x_ y_z" gives 'Z': the first underscore is followed by a
            // space, so the search moves on. The loop bound keeps location + 1 inside the text, so
            // a trailing underscore gives '\0'.
            while (location <= text.Length - 2)
            {
                char mnemonicChar = text[location + 1];
                if (char.IsLetterOrDigit(mnemonicChar))
                {
                    // Use the case specified in the passed in culture.
                    // If the culture is null, just return the char without changing its case.
                    if (culture != null)
                        return char.ToUpper(mnemonicChar, culture);

                    return mnemonicChar;
                }

                int previousLocation = location;
                // The search starts two past the underscore, skipping the character that was just
                // rejected. So "a__b" gives '\0'. IndexOf returning -1 makes the check below end
                // the loop.
                location = text.IndexOf(endOfMnemonicChar, previousLocation + 2);
                if (location <= previousLocation)
                    break;
            }

            return '\0'; // return empty char
        }

        #endregion // GetFirstMnemonicChar Methods




        #region RootVisual_MouseMove

        /// <summary>
        /// Root-relative position hit-tested against this control's subtree only. No hits means the
        /// pointer is off the control, so hover is dropped.
        /// </summary>
        void RootVisual_MouseMove(object sender, MouseEventArgs e)
        {
            // GetPosition returns the position relative to the parent, so we should not call it used relative to this element.
            Point position = e.GetPosition(null);

            var list = new List<UIElement>(VisualTreeHelper.FindElementsInHostCoordinates(position, this));

            if (list.Count == 0)
                this.IsMouseOver = false;
        }

        #endregion // RootVisual_MouseMove

        #endregion // Private Methods

        #endregion // Methods

        #region Overrides

        #region OnMouseLeftButtonUp

        /// <summary>
        /// Called when there is a left mouse button up event on the tool control.
        /// </summary>
        /// <param name="e">The mouse button event arguments.</param>
        protected override void OnMouseLeftButtonUp(MouseButtonEventArgs e)
        {
            base.OnMouseLeftButtonUp(e);
            this.OnToolMouseLeftButtonUp();

            // The click is handled before a tool in the 2010 application menu closes that menu.
            if (this.Location == ToolLocation.ApplicationMenu2010 &&
                this.Tool != null &&
                this.Tool.Ribbon != null &&
                this.Tool.Ribbon.ApplicationMenu2010 != null)
            {
                this.Tool.Ribbon.ApplicationMenu2010.IsOpen = false;
            }
        }

        #endregion //OnMouseLeftButtonUp

        #region OnMouseLeftButtonDown

        /// <summary>
        /// Called when there is a left mouse button down event on the tool control.
        /// </summary>
        /// <param name="e">The mouse button event arguments.</param>
        protected override void OnMouseLeftButtonDown(MouseButtonEventArgs e)
        {
            base.OnMouseLeftButtonDown(e);
            this.OnToolMouseLeftButtonDown();
        }

        #endregion //OnMouseLeftButtonDown

        #region Privates

        #region RootVisual_MouseLeftButtonDown

        private void RootVisual_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            this.OnRootVisualMouseLeftButtonDown();
        }

        #endregion // RootVisual_MouseLeftButtonDown

        #region RootVisual_MouseLeftButtonUp

        private void RootVisual_MouseLeftButtonUp(object sender, MouseButtonEventArgs e)
        {
            this.OnRootVisualMouseLeftButtonUp();
        }

        #endregion // RootVisual_MouseLeftButtonUp

        #region RibbonToolControl_Unloaded

        void RibbonToolControl_Unloaded(object sender, RoutedEventArgs e)
        {
            if (Application.Current.RootVisual != null)
            {
                // These delegates compare equal to the ones added in Loaded because they share the
                // same target and method, so removal works.
                Application.Current.RootVisual.RemoveHandler(MouseLeftButtonDownEvent, new MouseButtonEventHandler(this.RootVisual_MouseLeftButtonDown));
                Application.Current.RootVisual.RemoveHandler(MouseLeftButtonUpEvent, new MouseButtonEventHandler(this.RootVisual_MouseLeftButtonUp));
            }
        }

        #endregion // RibbonToolControl_Unloaded

        #region RibbonToolControl_Loaded

        void RibbonToolControl_Loaded(object sender, RoutedEventArgs e)
        {
            if (Application.Current.RootVisual != null)
            {
                // Removing first keeps a control that is loaded again from registering twice. The
                // final true argument delivers events already marked handled.
                Application.Current.RootVisual.RemoveHandler(MouseLeftButtonDownEvent, new MouseButtonEventHandler(this.RootVisual_MouseLeftButtonDown));
                Application.Current.RootVisual.RemoveHandler(MouseLeftButtonUpEvent, new MouseButtonEventHandler(this.RootVisual_MouseLeftButtonUp));

                Application.Current.RootVisual.AddHandler(MouseLeftButtonDownEvent, new MouseButtonEventHandler(this.RootVisual_MouseLeftButtonDown), true);
                Application.Current.RootVisual.AddHandler(MouseLeftButtonUpEvent, new MouseButtonEventHandler(this.RootVisual_MouseLeftButtonUp), true);
            }
        }

        #endregion // RibbonToolControl_Loaded

        #endregion //Privates

        #endregion // Overrides

        #region KeyTipManagement

        #region IKeyTipContainer Members
        bool IKeyTipContainer.Deactivate()
        {
            return this.Deactivate();
        }

        IKeyTipProvider[] IKeyTipContainer.GetKeyTipProviders()
        {
            return this.GetKeyTipProviders();
        }

        bool IKeyTipContainer.ReuseParentKeyTips
        {
            get { return this.ReuseParentKeyTips; }
        }
        #endregion // IKeyTipContainer Members

        #region IKeyTipProviderContainer Overridables

        /// <summary>
        /// Gets key tip providers for container.
        /// </summary>
        /// <returns>array of key tip providers</returns>
        protected virtual IKeyTipProvider[] GetKeyTipProviders()
        {
            // The base container has no child providers and returns an empty array.
            List<IKeyTipProvider> keyTipProviders = new List<IKeyTipProvider>();
            return keyTipProviders.ToArray();
        }

        /// <summary>
        /// Gets whether to reuse parent key tips.
        /// </summary>
        protected virtual bool ReuseParentKeyTips
        {
            get { return false; }
        }

        /// <summary>
        /// Deactivates the key tip container.
        /// </summary>
        protected virtual bool Deactivate()
        {
            return true;
        }
        #endregion // IKeyTipProviderContainer Overridables

        #region IKeyTipProvider Members
        bool IKeyTipProvider.Activate()
        {
            return this.Activate();
        }

        bool IKeyTipProvider.Equals(IKeyTipProvider provider)
        {
            return this.Equals(provider);
        }

        IKeyTipContainer IKeyTipProvider.GetContainer()
        {
            return this.GetContainer();
        }

        KeyTipAlignment IKeyTipProvider.Alignment
        {
            get { return this.Alignment; }
        }

        string IKeyTipProvider.AutoGeneratePrefix
        {
            get { return this.AutoGeneratePrefix; }
        }

        string IKeyTipProvider.Caption
        {
            // A null caption becomes an empty string. Otherwise the caption's ToString is used.
            get { if (this.Caption == null) return string.Empty; else return this.Caption.ToString(); }
        }

        bool IKeyTipProvider.DeactivateParentContainersOnActivate
        {
            get { return this.DeactivateParentContainersOnActivate; }
        }

        bool IKeyTipProvider.IsKeyTipEnabled
        {
            get { return this.IsKeyTipEnabled; }
        }

        /// <summary>
        /// Gets whether key tip is enabled.
        /// </summary>
        protected virtual bool IsKeyTipEnabled
        {
            // Requires both the control and its tool to be enabled.
            get { return this.IsEnabled && ((RibbonTool)this.Tool).IsEnabled; }
        }

        bool IKeyTipProvider.IsVisible
        {
            get { return this.IsVisible; }
        }

        string IKeyTipProvider.KeyTipValue
        {
            get { return this.KeyTipValue; }
        }

        string IKeyTipProvider.KeyTipValueResolved
        {
            get { return this.KeyTipValueResolved; }
            set { this.KeyTipValueResolved = value; }
        }

        /// <summary>
        /// Gets/sets the key tip value that is calculated from the iterators
        /// </summary>
        protected virtual string KeyTipValueResolved { get; set; }

        Point IKeyTipProvider.KeyTipLocation
        {
            get { return this.KeyTipLocation; }
        }

        char IKeyTipProvider.Mnemonic
        {
            get { return this.Mnemonic; }
        }

        UIElement IKeyTipProvider.AdornedElement
        {
            get { return this.AdornedElement; }
        }

        char IKeyTipProvider.DefaultPrefix
        {
            get { return this.DefaultPrefix; }
        }

        bool IKeyTipProvider.CanAutoGenerateKeyTip
        {
            get { return this.CanAutoGenerateKeyTip; }
        }
        #endregion // IKeyTipProvider Members

        #region IKeyTipProvider Overridables

        /// <summary>
        /// Activates the key tip provider. Return true to be processed as a successful activation.
        /// </summary>
        /// <returns>Returns true to keep KeyTip in Normal mode, otherwise false</returns>
        protected virtual bool Activate()
        {
            // A disabled control returns false and nothing is clicked. RaiseToolClick also checks
            // the tool's own IsEnabled.
            if (this.IsEnabled)
            {
                this.RaiseToolClick();

                // After the click, key input is cleared, the ribbon returns to Normal mode and the
                // ribbon's key tip container is closed.
                Tool.Ribbon.ClearKeyInput();
                Tool.Ribbon.SetMode(RibbonMode.Normal);
                Tool.Ribbon.KeyTipManager.DeactivateKeyTipContainer(Tool.Ribbon);

                if (this.GroupControl != null && this.GroupControl.IsDroppedDown == true)
                {
                    this.GroupControl.IsDroppedDown = false;
                }

                if (Tool.Ribbon != null)
                {
                    if (Tool.Ribbon.QuickAccessToolbar != null && Tool.Ribbon.QuickAccessToolbar.OverflowButtonIsChecked == true)
                    {
                        Tool.Ribbon.QuickAccessToolbar.OverflowButtonIsChecked = false;
                    }

                    if (Tool.Ribbon.IsMinimized == true)
                    {
                        Tool.Ribbon.TabControl.SelectedTab = null;
                    }
                }

                // The QAT overflow is unchecked both for tools on the QAT and for tools whose
                // owner menu sits on the QAT.
                if ((this.Location == ToolLocation.QuickAccessToolbar) && (Tool.Ribbon.QuickAccessToolbar != null))
                {
                    Tool.Ribbon.QuickAccessToolbar.OverflowButtonIsChecked = false;
                }

                if (Location == ToolLocation.ApplicationMenu2010 &&
                        Tool != null &&
                        Tool.Ribbon != null &&
                        Tool.Ribbon.ApplicationMenu2010 != null)
                {
                    Tool.Ribbon.ApplicationMenu2010.IsOpen = false;
                }

                if (this.OwnerMenu != null && this.OwnerMenu.Location == ToolLocation.QuickAccessToolbar && Tool.Ribbon.QuickAccessToolbar != null)
                {
                    Tool.Ribbon.QuickAccessToolbar.OverflowButtonIsChecked = false;
                }

                return true;
            }

            return false;
        }

        /// <summary>
        /// Determines whether provider is equal to another provider.
        /// </summary>
        /// <param name="provider">other provider</param>
        /// <returns>True if equal, otherwise false</returns>
        protected virtual bool Equals(IKeyTipProvider provider)
        {
            // Reference equality only.
            return provider == this;
        }

        /// <summary>
        /// Gets the container for the key tip.
        /// </summary>
        protected virtual IKeyTipContainer GetContainer()
        {
            return null;
        }

        /// <summary>
        /// Gets which edge of the X/Y location should represent the key tip.
        /// </summary>
        protected virtual KeyTipAlignment Alignment
        {
            get { return KeyTipAlignment.TopLeft; }
        }

        /// <summary>
        /// Gets the string that appears before the first mnemonic is shown. It should not be
        /// used directly and will be removed in the future
        /// </summary>
        protected virtual string AutoGeneratePrefix
        {
            get { return null; }
        }

        /// <summary>
        /// Gets the description of the key tip.
        /// </summary>
        protected virtual string Caption
        {
            get { return ((RibbonTool)this.Tool).Caption; }
        }

        /// <summary>
        /// Gets whether parents containers should be closed when a key tip is activated.
        /// </summary>
        protected virtual bool DeactivateParentContainersOnActivate
        {
            get { return false; }
        }

        /// <summary>
        /// Gets whether a KeyTip is displayed. Deferred until during KeyTipManager.UpdateKeyTips to handle collapsible elements.
        /// </summary>
        protected virtual bool IsVisible
        {
            get { return this.Visibility == Visibility.Visible; }
        }

        /// <summary>
        /// Gets/sets the literal key tip value (not resolved with iterators).
        /// </summary>
        protected virtual string KeyTipValue
        {
            get
            {
                // Tools on the QAT have no literal key tip. Their number comes from Mnemonic
                // instead.
                if (this.Location == ToolLocation.QuickAccessToolbar)
                {
                    return string.Empty;
                }
                else
                {
                    string kt;
                    // The first character of the runtime type name after its last '.'. For
                    // example, a type named ...MenuToolControl gives "M". With no '.', index 0 is
                    // used.
                    char firstChar = this.GetType().ToString()[this.GetType().ToString().LastIndexOf('.') + 1];
                    kt = firstChar.ToString();

                    // An explicit KeyTip on the tool takes priority over the type-name letter.
                    if (((RibbonTool)this.Tool).KeyTip != null)
                    {
                        return ((RibbonTool)this.Tool).KeyTip;
                    }
                    else
                    {
                        return kt[0].ToString(); // include index to get first character of the string because on MenuToolControl it should only use the "M" or "T" out of the "MenuToolControl" or "TextBoxToolControl", respectively
                    }
                }
            }
        }

        /// <summary>
        /// Gets the X,Y location of the key tip.
        /// </summary>
        protected virtual Point KeyTipLocation
        {
            get
            {
                // A zero-sized control is not measured. The previous location is returned instead.
                if (this.ActualHeight != 0 && this.ActualWidth != 0)
                {
                    string keyTip = ((IKeyTipProvider)this).KeyTipValueResolved;
                    GeneralTransform transformToVisual = this.TransformToVisual(Application.Current.RootVisual);
                    _location = transformToVisual.Transform(new Point(0, 0));

                    if (this.Location == ToolLocation.ApplicationMenuSubmenu || this.Location == ToolLocation.ApplicationMenu || this.Location == ToolLocation.ApplicationMenu)
                    {
                        // Application menu tools place the tip 28 units right and 28 units down
                        // from the top-left corner.
                        _location.X += 28;
                        _location.Y += 28;
                    }
                    else if (this.Location == ToolLocation.QuickAccessToolbar)
                    {
                        // Centred horizontally and placed two thirds of the way down. For example,
                        // width 60 with a tip width of 20 gives X + 20, and height 24 gives Y +
                        // 16.
                        _location.X += this.ActualWidth / 2 - this.Tool.Ribbon.KeyTipManager.GetKeyTipWidth(keyTip) / 2;
                        _location.Y += this.ActualHeight - this.ActualHeight / 3;
                    }
                    else if (this.SizingMode == RibbonToolSizingMode.ImageAndTextLarge)
                    {
                        // Large tools centre the tip horizontally and place it at the bottom edge.
                        _location.X += this.ActualWidth / 2 - this.Tool.Ribbon.KeyTipManager.GetKeyTipWidth(keyTip) / 2;
                        _location.Y += this.ActualHeight;
                    }
                    else if (this.SizingMode != RibbonToolSizingMode.ImageAndTextLarge)
                    {
                        _location.X += 8;  // Should be 8 to get the key tip over top the button and not over the faint border.
                        _location.Y -= 6;  // Should be -6 to get the key tip over top the button and not over the faint border.
                    }

                    return _location;
                }
                else
                {
                    return _location;
                }
            }
        }

        /// <summary>
        /// Gets the mnemonic key for the key tip provider.
        /// </summary>
        protected virtual char Mnemonic
        {
            get
            {
                if (this.Location == ToolLocation.QuickAccessToolbar)
                {
                    foreach (QatPlaceholderTool t in this.Tool.Ribbon.QuickAccessToolbar.Tools)
                    {
                        if (t.TargetId == ((RibbonTool)this.Tool).Id)
                        {
                            // A QAT tool uses the first digit of its 1-based position. Position 3
                            // gives '3', but position 12 gives '1', the same as position 1. A tool
                            // not found in the QAT falls back to its caption.
                            char Mnemonic = (this.Tool.Ribbon.QuickAccessToolbar.Tools.IndexOf(t) + 1).ToString(CultureInfo.CurrentCulture)[0];
                            return Mnemonic;
                        }
                    }
                }

                return Utilities.GetFirstMnemonicChar(((RibbonTool)this.Tool).Caption, CultureInfo.CurrentCulture);
            }
        }

        /// <summary>
        /// Gets which UIElement the key tip is attached to.
        /// </summary>
        protected virtual UIElement AdornedElement
        {
            get { return this; }
        }

        /// <summary>
        /// Gets the default prefix for when the key tip value is not specified.
        /// </summary>
        protected virtual char DefaultPrefix
        {
            // The first letter of the tool's type name.
            get { return this.Tool.GetType().Name[0]; }
        }

        /// <summary>
        /// Gets whether to auto activate a key tip when adding a key tip provider.
        /// </summary>
        protected virtual bool CanAutoGenerateKeyTip
        {
            get { return true; }
        }
        #endregion // IKeyTipProvider Overridables
        #endregion // KeyTipManagement
    }
}
