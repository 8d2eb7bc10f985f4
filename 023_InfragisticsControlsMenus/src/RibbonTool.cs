using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Windows;
using System.Windows.Input;
using Infragistics.Collections;
using Infragistics.Controls;

namespace Infragistics.Controls.Menus
{
	/// <summary>
	/// Represents the base class for all tools that have associated action.
	/// </summary>
    /// <seealso cref="T:Infragistics.Controls.Menus.RibbonToolBase"/>
    public abstract class RibbonTool : RibbonToolBase
	{
        #region Members
        /// <summary>
        /// Created on first access through Commands.
        /// </summary>
        private ObservableCollection<Infragistics.Controls.CommandSource> _commands; 
        #endregion

        #region Properties
        #region Public Properties
        #region Caption

        /// <summary>
        /// Dependency property for <see cref="Caption"/>
        /// </summary>
        public static readonly DependencyProperty CaptionProperty = DependencyProperty.Register("Caption", typeof(string), typeof(RibbonTool), new PropertyMetadata(new PropertyChangedCallback(CaptionChanged)));

        /// <summary>
        /// Gets/sets the text caption that will appear on the tool.
        /// </summary>
        public string Caption
        {
            get { return (string)GetValue(RibbonTool.CaptionProperty); }
            set { SetValue(RibbonTool.CaptionProperty, value); }
        }

        private static void CaptionChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
            RibbonTool control = (RibbonTool)obj;
            // Like the other property callbacks, it only forwards the change as a PropertyChanged
            // notification for bindings.
            control.OnPropertyChanged("Caption");
        }
        #endregion //Caption

        #region SmallImage

        /// <summary>
        /// Dependency property for <see cref="SmallImage"/>
        /// </summary>
        public static readonly DependencyProperty SmallImageProperty = DependencyProperty.Register("SmallImage", typeof(Uri), typeof(RibbonTool), new PropertyMetadata(new PropertyChangedCallback(SmallImageChanged)));

        /// <summary>
        /// Gets/sets the uri part of the image that should be displayed in the tool when the tool size is medium and small
        /// </summary>
        public Uri SmallImage
        {
            get { return (Uri)GetValue(RibbonTool.SmallImageProperty); }
            set { SetValue(RibbonTool.SmallImageProperty, value); }
        }

        private static void SmallImageChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
            RibbonTool control = (RibbonTool)obj;
            control.OnPropertyChanged("SmallImage");
        }
        #endregion //SmallImage

        #region LargeImage

        /// <summary>
        /// Dependency property for <see cref="LargeImage"/>
        /// </summary>
        public static readonly DependencyProperty LargeImageProperty = DependencyProperty.Register("LargeImage", typeof(Uri), typeof(RibbonTool), new PropertyMetadata(new PropertyChangedCallback(LargeImageChanged)));

        /// <summary>
        /// Gets/sets the uri part of the image that should be displayed in the tool when the tool size is large
        /// </summary>
        public Uri LargeImage
        {
            get { return (Uri)GetValue(RibbonTool.LargeImageProperty); }
            set { SetValue(RibbonTool.LargeImageProperty, value); }
        }

        private static void LargeImageChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
            RibbonTool control = (RibbonTool)obj;
            control.OnPropertyChanged("LargeImage");
        }
        #endregion //LargeImage

        #region KeyTip

        /// <summary>
        /// Dependency property for <see cref="KeyTip"/>
        /// </summary>
        public static readonly DependencyProperty KeyTipProperty = DependencyProperty.Register("KeyTip", typeof(string), typeof(RibbonTool), new PropertyMetadata(new PropertyChangedCallback(KeyTipChanged)));

        /// <summary>
        /// Gets/sets the keyboard shortcut string to be shown next to the tool's text caption.
        /// </summary>
        public string KeyTip
        {
            get { return (string)GetValue(RibbonTool.KeyTipProperty); }
            set { SetValue(RibbonTool.KeyTipProperty, value); }
        }

        /// <summary>
        /// Left empty, so a KeyTip change raises no PropertyChanged, unlike the other properties.
        /// </summary>
        private static void KeyTipChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
           
        }
        #endregion //KeyTip

        #region IsEnabled

        /// <summary>
        /// Dependency property for <see cref="IsEnabled"/>
        /// </summary>
        public static readonly DependencyProperty IsEnabledProperty = DependencyProperty.Register("IsEnabled", typeof(bool), typeof(RibbonTool), new PropertyMetadata(true, new PropertyChangedCallback(IsEnabledChanged)));

        /// <summary>
        /// Gets or sets a value that determines whether this instance is the enabled
        /// </summary>
        public bool IsEnabled
        {
            get { return (bool)GetValue(RibbonTool.IsEnabledProperty); }
            set { SetValue(RibbonTool.IsEnabledProperty, value); }
        }

        private static void IsEnabledChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
            RibbonTool control = (RibbonTool)obj;
            control.OnPropertyChanged("IsEnabled");
        }
        #endregion //IsEnabled

        #region Description

        /// <summary>
        /// Dependency property for <see cref="Description"/>
        /// </summary>
        public static readonly DependencyProperty DescriptionProperty = DependencyProperty.Register("Description", typeof(string), typeof(RibbonTool), new PropertyMetadata(new PropertyChangedCallback(DescriptionChanged)));

        /// <summary>
        /// Gets/sets the description displayed when hovering over this <see cref="RibbonTool"/>
        /// </summary>
        public string Description
        {
            get
            {
                return (string)this.GetValue(RibbonTool.DescriptionProperty);
            }
            set
            {
                this.SetValue(RibbonTool.DescriptionProperty, value);
            }
        }

        private static void DescriptionChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
            RibbonTool control = (RibbonTool)obj;
            control.OnPropertyChanged("Description");
        }
        #endregion //Description

        #region IsQatCommonTool

        /// <summary>
        /// Dependency property for <see cref="IsQatCommonTool"/>
        /// </summary>
        public static readonly DependencyProperty IsQatCommonToolProperty = DependencyProperty.Register("IsQatCommonTool", typeof(bool), typeof(RibbonTool), new PropertyMetadata(new PropertyChangedCallback(IsQatCommonToolChanged)));

        /// <summary>
        /// Gets/sets a value that will determine if the tool will appear in the list of common tools in the <see cref="XamRibbon.QuickAccessToolbar">Quick Access Toolbar Menu.</see>
        /// </summary>
        public bool IsQatCommonTool
        {
            get
            {
                return (bool)this.GetValue(RibbonTool.IsQatCommonToolProperty);
            }
            set
            {
                this.SetValue(RibbonTool.IsQatCommonToolProperty, value);
            }
        }

        private static void IsQatCommonToolChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
            // When Ribbon is null at change time, the tool is not registered now and nothing here
            // registers it later.
            RibbonTool tool = (RibbonTool)obj;

            if (tool.Ribbon != null)
            {
                // True registers the tool as a common tool on the ribbon, and false removes it.
                if ((bool)e.NewValue)
                {
                    tool.Ribbon.RegisterQATCommonTool(tool);
                }
                else
                {
                    tool.Ribbon.UnregisterQATCommonTool(tool);
                }
            }
        }
        #endregion //IsQatCommonTool

        #region IsPopularTool

        /// <summary>
        /// Dependency property for <see cref="IsPopularTool"/>
        /// </summary>
        public static readonly DependencyProperty IsPopularToolProperty = DependencyProperty.Register("IsPopularTool", typeof(bool), typeof(RibbonTool), new PropertyMetadata(false, new PropertyChangedCallback(IsPopularToolChanged)));

        /// <summary>
        /// Gets/sets a value that will determine if the tool will appear in the list of popular tools in the <see cref="XamRibbon.ApplicationMenu">Application Menu.</see>
        /// </summary>
        /// <remarks>
        /// <p class="body">The tool should be added to the <see cref="XamRibbon.RibbonTabs">RibbonTabs</see> collection for it appear in the list of popular tools.</p>
        /// </remarks>
        public bool IsPopularTool
        {
            get
            {
                return (bool)this.GetValue(RibbonTool.IsPopularToolProperty);
            }
            set
            {
                this.SetValue(RibbonTool.IsPopularToolProperty, value);
            }
        }

        /// <summary>
        /// Left empty; IsPopularTool changes raise no notification and have no effect here.
        /// </summary>
        private static void IsPopularToolChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
        }
        #endregion //IsPopularTool

        #region Commands

        /// <summary>
        /// Gets/sets the collection of commands that this tool will be cross referenced under. 
        /// </summary>
        /// <seealso cref="Infragistics.Controls.Commanding"/>
        public ObservableCollection<Infragistics.Controls.CommandSource> Commands
        {
            get
            {
                if (_commands == null)
                {
                    _commands = new ObservableCollection<Infragistics.Controls.CommandSource>();
                }
                return _commands;
            }
        }

        #endregion //Commands

        #region Command

        /// <summary>
        /// Dependency property for <see cref="Command"/>
        /// </summary>
        public static readonly DependencyProperty CommandProperty = DependencyProperty.Register("Command", typeof(ICommand), typeof(RibbonTool),
            new PropertyMetadata(new PropertyChangedCallback(CommandChanged)));

        private static void CommandChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
            RibbonTool ribbonTool = obj as RibbonTool;

            if (ribbonTool == null)
                return;

            // The old command's handler is removed first so a replaced command no longer changes
            // IsEnabled.
            if (e.OldValue != null)
                (e.OldValue as ICommand).CanExecuteChanged -= new EventHandler(ribbonTool.Command_CanExecuteChanged);

            // Setting the command to null only detaches; IsEnabled keeps the last value it had.
            if (e.NewValue != null
                && e.NewValue is ICommand)
            {
                (e.NewValue as ICommand).CanExecuteChanged += new EventHandler(ribbonTool.Command_CanExecuteChanged);
                // CanExecute is checked immediately so IsEnabled is correct without waiting for
                // CanExecuteChanged.
                ribbonTool.IsEnabled = (e.NewValue as ICommand).CanExecute(ribbonTool.CommandParameter);
            }
        }

        /// <summary>
        /// Gets/sets the command for the tool. The <see cref="IsEnabled"/> will return the value of the command's CanExecute method.
        /// </summary>
        /// <seealso cref="CommandProperty"/>
        public System.Windows.Input.ICommand Command
        {
            get { return (ICommand)GetValue(RibbonTool.CommandProperty); }
            set { SetValue(RibbonTool.CommandProperty, value); }
        }

        #endregion //Command

        #region CommandParameter

        /// <summary>
        /// Dependency property for <see cref="CommandParameter"/>
        /// </summary>
        public static readonly DependencyProperty CommandParameterProperty = DependencyProperty.Register("CommandParameter", typeof(object), typeof(RibbonTool), new PropertyMetadata(new PropertyChangedCallback(CommandParameterChanged)));

        private static void CommandParameterChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
            RibbonTool ribbonTool = obj as RibbonTool;

            // Without a command there is nothing to evaluate, so a parameter change leaves
            // IsEnabled unchanged.
            if (ribbonTool == null || ribbonTool.Command == null)
                return;

            // The new value is passed directly because CommandParameter may not yet return it
            // while the callback runs.
            ribbonTool.IsEnabled =
                ribbonTool.Command.CanExecute(e.NewValue);
        }

        /// <summary>
        /// Gets/sets the parameter of the <see cref="Command"/>.
        /// </summary>
        /// <seealso cref="CommandParameterProperty"/>
        public object CommandParameter
        {
            get { return GetValue(RibbonTool.CommandParameterProperty); }
            set { SetValue(RibbonTool.CommandParameterProperty, value); }
        }
        #endregion //CommandParameter
        #endregion //Public Properties

        #region Internal Properties

        internal CheckBoxTool QatCommonTool { get; set; }

        internal QatPlaceholderTool QATTool { get; set; } 

        #endregion //Internal Properties

        #endregion //Properties

        #region Methods

        #region Public Methods

        #region Constructor

		/// <summary>
		/// Creates and initializes an new instance of the <see cref = "RibbonTool" /> class
		/// </summary>
        protected RibbonTool()
			: base()
		{
		}

        #endregion //Constructor

        #endregion //Public Methods

        #region Internal Methods

        internal override  Infragistics.Controls.Menus.RibbonToolBaseControl GetToolControl()
        {
            // The base call creates and styles a new control; the command sources are then
            // attached to it.
            var toolControl = base.GetToolControl();

            var commands = Infragistics.Controls.Commanding.GetCommands(toolControl);
            // The control's command list is cleared so it mirrors this tool's Commands with no
            // duplicates or stale entries.
            commands.Clear();

            foreach (Infragistics.Controls.CommandSource command in this.Commands)
            {
                commands.Add(command);
            }

            return toolControl;
        }

        #endregion //Internal Methods 

        #region Protected Methods

        #region OnToolClick

        /// <summary>
        /// Raises the <see cref="Click"/> event.
        /// </summary>
        protected internal virtual void OnToolClick()
        {
            // The handler is read twice, so a handler removed between the check and the call on
            // another thread could leave it null.
            if (this.Click != null)
            {
                this.Click(this, new RibbonToolEventArgs { Tool = this });
            }
        }
        #endregion //OnToolClick        

        #endregion //Protected Methods    

        #endregion //Methods 
        
        #region Event Handlers

        void Command_CanExecuteChanged(object sender, EventArgs e)
        {
            // Uses the current CommandParameter, so a CanExecuteChanged raised before a parameter
            // change evaluates the old one.
            IsEnabled = (sender as ICommand).CanExecute(CommandParameter);
        }
        #endregion

        #region Events
		/// <summary>
        /// Occurs when the tool is clicked.
		/// </summary>
        public event EventHandler<RibbonToolEventArgs> Click;
		#endregion // Events
	}
}
