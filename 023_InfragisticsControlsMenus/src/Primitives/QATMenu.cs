using System;
using System.Collections.Generic;
using System.Windows;
using Infragistics;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Automation.Peers;

namespace Infragistics.Controls.Menus.Primitives
{
	/// <summary>
	/// Drop-down for the quick access toolbar. Items are rebuilt by EnsureTools: one check box per
	/// common tool, a separator if any exist, the move-toolbar tool, the more-commands tool, a
	/// separator, then the minimize tool.
	/// </summary>
	public class QATMenu : MenuToolControlBase
	{
		#region DependencyProperty registration
		public static readonly DependencyProperty ContentProperty = DependencyProperty.Register("Content",
			typeof(object), typeof(QATMenu), new PropertyMetadata(ContentChanged));

		public static readonly DependencyProperty CaptionProperty = DependencyProperty.Register("Caption",
			typeof(string), typeof(QATMenu), new PropertyMetadata(CaptionChanged));

		#endregion //DependencyProperty registration


		#region Constructor
		
		
		public QATMenu()
		{
			this.DefaultStyleKey = typeof(QATMenu);
			this._separatorTool = new SeparatorTool();
		}
		#endregion //Constructor


		#region Methods
		#region Public

		#region Content
		public object Content
		{
			get
			{
				return this.GetValue(QATMenu.ContentProperty);
			}
			set
			{
				this.SetValue(QATMenu.ContentProperty, value);
			}
		}
		private static void ContentChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
		{
		}
		#endregion //Content

		#region Caption
		public string Caption
		{
			set
			{
				this.SetValue(QATMenu.CaptionProperty, value);
			}
			get
			{
				return (string)this.GetValue(QATMenu.CaptionProperty);
			}
		}
		private static void CaptionChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
		{

		}
		#endregion //Caption


		#region QuickAccessToolbar -internal-

		internal QuickAccessToolbar QuickAccessToolbar
		{
			get
			{
				return _toolBar;
			}
			set
			{
				if (this._toolBar != value)
				{
					//unhook old
					if (this._toolBar != null)
					{
						this._toolBar.MinimizeRibbonTool.Checked -= new EventHandler<RibbonToolEventArgs>(MinimizeRibbonTool_Checked);
						this._toolBar.MinimizeRibbonTool.Unchecked -= new EventHandler<RibbonToolEventArgs>(MinimizeRibbonTool_Unchecked);
						this._toolBar.ShowAboveTool.Click -= new EventHandler<RibbonToolEventArgs>(ShowAboveTool_Click);
						this._toolBar.ShowBelowTool.Click -= new EventHandler<RibbonToolEventArgs>(ShowBelowTool_Click);
						this._toolBar.MoreCommandsTool.Click -= new EventHandler<RibbonToolEventArgs>(MoreCommandsTool_Click);

						// The common tools' placeholders were hooked by EnsureTools, so they are
						// unhooked from the old ribbon's list before the toolbar is swapped.
						if (_toolBar.Ribbon != null)
						{
							RibbonToolCollection tools = _toolBar.Ribbon.QatCommonTools;
							foreach (RibbonTool tool in tools)
							{
								if (tool.QatCommonTool != null)
								{
									tool.QatCommonTool.Checked -= new EventHandler<RibbonToolEventArgs>(ChildTool_Checked);
									tool.QatCommonTool.Unchecked -= new EventHandler<RibbonToolEventArgs>(ChildTool_Unchecked);
								}
							}
						}
					}
					this._toolBar = value;

					if (this._toolBar != null)
					{
						this._toolBar.MinimizeRibbonTool.Checked += new EventHandler<RibbonToolEventArgs>(MinimizeRibbonTool_Checked);
						this._toolBar.MinimizeRibbonTool.Unchecked += new EventHandler<RibbonToolEventArgs>(MinimizeRibbonTool_Unchecked);
						this._toolBar.ShowAboveTool.Click += new EventHandler<RibbonToolEventArgs>(ShowAboveTool_Click);
						this._toolBar.ShowBelowTool.Click += new EventHandler<RibbonToolEventArgs>(ShowBelowTool_Click);
						this._toolBar.MoreCommandsTool.Click += new EventHandler<RibbonToolEventArgs>(MoreCommandsTool_Click);
					}
				}
			}
		}

		#endregion //QuickAccessToolbar -internal-

		#endregion //Public
		#region Private

		static int GENERATED_ID_COUNT;
		bool _isGenerating;
		private SeparatorTool _separatorTool;
		private QuickAccessToolbar _toolBar;

		internal void EnsureTools()
		{
			this.EnsureTools(false);
		}


		internal void EnsureTools(bool preserveTool)
		{
			if (this.QuickAccessToolbar != null)
			{
				if (this._isGenerating == false)
				{
					// Guards against re-entry: setting IsChecked, captions or Id below can raise
					// events that call EnsureTools again while the panel is half built.
					this._isGenerating = true;

					if (this.ItemsPanel != null)
					{
						foreach (RibbonToolBaseControl item in ItemsPanel.Children)
						{
							CheckBoxTool ct = item is CheckBoxToolControl ? (CheckBoxTool)item.Tool : null;

							// The minimize tool's Checked and Unchecked handlers are owned by the
							// QuickAccessToolbar setter, so they must stay hooked through a
							// rebuild.
							if (ct != null && ct != this.QuickAccessToolbar.MinimizeRibbonTool)
							{
								ct.Checked -= new EventHandler<RibbonToolEventArgs>(this.ChildTool_Checked);
								ct.Unchecked -= new EventHandler<RibbonToolEventArgs>(this.ChildTool_Unchecked);
							}

							// Detaching Tool from the old control lets a fresh control be taken
							// from the tool; preserveTool keeps the existing pairing.
							if (!preserveTool && item != null)
								item.Tool = null;
						}

						ItemsPanel.Children.Clear();

						// Behavior of the QAT Menu is governed by what the ribbon's current location is
						ButtonTool oppositeLocationTool = null;
						// Only the tool that moves the toolbar away from its current place is
						// shown, so its caption is reset each time.
						if (this.Tool.Ribbon.QuickAccessToolbarLocation == QuickAccessToolbarLocation.AboveRibbon)
						{
							oppositeLocationTool = this.QuickAccessToolbar.ShowBelowTool;
							this.QuickAccessToolbar.ShowBelowTool.Caption = this.QuickAccessToolbar.ShowBelowRibbonCaption;
						}
						else
						{
							oppositeLocationTool = this.QuickAccessToolbar.ShowAboveTool;
							this.QuickAccessToolbar.ShowAboveTool.Caption = this.QuickAccessToolbar.ShowAboveRibbonCaption;
							
						}

						RibbonToolCollection qatCommonTools = this.Tool.Ribbon.QatCommonTools;
						// With no common tools the first separator is skipped, so the menu does
						// not open with a separator.
						bool hasNormalTool = qatCommonTools.Count > 0;

						foreach (RibbonTool tool in qatCommonTools)
						{
							// Since these are by id, they could have been blank so resolve that. The tool may also
							// need to be registered at this time.
							bool isChecked = false;

							// A tool that had no id is registered here for the first time, so it
							// cannot yet be on the toolbar and its box starts unchecked.
							if (string.IsNullOrEmpty(tool.Id))
							{
								// The counter is static and shared by all menus, so generated ids
								// stay distinct across ribbons; the tool is given an id so the
								// placeholder can resolve it later.
								tool.Id = "IGGENERATEDID_" + GENERATED_ID_COUNT++.ToString();

								// register the tool in its ribbon's tool collection
								this.Tool.Ribbon.RegisterTool(tool);
							}
							else
							{
								// the associated bit is false by default, only when the qat instance is attached to the
								// given tool will the bit be true
								isChecked = tool.QATTool != null;
							}

							CheckBoxTool child = tool.QatCommonTool;

							if (child == null)
							{
								child = new CheckBoxTool()
								{
									Caption = tool.Caption,
									IsChecked = isChecked,
									Id = tool.Id,
									Ribbon = this.Tool.Ribbon,

									// Mark that these are placeholder tools.
									IsQatCommonToolsPlaceHolder = true
								}; 

								tool.QatCommonTool = child;
							}
							else
							{
								child.IsChecked = isChecked;
							}

							// Removing before adding keeps one subscription per handler when the
							// menu is rebuilt, since a placeholder tool is reused across calls
							// through QatCommonTool.
							child.Checked -= new EventHandler<RibbonToolEventArgs>(this.ChildTool_Checked);
							child.Unchecked -= new EventHandler<RibbonToolEventArgs>(this.ChildTool_Unchecked);
							child.Checked += new EventHandler<RibbonToolEventArgs>(this.ChildTool_Checked);
							child.Unchecked += new EventHandler<RibbonToolEventArgs>(this.ChildTool_Unchecked);

							RibbonToolBaseControl ctrl = child.GetToolControl();
							ctrl.Location = ToolLocation.Menu;

							this.ItemsPanel.Children.Add(ctrl);
						}

						this.Caption = this.QuickAccessToolbar.MenuHeaderCaption;

						// The same separator tool is asked for a control twice; the first control
						// goes after the common tools and a second is taken for the later slot.
						RibbonToolBaseControl sep = _separatorTool.GetToolControl();
						sep.Location = ToolLocation.Menu;

						// add a separator after the common tools
						if (hasNormalTool)
						{
							this.ItemsPanel.Children.Add(sep);
							sep = _separatorTool.GetToolControl();
							sep.Location = ToolLocation.Menu;
						}

						// Add the tool that moves the toolbar to the opposite location
						RibbonToolBaseControl showToggle = oppositeLocationTool.GetToolControl();
						showToggle.Location = ToolLocation.Menu;
						this.ItemsPanel.Children.Add(showToggle);

						RibbonToolBaseControl moreCommands = this.QuickAccessToolbar.MoreCommandsTool.GetToolControl();
						moreCommands.Location = ToolLocation.Menu;
						this.ItemsPanel.Children.Add(moreCommands);

						// add a separator after the qat/more commands
						this.ItemsPanel.Children.Add(sep);

						// sync the minimize tool with the ribbon's minimized state
						if (this.Tool.Ribbon.IsMinimized)
							this.QuickAccessToolbar.MinimizeRibbonTool.IsChecked = true;

						RibbonToolBaseControl min = this.QuickAccessToolbar.MinimizeRibbonTool.GetToolControl();

						// explicitly set the caption
						this.QuickAccessToolbar.MinimizeRibbonTool.Caption = this.QuickAccessToolbar.MinimizeRibbonCaption;

						min.Location = ToolLocation.Menu;
						this.ItemsPanel.Children.Add(min);

						// keep a reference to the controls used to build the QAT
						this.QuickAccessToolbar.QATLocationControl = showToggle;
						this.QuickAccessToolbar.MinimizeRibbonControl = min;
					}

					this._isGenerating = false;
				}
			}
			else if (ItemsPanel != null)
			{
				ItemsPanel.Children.Clear();
			}
		}


		internal void InvalidateToolValues()
		{
			// If the minimize tool has been shared then it's IsChecked value
			// may have been updated by the ribbon so sync with the ribbon's
			if (this.QuickAccessToolbar != null &&
				this.QuickAccessToolbar.Ribbon != null)
				this.QuickAccessToolbar.MinimizeRibbonTool.IsChecked = this.QuickAccessToolbar.Ribbon.IsMinimized;
		}

		#endregion //Private

		#endregion //Methods
		#region Base class overrides

		#region Location

		/// <summary>
		/// Always reports QuickAccessToolbar whatever was set, while still passing the value to the
		/// base.
		/// </summary>
		public override ToolLocation Location
		{
			get
			{
				return ToolLocation.QuickAccessToolbar;
			}
			internal set
			{
				base.Location = value;
			}
		}

		#endregion //Location	
    
		#region EnsureVisualState

		
		protected internal override void EnsureVisualState()
		{
			RibbonTool tool = this.Tool as RibbonTool;

			VisualStateManager.GoToState(this, "Small", false);

			// Open or Closed is only set when the menu is enabled and has items to show.
			if (tool.IsEnabled && this.ItemsPanel != null && this.ItemsPanel.Children.Count > 0)
			{
				// Use the Open state while the menu is dropped down.
				if (this.IsDroppedDown)
					VisualStateManager.GoToState(this, "Open", true);
				else
					VisualStateManager.GoToState(this, "Closed", true);
			}

			// IsPressed will be false when the menu is open so we need to also call it when IsDroppedDown is true
			if (this.IsDroppedDown || this.IsPressed || this.IsMouseOver)
			{
				if (!this.IsSubmenuTool)
				{
					// When IsDroppedDown is true that means the menu popup is currently up.
					// We should show that in the "Pressed" state
					if (this.IsDroppedDown || this.IsPressed)
						VisualStateManager.GoToState(this, "Pressed", true);
					else
						if (this.IsMouseOver)
							VisualStateManager.GoToState(this, "MouseOver", true);
				}
				else
				{
					// When IsDroppedDown is true that means the child popup is currently up.
					// We should show that in the "MouseOver" state
					if (this.IsMouseOver || this.IsDroppedDown)
						VisualStateManager.GoToState(this, "MouseOver", true);
					else
						VisualStateManager.GoToState(this, "Normal", true);
				}
			}
			else
			{
				VisualStateManager.GoToState(this, "Normal", true);
			}
		}

		#endregion //EnsureVisualState	
	
		#region OnApplyTemplate

		public override void OnApplyTemplate()
		{
			base.OnApplyTemplate();

			this.EnsureTools();
		}

		#endregion //OnApplyTemplate	
    
		#region OnMouseRightButtonDown

		/// <summary>
		/// Called when the <see cref="T:System.Windows.Controls.Control"/> receives the <see cref="E:System.Windows.UIElement.MouseRightButtonDown"/> event.
		/// </summary>
		/// <param name="e">Provides data about the event.</param>
		protected override void OnMouseRightButtonDown(System.Windows.Input.MouseButtonEventArgs e)
		{
			// The right button opens this menu as well; the event is marked handled so it does not
			// travel further up.
			this.IsPressed = true;
			e.Handled = true;
		} 

		#endregion //OnMouseRightButtonDown
	
		#region OnMouseRightButtonUp

		/// <summary>
		/// Called when the <see cref="T:System.Windows.Controls.Control"/> receives the <see cref="E:System.Windows.UIElement.MouseRightButtonUp"/> event.
		/// </summary>
		/// <param name="e">Provides data about the event.</param>
		protected override void OnMouseRightButtonUp(System.Windows.Input.MouseButtonEventArgs e)
		{
			if (!this.IsSubmenuTool &&
				this.IsPressed &&
				this.ItemsPanel != null &&
				this.ItemsPanel.Children.Count > 0 &&
				!this.IsDisplayingGalleryPreview)
				this.IsDroppedDown = !this.IsDroppedDown;

			// Always cleared, even when no toggle happened.
			this.IsPressed = false;
		}    
		#endregion //OnMouseRightButtonUp	
  

		#endregion //Base class overrides
		#region Event Handlers
		private void MoreCommandsTool_Click(object sender, RibbonToolEventArgs e)
		{
			XamRibbon ribbon = ((RibbonToolBase)sender).Ribbon;
			ribbon.ShowCustomizationDialog(RibbonCustomizationType.Default);

			// Each command closes the drop-down itself, since clicking a menu tool here does not
			// close it.
			this.CloseDropDown(true);
		}

		private void ShowBelowTool_Click(object sender, RibbonToolEventArgs e)
		{
			XamRibbon ribbon = ((RibbonToolBase)sender).Ribbon;

			ribbon.QuickAccessToolbarLocation = QuickAccessToolbarLocation.BelowRibbon;

			this.CloseDropDown(true);
		}

		private void ShowAboveTool_Click(object sender, RibbonToolEventArgs e)
		{
			XamRibbon ribbon = ((RibbonToolBase)sender).Ribbon;

			ribbon.QuickAccessToolbarLocation = QuickAccessToolbarLocation.AboveRibbon;

			this.CloseDropDown(true);
		}

		private void MinimizeRibbonTool_Unchecked(object sender, RibbonToolEventArgs e)
		{
			XamRibbon ribbon = ((RibbonToolBase)sender).Ribbon;

			ribbon.IsMinimized = false;

			this.CloseDropDown(true);
		}

		private void MinimizeRibbonTool_Checked(object sender, RibbonToolEventArgs e)
		{
			XamRibbon ribbon = ((RibbonToolBase)sender).Ribbon;

			ribbon.IsMinimized = true;

			this.CloseDropDown(true);
		}

		private void ChildTool_Unchecked(object sender, RibbonToolEventArgs e)
		{
			RibbonTool placeHolderTool = (RibbonTool)sender;
			// The placeholder shares its Id with the real tool, so the real tool is looked up by
			// that id.
			RibbonTool tool = this.QuickAccessToolbar.Ribbon.ResolveTool(placeHolderTool.Id);

			// Removes only when the tool is on the toolbar, so an uncheck with nothing to remove
			// does no harm.
			if (tool.QATTool != null)
				this.QuickAccessToolbar.Tools.Remove(tool.QATTool);

			// Close the drop down manually when the qat placeholder tools are pressed.
			this.CloseDropDown(true);
		}

		private void ChildTool_Checked(object sender, RibbonToolEventArgs e)
		{
			RibbonTool placeHolderTool = (RibbonTool)sender;
			RibbonTool tool = this.QuickAccessToolbar.Ribbon.ResolveTool(placeHolderTool.Id);

			// Adds only when the tool is absent, so the toolbar never gets the same tool twice.
			if (tool.QATTool == null)
				this.QuickAccessToolbar.Tools.Add(new QatPlaceholderTool { TargetId = placeHolderTool.Id });

			// Close the drop down manually when the qat placeholder tools are pressed.
			this.CloseDropDown(true);
		}
		
		#endregion //Event Handlers
	}
}
