using System;
using System.Windows;
using System.Collections.Specialized;
using System.Collections.ObjectModel;
using Infragistics.Controls.Menus.Primitives;
using System.Windows.Markup;

namespace Infragistics.Controls.Menus
{
	/// <summary>
	/// Groups ribbon buttons together
	/// </summary>
	[ContentProperty("Tools")]
	public class ButtonGroup : Infragistics.DependencyObjectNotifier, IRibbonGroupItem, IProvideRibbonTools
	{
		#region Members

		private ObservableCollection<IRibbonGroupItem> _tools;
		private Infragistics.Controls.Menus.Primitives.RibbonToolCollection _backupItems;

		#endregion // Members

		#region Constructor

		/// <summary>
		/// Initializes a new <see cref="ButtonGroup"/>
		/// </summary>
		public ButtonGroup()
		{
			// -1 means no id has been generated yet.
			this.GeneratedId = -1;
		}

		#endregion // Constructor

		#region Properties

		#region Public Properties

		#region Tools

		/// <summary>
		/// Returns the collection of tools to be contained in the button group.
		/// </summary>
		/// <remarks>The tools in this collection must be of type <see cref="RibbonTool"/>.</remarks>
		public ObservableCollection<IRibbonGroupItem> Tools
		{
			get
			{
				if (this._tools == null)
				{
					this._tools = new ObservableCollection<IRibbonGroupItem>();
					this._tools.CollectionChanged += new NotifyCollectionChangedEventHandler(this.Tools_CollectionChanged);
					// _backupItems keeps a copy of the current tools. A Reset event gives no
					// OldItems, so this copy is the only way to unregister the tools that were
					// removed.
					this._backupItems = new RibbonToolCollection();
				}

				return this._tools;
			}
		}

		#endregion // Tools

		#region Id

		/// <summary>
		/// Identifies the <see cref="Id"/> dependency property
		/// </summary>
		public static readonly DependencyProperty IdProperty = DependencyProperty.Register("Id",
			typeof(string),
			typeof(ButtonGroup),
			new PropertyMetadata(new PropertyChangedCallback(ButtonGroup.IdChanged)));

		/// <summary>
		/// Gets/sets a string value that can be used to uniquely identify the tool in the ribbon.
		/// </summary>
		/// <seealso cref="IdProperty"/>
		public string Id
		{
			get { return (string)this.GetValue(ButtonGroup.IdProperty); }
			set { this.SetValue(ButtonGroup.IdProperty, value); }
		}
	
		private static void IdChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
		{
			ButtonGroup instance = (ButtonGroup)obj;
			instance.OnPropertyChanged("Id");
		}

		#endregion // Id

		#region Style

		/// <summary>
		/// Identifies the <see cref="Style"/> dependency property
		/// </summary>
		/// <seealso cref="Style"/>
		public static readonly DependencyProperty StyleProperty = DependencyProperty.Register("Style",
			typeof(Style),
			typeof(RibbonToolBase),
			new PropertyMetadata(new PropertyChangedCallback(ButtonGroup.StyleChanged)));

		/// <summary>
		/// Gets/sets the style to use for the <see cref="ButtonGroupControl"/>. It's the target type may be <see cref="ButtonGroupControl"/>.
		/// </summary>
		/// <seealso cref="StyleProperty"/>
		public Style Style
		{
			get { return (Style)this.GetValue(ButtonGroup.StyleProperty); }
			set { this.SetValue(ButtonGroup.StyleProperty, value); }
		}

		private static void StyleChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
		{
			ButtonGroup instance = (ButtonGroup)obj;
			instance.OnPropertyChanged("Style");
		}

		#endregion // Style

		#endregion // Public Properties

		#region Protected Properties and Properties that cannot be databound

		#region Group

		/// <summary>
		/// Returns the group that contains this tool.
		/// </summary>
		public XamRibbonGroup Group { get; protected internal set; }

		#endregion // Group
		
		#region Ribbon

		/// <summary>
		/// Returns the ribbon that contains this button group or null.
		/// </summary>
		public XamRibbon Ribbon
		{
			get
			{
				if (this.Group != null)
					return this.Group.Ribbon;

				return null;
			}
		}

		#endregion // Ribbon

		#region GeneratedId

		internal int GeneratedId { get; set; }
		#endregion // GeneratedId

		#endregion // Protected Properties and Properties that cannot be databound

		#endregion // Properties

		#region Methods
		#region Public Methods
		#endregion //Public Methods

		#region Protected/internal Methods

		#region ResolveToolControl

		/// <summary>
		/// When overridden in a derived class, creates the tool control to represent this object.
		/// </summary>
		/// <returns></returns>
		protected ButtonGroupControl ResolveToolControl()
		{
			return new ButtonGroupControl()
			{
				Tool = this,
			};
		}

		#endregion // ResolveToolControl
    
		#region OnToolRegistered

		/// <summary>
		/// Assigns the ButtonGroup to the tools.
		/// </summary>
		protected internal void OnToolRegistered()
		{
			// Every tool must be a RibbonToolBase, and Group and its Ribbon must be non-null.
			// Otherwise this throws.
			foreach (RibbonToolBase item in this.Tools)
			{
				this.Group.Ribbon.RegisterTool(item);
				item.ButtonGroup = this;
			}
		}
		#endregion // OnToolRegistered	

		#region GetToolControl

		internal virtual ButtonGroupControl GetToolControl()
		{
			ButtonGroupControl control = this.ResolveToolControl();
			control.Style = this.Style;
			return control;
		}

		#endregion // GetToolControl


		#endregion //Protected/internal Methods

		#region Private Methods

		#region Tools_CollectionChanged

		private void Tools_CollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
		{
			// Register and unregister happen only while the group belongs to a ribbon. The backup
			// copy below is refreshed in every case, so a later Reset still sees the right items.
			if (this.Group != null && this.Group.Ribbon != null)
			{
				if (e.Action == NotifyCollectionChangedAction.Reset)
				{
					foreach (RibbonToolBase item in this._backupItems)
					{
						this.Group.Ribbon.UnregisterTool(item);
						item.ButtonGroup = null;
					}
				}
				else
				{
					if (e.NewItems != null)
					{
						foreach (RibbonToolBase item in e.NewItems)
						{
							this.Group.Ribbon.RegisterTool(item);
							item.ButtonGroup = this;
						}
					}

					if (e.OldItems != null)
					{
						foreach (RibbonToolBase item in e.OldItems)
						{
							this.Group.Ribbon.UnregisterTool(item);
							item.ButtonGroup = null;
						}
					}
				}
			}			

			this._backupItems.Clear();

			foreach (RibbonToolBase tool in this.Tools)
			{
				this._backupItems.Add(tool);
			}

			// Raising "Tools" is what makes ButtonGroupControl rebuild its tool controls.
			this.OnPropertyChanged("Tools");
		}	

		#endregion // Tools_CollectionChanged	

		#endregion // Private Methods
		#endregion // Methods

		#region IRibbonGroupItem Members

		RibbonGroupItemType IRibbonGroupItem.ItemType
		{
			get { return this.ItemType; }
		}



		XamRibbon IRibbonGroupItem.Ribbon
		{
			get { return this.Ribbon; }
			// The ribbon always comes from Group, so assignments through the interface are
			// ignored.
			set { }
		}

		

		#endregion

		#region ItemType

		/// <summary>
		/// Returns the type of item.
		/// </summary>
		protected RibbonGroupItemType ItemType
		{
			get { return RibbonGroupItemType.ToolContainer; }
		}
		#endregion // ItemType


		#region IProvideRibbonTools Members

		System.Collections.ObjectModel.ObservableCollection<IRibbonGroupItem> IProvideRibbonTools.Tools
		{
			get { return this.Tools; }
		}

		#endregion
	}
}
