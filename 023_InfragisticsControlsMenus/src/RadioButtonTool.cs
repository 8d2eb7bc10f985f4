/*
 * A ribbon tool whose checked state is exclusive among tools sharing the same GroupName. Setting
 * IsChecked to true unchecks the other matching tools. The search for those tools is limited to
 * the tool's ribbon group if it has one, otherwise to its button group, otherwise to every tool on
 * the ribbon. Each IsChecked change, true or false, ends by raising a property change and clearing
 * SupressIsCheckedEvent. OnToolChecked and OnToolUnchecked raise the Checked and Unchecked events,
 * each carrying this tool.
 */
using System;
using System.Windows;

namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// Represents the tool that can be added to <see cref="XamRibbon"/>.
    /// </summary>
    public class RadioButtonTool : RibbonTool
    {
        #region Constructor
        /// <summary>
        /// Creates and initializes an new instance of the <see cref = "RadioButtonTool" /> class
        /// </summary>
        public RadioButtonTool()
            : base()
        {
        }

        #endregion //Constructor

        #region Base class overrides

        #region ResolveToolControl

        /// <summary>
        /// Resolves the tool control for this XamRibbonTool instance
        /// </summary>
        protected override Infragistics.Controls.Menus.RibbonToolBaseControl ResolveToolControl()
        {
            // GroupName is copied into the control only when the control is built, and
            // GroupNameChanged has an empty body. A later GroupName change on the tool is
            // therefore not pushed to a control that already exists.
            return new RadioButtonToolControl() { Tool = this, GroupName = this.GroupName };
        }

        #endregion //ResolveToolControl

        #endregion //Base Class overrides

        #region Properties
        #region Public Properties

        #region IsChecked
        /// <summary>
        /// Dependency property for <see cref="IsChecked"/>
        /// </summary>
        public static readonly DependencyProperty IsCheckedProperty = DependencyProperty.Register("IsChecked", typeof(bool), typeof(RadioButtonTool), new PropertyMetadata(new PropertyChangedCallback(IsCheckedChanged)));

        /// <summary>
        /// Gets/Sets a value indicating whether the tool is in a checked state.
        /// </summary>
        public bool IsChecked
        {
            get { return (bool)GetValue(RadioButtonTool.IsCheckedProperty); }
            set { SetValue(RadioButtonTool.IsCheckedProperty, value); }
        }

        /// <summary>
        /// The callback runs for both new values. Only a change to true searches for sibling tools
        /// to uncheck.
        /// </summary>
        private static void IsCheckedChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
            RadioButtonTool control = (RadioButtonTool)obj;
            if ((bool)e.NewValue)
            {
                // With no Ribbon there is no scope to search, so a tool not yet on a ribbon can be
                // checked without affecting any other tool.
                if (control.Ribbon != null)
                {
                    // The scopes are tried in order and only one is used. A tool in a ribbon group
                    // never looks at button groups or at the ribbon-wide list.
                    if (control.Group != null)
                    {
                        foreach (RibbonToolBase tool in control.Ribbon.RegisteredToolsInGroup[control.Group])
                        {
                            RadioButtonTool radioTool = tool as RadioButtonTool;
                            // Names are compared with string equality, so two tools whose
                            // GroupName is null also count as one group and uncheck each other.
                            if (radioTool != null && radioTool.GroupName == control.GroupName)
                            {
                                if (radioTool != control)
                                {
                                    // Example: A and B have GroupName "x" and C has "y", all in
                                    // one ribbon group. Checking B sets A to false, which
                                    // re-enters this callback with false and skips the search; C
                                    // is left unchanged. Skipping the tool itself keeps the new
                                    // true value from being undone.
                                    radioTool.IsChecked = false;
                                }
                            }
                        }
                    }
                    else if (control.ButtonGroup != null)
                    {
                        foreach (RibbonToolBase tool in control.ButtonGroup.Tools)
                        {
                            RadioButtonTool radioTool = tool as RadioButtonTool;
                            if (radioTool != null && radioTool.GroupName == control.GroupName)
                            {
                                if (radioTool != control)
                                {
                                    radioTool.IsChecked = false;
                                }
                            }
                        }
                    }
                #region Fix

                    else
                    {
                        // Used when the tool is in neither a ribbon group nor a button group, so
                        // any RadioButtonTool on the ribbon with the same GroupName is cleared.
                        foreach (var item in control.Ribbon.AllTools)
                        {
                            var tool = item as RadioButtonTool;
                            if (tool != null && tool.GroupName == control.GroupName)
                            {
                                if (tool != control)
                                {
                                    tool.IsChecked = false;
                                }
                            }
                        }
                    }
                #endregion //Fix
                }
            }
            control.OnPropertyChanged("IsChecked");
            // The flag is reset after every change, so a suppression set before assigning
            // IsChecked covers only that one assignment.
            control.SupressIsCheckedEvent = false;
        }
        #endregion //IsChecked

        #region GroupName

        /// <summary>
        /// Dependency property for <see cref="GroupName"/>
        /// </summary>
        public static readonly DependencyProperty GroupNameProperty = DependencyProperty.Register("GroupName", typeof(string), typeof(RadioButtonTool), new PropertyMetadata(new PropertyChangedCallback(GroupNameChanged)));

        /// <summary>
        /// Gets/sets the group to which the tool belongs.
        /// </summary>
        public string GroupName
        {
            get { return (string)GetValue(RadioButtonTool.GroupNameProperty); }
            set { SetValue(RadioButtonTool.GroupNameProperty, value); }
        }

        private static void GroupNameChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
        }
        #endregion //GroupName

        #endregion //Public Members

        #region Internal Properties

        internal bool SupressIsCheckedEvent
        {
            get;
            set;
        }

        #endregion //Internal Properties

        #endregion //Properties 

        #region Events
        /// <summary>
        /// Occurs when the tool is checked.
        /// </summary>
        public event EventHandler<RibbonToolEventArgs> Checked;
        #endregion //Events 

        /// <summary>
        /// Raises the <see cref="Checked"/> event.
        /// </summary>
        protected internal virtual void OnToolChecked()
        {
            // If no handler is attached, nothing is raised.
            if (Checked != null)
            {
                Checked(this, new RibbonToolEventArgs { Tool = this });
            }

        }

        #region Unchecked
        /// <summary>
        /// Occurs when the tool is unchecked.
        /// </summary>
        public event EventHandler<RibbonToolEventArgs> Unchecked;

        /// <summary>
        /// Raises the <see cref="Unchecked"/> event.
        /// </summary>
        protected internal virtual void OnToolUnchecked()
        {
            if (Unchecked != null)
            {
                Unchecked(this, new RibbonToolEventArgs { Tool = this });
            }

        }
        #endregion //Unchecked
    }
}
