using System;
using System.Windows;



namespace Infragistics.Controls.Menus
{
	/// <summary>
	/// Represents a radio button tool.
	/// </summary>
    public class RadioButtonToolControl : RibbonToolControl
    {
        #region Members

        private Point _location;

        #endregion //Members

        #region Constructor

        /// <summary>
        /// Creates an instance of the RadioButtonToolControl.
        /// </summary>
        public RadioButtonToolControl()
        {
            this.DefaultStyleKey = typeof(RadioButtonToolControl);
        }

        #endregion //Constructor

        #region Methods

        #region Public Methods

        #region GroupName

        /// <summary>
        /// A name representing the group that this RadioButtonTool belongs to.
        /// </summary>
        public string GroupName { get; set; }

        #endregion //GroupName

        #endregion //Public Methods

        #region Protected Methods

        #region Activate

        /// <summary>
        /// Called when the tool is invoked by clicking or using a mnemonic.
        /// </summary>
        protected override bool Activate()
        {



            // Pending key-tip input is cleared first, even when the tool is disabled, so a
            // disabled tool still ends the key sequence.
            this.Tool.Ribbon.ClearKeyInput();

            if (base.IsEnabled)
            {
                this.RaiseToolClick();



                this.Tool.Ribbon.SetMode(RibbonMode.Normal);
                // After the ribbon goes back to normal mode, IsChecked is set as a click would
                // set it, and siblings in the owner menu with the same GroupName are unchecked.
                // The change then reaches OnToolPropertyChanged, which raises Checked or Unchecked.
                this.Tool.Ribbon.KeyTipManager.DeactivateKeyTipContainer(this.Tool.Ribbon);
                RadioButtonTool tool = (RadioButtonTool)this.Tool;
                if (string.IsNullOrEmpty(tool.GroupName))
                    tool.IsChecked = !tool.IsChecked;
                else
                    tool.IsChecked = true;

                if (this.OwnerMenu != null)
                {
                    foreach (RibbonToolBase btn in ((MenuToolBase)this.OwnerMenu.Tool).Items)
                    {
                        RadioButtonTool tempTool = btn as RadioButtonTool;
                        if (tempTool != null && tempTool.GroupName == tool.GroupName && tempTool != tool)
                            tempTool.IsChecked = false;
                    }
                }

                // A tool shown in the Quick Access Toolbar overflow closes that overflow drop-down
                // when invoked.
                if (this.Location == ToolLocation.QuickAccessToolbar &&
                    this.Tool.Ribbon.QuickAccessToolbar != null)
                {
                    this.Tool.Ribbon.QuickAccessToolbar.OverflowButtonIsChecked = false;
                }

                if (this.GroupControl != null && this.GroupControl.IsDroppedDown)
                    this.GroupControl.IsDroppedDown = false;



                if (this.Tool.Ribbon != null)
                {
                    if (this.Tool.Ribbon.QuickAccessToolbar != null &&
                        this.Tool.Ribbon.QuickAccessToolbar.OverflowButtonIsChecked)
                    {
                        this.Tool.Ribbon.QuickAccessToolbar.OverflowButtonIsChecked = false;
                    }

                    // While the ribbon is minimized, clearing the selected tab hides the tab
                    // content that was popped up to reach this tool.
                    if (this.Tool.Ribbon.IsMinimized)
                        this.Tool.Ribbon.TabControl.SelectedTab = null;
                }
            }

            // Reports the resulting checked state. A disabled tool returns its current state
            // unchanged.
            return ((RadioButtonTool)this.Tool).IsChecked;
        }

        #endregion //Activate

        #region OnToolPropertyChanged


        /// <summary>
        /// Called when a property value changes on the associated tool.
        /// </summary>

        protected override void OnToolPropertyChanged(string propertyName)
        {
            base.OnToolPropertyChanged(propertyName);

            // Every IsChecked change arrives here, from clicks, key tips or code, and becomes
            // exactly one Checked or Unchecked raise.
            if (propertyName == "IsChecked")
            {
                RadioButtonTool tool = (RadioButtonTool)this.Tool;

                if (tool.IsChecked)
                    this.RaiseToolChecked();
                else
                    this.RaiseToolUnchecked();
            }
        }

        #endregion //OnToolPropertyChanged

        #region OnToolMouseLeftButtonUp

        /// <summary>
        /// Called when left mouse button is released while this tool is specified as the current tool.
        /// </summary>
        protected override void OnToolMouseLeftButtonUp()
        {
            base.OnToolMouseLeftButtonUp();

            RadioButtonTool tool = (RadioButtonTool)this.Tool;

            // With a GroupName, a click can only check the tool, so clicking a checked grouped
            // tool leaves it checked. Without one, a click toggles it.
            if (tool.IsEnabled)
            {
                //Reverse the IsChecked value only if a GroupName isn't set
                if (string.IsNullOrEmpty(tool.GroupName))
                    tool.IsChecked = !tool.IsChecked;
                else
                    tool.IsChecked = true;

                if (this.OwnerMenu != null)
                {
                    RadioButtonTool tempTool;

                    // Only siblings in the same owner menu's Items are unchecked, not tools
                    // elsewhere on the ribbon.
                    foreach (RibbonToolBase btn in ((MenuToolBase)this.OwnerMenu.Tool).Items)
                    {
                        tempTool = btn as RadioButtonTool;

                        if (tempTool != null)
                        {
                            // This is plain string equality, so tools without a GroupName match
                            // each other too. A null name matches only null, and an empty name
                            // matches only empty.
                            if (tempTool.GroupName == ((RadioButtonTool)this.Tool).GroupName &&
                                tempTool != this.Tool)
                                tempTool.IsChecked = false;
                        }
                    }
                }
            }
        }

        #endregion //OnToolMouseLeftButtonUp

        #region RaiseToolChecked

        /// <summary>
        /// Invoked when the RadioButtonTool is checked by clicking on it, or when a key combination is pressed.
        /// </summary>
        protected virtual void RaiseToolChecked()
        {


            if (this.Tool != null)
            {
                RadioButtonTool tool = (RadioButtonTool)this.Tool;

                // The flag is set before anything is raised. Any nested IsChecked change made by a
                // handler while it is set is not raised again through this method.
                if (tool.IsEnabled && !tool.SupressIsCheckedEvent)
                {
                    tool.SupressIsCheckedEvent = true;
                    // Events fire in a fixed order: tool event, ribbon event, owner drop-down
                    // closing, then this control's Checked event.
                    tool.OnToolChecked();



                    // let's raise the ribbon level event as well
                    if (tool.Ribbon != null)
                    {
                        tool.Ribbon.OnToolChecked(tool, this);
                    }

                    //Close the tool's drop down
                    if (this.OwnerMenu != null && this.CloseSubmenuOnClick)
                        this.OwnerMenu.CloseDropDown(true);

                    if (this.Checked != null)
                        this.Checked(this, EventArgs.Empty);




                }
            }
        }

        #endregion //RaiseToolChecked

        #region RaiseToolUnchecked

        /// <summary>
        /// Invoked when the RadioButtonTool is unchecked by clicking on it, or when a key combination is pressed.
        /// </summary>
        protected virtual void RaiseToolUnchecked()
        {


            if (this.Tool != null)
            {
                RadioButtonTool tool = (RadioButtonTool)this.Tool;

                // This follows the same flag and event order as RaiseToolChecked, using the
                // unchecked counterparts.
                if (tool.IsEnabled && !tool.SupressIsCheckedEvent)
                {
                    tool.SupressIsCheckedEvent = true;
                    tool.OnToolUnchecked();



                    // let's raise the ribbon level event as well
                    if (tool.Ribbon != null)
                    {
                        tool.Ribbon.OnToolUnchecked(tool, this);
                    }

                    //Close the tool's drop down
                    if (this.OwnerMenu != null && this.CloseSubmenuOnClick)
                        this.OwnerMenu.CloseDropDown(true);

                    if (this.Unchecked != null)
                        this.Unchecked(this, EventArgs.Empty);




                }
            }
        }

        #endregion //RaiseToolUnchecked

        #endregion //Protected Methods

        #endregion //Methods

        #region Events
        /// <summary>
        /// Occurs when the tool is checked.
        /// </summary>
        public event EventHandler<EventArgs> Checked;
        /// <summary>
        /// Occurs when the tool is unchecked.
        /// </summary>
        public event EventHandler<EventArgs> Unchecked;
        #endregion // Events
    }
}
