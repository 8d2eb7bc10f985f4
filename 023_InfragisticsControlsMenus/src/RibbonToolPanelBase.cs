using System.Windows;
using System.Collections.Generic;
using System.Windows.Controls;
using Infragistics.Controls.Menus.Primitives;
using System.Collections.Specialized;

namespace Infragistics.Controls.Menus
{
	/// <summary>
	/// Base panel that turns the tools of an IProvideRibbonTools into child elements, nested panels
	/// and ElementGroups, and gathers key tips from those children. Subclasses supply the measuring
	/// rule through MeasureChildren.
	/// </summary>
	public abstract class RibbonToolPanelBase : System.Windows.Controls.Panel, IKeyTipContainer
	{
		#region Members

		private System.Collections.Generic.List<RibbonToolPanelBase> _panels;
		private System.Collections.Generic.List<IRibbonControl> _toolControls;
		private IProvideRibbonTools _toolProvider;
		private XamRibbonGroup _group;
		private System.Collections.Generic.List<System.Collections.Generic.List<System.Windows.UIElement>> _elementGroups;
		/// <summary>
		/// Starts at 10000 so that MeasurePanel alternates between 10000 and 10001. The available
		/// width therefore always differs from the last call, and the layout system cannot skip the
		/// measure as unchanged.
		/// </summary>
		private double _previousMeasureWith = 10000;
		private RibbonGroupControl _groupControl;

		#endregion // Members
		
		#region Constructor

		/// <summary>
		/// Constructor
		/// </summary>
		protected RibbonToolPanelBase()
		{
		}

		#endregion // Constructor
		
		#region Base class overrides

		/// <summary>
		/// Handles the measurement of its child elements.
		/// </summary>
		/// <param name="availableSize">The available Size the panel can use when measuring.</param>
		/// <returns>The desired Size based on the panel’s encapsulated content.</returns>
		protected override Size MeasureOverride(Size availableSize)
		{
			// Children are measured against the panel's own SizingMode, not a mode passed in by
			// the caller.
			Size desiredSize = this.MeasureChildren(this.SizingMode, availableSize);
			// When the height is bounded, the panel always asks for the full available height
			// whatever its children need. Only an infinite height lets the children's height
			// through.
			desiredSize.Height = double.IsInfinity( availableSize.Height ) ? desiredSize.Height : availableSize.Height;
			return desiredSize;
		}

		#endregion // Base class overrides

		#region Properties
		#region Public Properties

		#region SizingMode

		/// <summary>
		/// Identifies the <see cref="SizingMode"/> dependency property
		/// </summary>
		protected internal static readonly DependencyProperty SizingModeProperty = DependencyProperty.Register("SizingMode",
			typeof(RibbonToolSizingMode),
			typeof(RibbonToolPanelBase),
			new PropertyMetadata(RibbonToolSizingMode.ImageAndTextLarge, new PropertyChangedCallback(RibbonToolPanelBase.SizingModeChanged)));

		/// <summary>
		/// Returns or sets a value indicating how the tool should respond to sizing constraints.  The property is readonly.
		/// </summary>
		/// <seealso cref="SizingModeProperty"/>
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
			get { return (RibbonToolSizingMode)this.GetValue(RibbonToolPanelBase.SizingModeProperty); }
			set { this.SetValue(RibbonToolPanelBase.SizingModeProperty, value); }
		}
	
		/// <summary>
		/// Left empty on purpose. A new SizingMode takes effect only at the next measure, because
		/// MeasureOverride reads the property each time.
		/// </summary>
		private static void SizingModeChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
		{
		}
		#endregion // SizingMode
		
		#region Protected Properties and Properties that cannot be databound

		#region Panels

		/// <summary>
		/// Returns the list of child panels.
		/// </summary>
		protected System.Collections.Generic.List<RibbonToolPanelBase> Panels
		{
			get
			{
				if (this._panels == null)
					this._panels = new System.Collections.Generic.List<RibbonToolPanelBase>();

				return this._panels;
			}
		}

		#endregion // Panels

		#region Tools


		/// <summary>
		/// Returns the list of IRibbonControls to display in this panel.
		/// </summary>
		protected System.Collections.Generic.List<IRibbonControl> Tools
		{
			get
			{
				if (this._toolControls == null)
					this._toolControls = new System.Collections.Generic.List<IRibbonControl>();

				return this._toolControls;
			}
		}

		#endregion // Tools

		#region ElementGroups

		/// <summary>
		/// Returns the list of lists of elements to display in this panel. Each the elements in each list appear in a different row or column.
		/// </summary>
		protected System.Collections.Generic.List<System.Collections.Generic.List<System.Windows.UIElement>> ElementGroups
		{
			get
			{
				if (this._elementGroups == null)
					this._elementGroups = new System.Collections.Generic.List<System.Collections.Generic.List<System.Windows.UIElement>>();

				return this._elementGroups;
			}
		}

		#endregion // ElementGroups
		
		#region ToolProvider

		/// <summary>
		/// Returns or sets the object providing the collection of tools to display.
		/// </summary>
		public virtual Infragistics.Controls.Menus.IProvideRibbonTools ToolProvider
		{
			get { return _toolProvider; }
			// Moves the CollectionChanged subscription from the old provider to the new one, so
			// only the current provider's changes rebuild this panel. Setting the same instance
			// again does nothing; any real change rebuilds all children, including a change to
			// null.
			protected internal set 
			{
				if (_toolProvider != value)
				{
					if (_toolProvider != null)
						_toolProvider.Tools.CollectionChanged -= new NotifyCollectionChangedEventHandler(Tools_CollectionChanged);

					_toolProvider = value;

					if (_toolProvider != null)
						_toolProvider.Tools.CollectionChanged += new NotifyCollectionChangedEventHandler(Tools_CollectionChanged);

					this.OnToolsCollectionChanged();
				}
			}
		}

		#endregion // ToolProvider

		#region Group

		/// <summary>
		/// Returns or sets the <see cref="XamRibbonGroup"/> that this panel is used to populate.
		/// </summary>
		public  XamRibbonGroup Group
		{
			get { return this._group; }
			protected internal set
			{
				if (_group != value)
				{
					_group = value;

					// Nested panels share this panel's group, so the new value is passed down
					// through every level.
					foreach (RibbonToolPanelBase panel in this.Panels)
						panel.Group = value;
				}
			}
		}

		#endregion // Group

		#region GroupControl

		/// <summary>
		/// Returns or sets the <see cref="RibbonGroupControl"/> that this panel is displayed in.
		/// </summary>
		internal RibbonGroupControl GroupControl
		{
			get { return _groupControl; }
			set 
			{
				if (_groupControl != value)
				{
					// Nested panels and the tool controls already created get the new value. Tools
					// added later receive it in OnToolsCollectionChanged.
					_groupControl = value;

					// Update the nested panels
					foreach (RibbonToolPanelBase panel in this.Panels)
						panel.GroupControl = _groupControl;

					// Update the tools
					foreach (IRibbonControl tool  in Tools)
					{
						RibbonToolBaseControl ribbonToolBaseControl = tool as RibbonToolBaseControl;
						if ( ribbonToolBaseControl != null )
							ribbonToolBaseControl.GroupControl = this.GroupControl;

						ButtonGroupControl buttonGroupControl = tool as ButtonGroupControl;
						if (buttonGroupControl != null)
							buttonGroupControl.GroupControl = this.GroupControl;
					}
				}
			}
		}

		#endregion // GroupControl

		#endregion // Protected Properties and Properties that cannot be databound

		#endregion //Public Properties

		#endregion // Properties

		#region Methods

		#region Base class overrides

		#region OnToolsCollectionChanged

		/// <summary>
		/// Triggered when the tool collection changed.
		/// </summary>
		protected virtual void OnToolsCollectionChanged()
		{
			// Release the owners of all the tools so that they can be reused in other ribbons/groups
			foreach (Control tool in this.Tools)
			{
				RibbonToolBaseControl ribbonToolBaseControl = tool as RibbonToolBaseControl;
				if (ribbonToolBaseControl != null)
				{
					ribbonToolBaseControl.Tool = null;
				}
				else
				{
					ButtonGroupControl buttonGroupControl = tool as ButtonGroupControl;
					if (buttonGroupControl != null)
					{
						buttonGroupControl.Tool = null;
					}
				}
			}

			// Nested panels are detached from the group before the Panels list is cleared.
			foreach (RibbonToolPanelBase panel in this.Panels)
				panel.Group = null;

			// Release the owners of all the tools so that they can be reused in other ribbons/groups
			foreach (System.Windows.UIElement child in this.Children)
			{
				RibbonToolBaseControl ribbonToolBaseControl = child as RibbonToolBaseControl;
				if (ribbonToolBaseControl != null)
				{
					ribbonToolBaseControl.Tool = null;
				}
			}

			if (this.Group != null)
			{
				// The group's registered menu tools are cleared here, before the rebuild, so they
				// do not outlive the tools being removed.
				this.Group.RegisteredMenuTools.Clear();
			}

			this.Panels.Clear();
			this.Tools.Clear();
			this.Children.Clear();
			this.ElementGroups.Clear();

			if (this.ToolProvider != null)
			{
				RibbonGroupItemType? itemType = null;

				foreach (IRibbonGroupItem tool in this.ToolProvider.Tools)
				{
					// A new element group starts only when the item type changes. This is also why
					// the last entry always exists when an item is added to it below.
					if (itemType == null || itemType != tool.ItemType)
					{
						ElementGroups.Add(new System.Collections.Generic.List<System.Windows.UIElement>());
						itemType = tool.ItemType;
					}

					switch (tool.ItemType)
					{
						case RibbonGroupItemType.Tool:
							RibbonToolBaseControl ribbonToolBaseControl = ((RibbonToolBase)tool).GetToolControl();
							// Always place the tool in the ribbon group location since that's where the tool panel displays it
							ribbonToolBaseControl.Location = ToolLocation.RibbonGroup;

							ElementGroups[ElementGroups.Count - 1].Add(ribbonToolBaseControl);
							this.Children.Add(ribbonToolBaseControl);
							this.Tools.Add(ribbonToolBaseControl);
							ribbonToolBaseControl.GroupControl = this.GroupControl;
							MenuToolControlBase menuToolControlBase = ribbonToolBaseControl as MenuToolControlBase;
							if (menuToolControlBase != null)
							{
								menuToolControlBase.GalleryToolParentGroup = this.Group;
							}
							break;
						case RibbonGroupItemType.ToolContainer:
							ButtonGroupControl buttonGroupControl = ((ButtonGroup)tool).GetToolControl();
							buttonGroupControl.Location = ToolLocation.RibbonGroup;

							ElementGroups[ElementGroups.Count - 1].Add(buttonGroupControl);

							// A button group control that already has a visual parent is not added
							// again, because an element can have only one parent in Silverlight.
							if (buttonGroupControl.Parent == null)
							{
								this.Children.Add(buttonGroupControl);
							}

							// The same control can appear more than once in the provider, so a
							// duplicate is not added to Tools twice.
							if (Tools.Contains(buttonGroupControl) == false)
							{
								this.Tools.Add(buttonGroupControl);
							}
							buttonGroupControl.GroupControl = this.GroupControl;
							break;
						// Any other item type is assumed to be a RibbonToolContainer. An item that
						// is not one makes this cast throw.
						default:
							((RibbonToolContainer)tool).Group = Group;
							RibbonToolPanelBase panel = (RibbonToolPanelBase)((RibbonToolContainer)tool).ResolvePanel();
							panel.Group = Group;

							ElementGroups[ElementGroups.Count - 1].Add(panel);

							panel.GroupControl = this.GroupControl;
							this.Children.Add(panel);
							this.Panels.Add(panel);
							break;
					}
				}
			}

			// After the rebuild, desired sizes have to be recomputed.
			this.InvalidateMeasure();
		}

		#endregion // OnToolsCollectionChanged

		#region MeasurePanel

		/// <summary>
		/// Measures the object again with a new available width guaranteed to invalidate any cached measurements and result
		/// in a desired size for the given height constraint.
		/// </summary>
		/// <param name="height"></param>
		protected internal virtual void MeasurePanel(double height)
		{
			// Toggles between 10000 and 10001. For example, with a previous width of 10000 this
			// measures at 10001 and the given height, which forces a fresh measure even if the
			// height did not change.
			this._previousMeasureWith = this._previousMeasureWith == 10000 ? 10001 : 10000;
			this.Measure(new Size(this._previousMeasureWith, height));
		}

		#endregion // MeasurePanel	
	
		#region MeasureChildren

		/// <summary>
		/// Measures the child tools to indicate how much space they need.
		/// </summary>
		/// <param name="sizingMode"></param>
		/// <param name="availableSize"></param>
		/// <returns></returns>
		protected internal abstract Size MeasureChildren(RibbonToolSizingMode sizingMode, Size availableSize);
		
		#endregion // MeasureChildren	

		#endregion // Base class overrides

		#region Private/Internal methods

		#region Tools_CollectionChanged

		private void Tools_CollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
		{
			this.OnToolsCollectionChanged();
		}

		#endregion // Tools_CollectionChanged	
    
		#endregion // Private/Internal methods

		#endregion // Methods

		#region IKeyTipContainer Members

		bool IKeyTipContainer.Deactivate()
		{
			return this.Deactivate();
		}

		/// <summary>
		/// Closes/resets the state of the container.
		/// </summary>
		protected virtual bool Deactivate()
		{
			return true;
		}

		IKeyTipProvider[] IKeyTipContainer.GetKeyTipProviders()
		{
			return this.GetKeyTipProviders();
		}

		/// <summary>
		/// Returns an array of known <see cref="IKeyTipProvider"/> within this container.
		/// </summary>
		/// <returns></returns>
		protected virtual IKeyTipProvider[] GetKeyTipProviders()
		{
			// Collects the direct key tip providers and, recursively, those of nested key tip
			// containers, in child order. A child that is both a provider and a container
			// contributes itself and its nested providers.
			System.Collections.Generic.List<IKeyTipProvider> providers = new System.Collections.Generic.List<IKeyTipProvider>();

			foreach (System.Windows.UIElement child in this.Children)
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

		bool IKeyTipContainer.ReuseParentKeyTips
		{
			get { return this.ReuseParentKeyTips; }
		}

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

		#endregion // IKeyTipContainer Members
	}
}
