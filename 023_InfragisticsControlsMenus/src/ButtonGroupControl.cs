using System.Windows;
using System.Windows.Controls;
using Infragistics.Controls.Menus.Primitives;
using System.Collections.Generic;
using System.ComponentModel;
namespace Infragistics.Controls.Menus
{
	/// <summary>
	/// Control used to present buttons grouped together.
	/// </summary>
	public class ButtonGroupControl : System.Windows.Controls.Control, IKeyTipContainer, IRibbonControl
	{
		#region Member Variables

		private Infragistics.Controls.Menus.XamRibbon _ribbon;
		private Infragistics.Controls.Menus.XamRibbonGroup _group;
		private ButtonGroupPanel _toolContainer;
		private ButtonGroup _tool;
		private List<UIElement> _toolControls;

		#endregion // Member Variables

		#region Constructor

		/// <summary>
		/// Constructor
		/// </summary>
		public ButtonGroupControl()
		{
			this.DefaultStyleKey = typeof(ButtonGroupControl);
		}

		#endregion // Constructor
		
		#region Overrides

		#region OnApplyTemplate

		/// <summary>
		/// See base class documentation.
		/// </summary>
		public override void OnApplyTemplate()
		{
			this._toolContainer = this.GetTemplateChild("ToolContainer") as ButtonGroupPanel;

			if (this._toolContainer != null)
			{
				this._toolContainer.Group = this.Group;

				if (this.Tool != null)
				{
					if (this._toolControls == null)
					{
						// The controls may already exist, because GetKeyTipProviders can create
						// them before the template is applied.
						this.LoadToolControls();
					}

					foreach (UIElement toolControl in this._toolControls)
					{
						this._toolContainer.Children.Add(toolControl);
					}
				}
			}
		}

		#endregion // OnApplyTemplate	

		#endregion // Overrides

		#region Methods

		#region Public Methods

		#region Base Class Overrides

		#region LoadToolControls

		/// <summary>
		/// Always builds a new set of controls; the old set is not reused. Every tool must be a
		/// RibbonTool, or the cast throws. Large image-and-text controls are reduced to the normal
		/// size, because button groups are compact.
		/// </summary>
		private void LoadToolControls()
		{
			this._toolControls = new List<UIElement>();

			System.Collections.ObjectModel.ObservableCollection<IRibbonGroupItem> tools = this.Tool.Tools;


			foreach (RibbonTool tool in tools)
			{
				RibbonToolBaseControl control = tool.GetToolControl();
				control.Location = ToolLocation.RibbonGroup;
				control.GroupControl = this.GroupControl;
				

				if (control.SizingMode == RibbonToolSizingMode.ImageAndTextLarge)
					control.SizingMode = RibbonToolSizingMode.ImageAndTextNormal;

				this._toolControls.Add(control);
			}
		}

		#endregion // LoadToolControls

		#region Deactivate

		/// <summary>
		/// Closes/resets the state of the container.
		/// </summary>
		protected virtual bool Deactivate()
		{
			return true;
		}

		#endregion // Deactivate

		#region GetKeyTipProviders

		/// <summary>
		/// Returns an array of known <see cref="IKeyTipProvider"/> within this container.
		/// </summary>
		/// <returns></returns>
		protected virtual IKeyTipProvider[] GetKeyTipProviders()
		{
			System.Collections.Generic.List<IKeyTipProvider> providers = new System.Collections.Generic.List<IKeyTipProvider>();

			// Key tips may be asked for before the template is applied, so the controls are
			// created here if they do not exist yet.
			if (this._toolControls == null)
			{
				this.LoadToolControls();
			}

			foreach (UIElement child in this._toolControls)
			{
				IKeyTipProvider provider = child as IKeyTipProvider;
				if (provider != null)
					providers.Add(provider);

				IKeyTipContainer container = child as IKeyTipContainer;
				if (container != null)
					providers.AddRange(container.GetKeyTipProviders());
			}

			return providers.ToArray();
		}

		#endregion // GetKeyTipProviders


		#endregion // Base Class Overrides


		#endregion // Public Methods

		#endregion // Methods

		#region Properties

		#region Public Properties

		#endregion // Public Properties

		#region Properties that cannot be databound

		#region Tool

		/// <summary>
		/// Returns the tool associated with this control.
		/// </summary>
		public ButtonGroup Tool {
			get { return this._tool; }
			// Moves the PropertyChanged subscription to the new tool so that changes to "Tools"
			// rebuild this control.
			internal set
			{
				if (this._tool != null)
					this._tool.PropertyChanged -= new PropertyChangedEventHandler(this.Tool_PropertyChanged);
				this._tool = value;

				if (this._tool != null)
					this._tool.PropertyChanged += new PropertyChangedEventHandler(this.Tool_PropertyChanged);
			} 
		}

		#region Tool_PropertyChanged

		private void Tool_PropertyChanged(object sender, PropertyChangedEventArgs e)
		{
			switch (e.PropertyName)
			{
				case "Tools":
					// Rebuilds the controls even when there is no template yet, so the key tips
					// stay current. They are added to the panel only once it exists.
					this.LoadToolControls();

					if (this._toolContainer != null)
					{
						this._toolContainer.Children.Clear();

						foreach (UIElement toolControl in this._toolControls)
						{
							this._toolContainer.Children.Add(toolControl);
						}

						this._toolContainer.InvalidateMeasure();
						this._toolContainer.InvalidateArrange();
					}

					break;
			}
		}

		#endregion // Tool_PropertyChanged

		#endregion // Tool

		#region Group

		/// <summary>
		/// Gets/sets the group containing the tool.
		/// </summary>
		public XamRibbonGroup Group
		{
			get { return this._group; }
			set { this._group = value; }
		}

		#endregion // Group

		#region MaximumSize

		/// <summary>
		/// Gets the maximum supported size for the tool.
		/// </summary>
		public RibbonToolSizingMode MaximumSize
		{
			get
			{
				return RibbonToolSizingMode.ImageOnly;
			}
		}

		#endregion // MaximumSize

		#region Ribbon

		/// <summary>
		/// Returns or sets the ribbon associated with this tool control.
		/// </summary>
		protected internal XamRibbon Ribbon
		{
			get { return this._ribbon; }
			set
			{
				// Moving to another ribbon unregisters every tool from the old ribbon and
				// registers it with the new one. Tool must be set before the ribbon changes, or
				// this throws.
				if (value != this._ribbon)
				{
					if (this._ribbon != null)
					{
						foreach (RibbonToolBase tool in this.Tool.Tools)
						{
							this._ribbon.UnregisterTool(tool);
						}
					}

					this._ribbon = value;

					if (this._ribbon != null)
					{
						foreach (RibbonToolBase tool in this.Tool.Tools)
						{
							this._ribbon.RegisterTool(tool);
						}
					}
				}
			}
		}

		#endregion // Ribbon	
   
		#region SizingMode

		/// <summary>
		/// Returns or sets a value indicating how the tool should respond to sizing constraints.  The property is readonly.
		/// </summary>
		///<remarks><para class="body">When a tool is assigned to a <see cref="XamRibbonGroup"/>'s <see cref="XamRibbonGroup.Tools"/> or
		/// <see cref="XamRibbonGroup.QuickPopulateTools"/> collection , the group will apply the tool-specific
		/// sizing. Setting this property on the tool directly may have no effect since the group overrides it.
		/// </para></remarks>
		///<remarks><para class="body">Note that there can be an unusual arrangement of tools in which a group may need to
		/// override a specific tool's sizing. XamRibbon will arrange the tools properly, but the tools themselves may not
		/// appear to be arranged properly, because they did not resize to match the group. This only
		/// happens when one tool has no adjacent tool set to <see cref="RibbonToolSizingMode.ImageOnly"/>. It will typically
		/// only be noticed when the resolution of the screen changes.
		/// </para></remarks>
		protected internal RibbonToolSizingMode SizingMode
		{
			// Always image-only. The property has no setter.
			get 
			{
				return RibbonToolSizingMode.ImageOnly;
			}
		}

		#endregion // SizingMode	

		#region Location

		/// <summary>
		/// Gets/sets the location of the tool.
		/// </summary>
		protected internal ToolLocation Location { get; set; }
		#endregion // Location

		#region GroupControl

		/// <summary>
		/// Returns or sets the <see cref="RibbonGroupControl"/> that this panel is displayed in.
		/// </summary>
		internal RibbonGroupControl GroupControl { get; set; }
		#endregion // GroupControl

		#region ItemType

		/// <summary>
		/// Returns the item type for this control.
		/// </summary>
		protected virtual RibbonGroupItemType ItemType
		{
			get { return RibbonGroupItemType.ToolContainer; }
		}
		#endregion // ItemType

		#region ReuseParentKeyTips

		/// <summary>
		/// Indicates whether to reuse the key tips of the parent container.
		/// </summary>
		/// <returns>True to use the key tips of the window, false to use nested key tips.</returns>
		protected virtual bool ReuseParentKeyTips
		{
			get
			{
				return false; 

			}
		}
		#endregion // ReuseParentKeyTips


		#endregion // Properties that cannot be databound

		#endregion // Properties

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

	}
}
