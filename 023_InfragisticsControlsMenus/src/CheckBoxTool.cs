using System;
using System.Windows;

namespace Infragistics.Controls.Menus
{
	/// <summary>
	/// Represents a two-way tool with Checked and Unchecked states.
	/// </summary>
	/// <remarks>
	/// You can add a CheckBoxTool via the Ribbon.Tool collection.
	/// </remarks>
	/// <seealso cref="RibbonTool.Ribbon"/>
	/// <seealso cref="Ribbon"/>
	/// <seealso cref="Ribbon.Tools"/>
	[TemplatePart(Name = "PART_TextLabel", Type = typeof(string))]
	public class CheckBoxTool : RibbonTool
	{
		/// <summary>
		/// Resolves the control that will be used to display the tool.
		/// </summary>
		protected override RibbonToolBaseControl ResolveToolControl()
		{
			return new CheckBoxToolControl { Tool = this };
		}

		/// <summary>
		/// Gets/Sets the minimum size of the tool.
		/// </summary>
		/// <remarks>
		/// You can set both MinimumSize and MaximumSize to prevent the tool from becoming any other size. 
		/// When the tool can't be sized it is important to have a large image that will explain what the 
		/// tool does.
		/// </remarks>
		/// <value>The RibbonToolSizingMode type. The default is RibbonToolSizingMode.ImageAndTextNormal</value>
		/// <seealso cref="MaximumSize"/>
		/// <seealso cref="RibbonToolSizingMode"/>
		public override RibbonToolSizingMode MinimumSize
		{
			// The getter always reports ImageAndTextNormal whatever was set, so the tool never
			// resizes to other modes.
			get
			{
				return RibbonToolSizingMode.ImageAndTextNormal;
			}
			set
			{
				base.MinimumSize = value;
			}
		}

		/// <summary>
		/// Gets/Sets the maximum size of the tool.
		/// </summary>
		/// <remarks>
		/// You can set both MinimumSize and MaximumSize to prevent the tool from becoming any other size. 
		/// When the tool can't be sized it is important to have a large image that will explain what the 
		/// tool does.
		/// </remarks>
		/// <value>The RibbonToolSizingMode type. The default is RibbonToolSizingMode.ImageAndTextNormal</value>
		/// <seealso cref="MinimumSize"/>
		/// <seealso cref="RibbonToolSizingMode"/>
		public override RibbonToolSizingMode MaximumSize
		{
			// Fixed like MinimumSize; a value passed to the setter is stored in the base but never
			// read back here.
			get
			{
				return RibbonToolSizingMode.ImageAndTextNormal;
			}
			set
			{
				base.MaximumSize = value;
			}
		}

		/// <summary>
		/// Gets/Sets whether the tool is checked or unchecked.
		/// </summary>
		public bool IsChecked
		{
			get
			{
				return (bool)this.GetValue(IsCheckedProperty);
			}
			set
			{
				this.SetValue(IsCheckedProperty, value);
			}
		}
		private static void IsCheckedChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
		{
			CheckBoxTool checkTool = (CheckBoxTool)obj;

			checkTool.OnPropertyChanged("IsChecked");
			// Any suppression request is cleared after every change of IsChecked, so it covers at
			// most one change.
			checkTool.SupressIsCheckedEvent = false;
		}

		#region IsCheckedProperty
		/// <summary>
		/// Identifies the <see cref="IsChecked"/> dependency property.
		/// </summary>
		/// <value>The <see cref="System.Windows.DependencyProperty"/> object that represents the property.</value>
		public static readonly DependencyProperty IsCheckedProperty =
			DependencyProperty.Register("IsChecked", typeof(bool), typeof(CheckBoxTool), new PropertyMetadata(new PropertyChangedCallback(IsCheckedChanged)));
		#endregion IsCheckedProperty

		/// <summary>
		/// Set before changing IsChecked to skip raising Checked or Unchecked for that one change;
		/// the callback resets it.
		/// </summary>
		internal bool SupressIsCheckedEvent { get; set; }

		internal bool IsQatCommonToolsPlaceHolder { get; set; }

		

		#region Checked

		/// <summary>
		/// Occurs when the tool is checked.
		/// </summary>
		public event EventHandler<RibbonToolEventArgs> Checked;

		/// <summary>
		/// Called when the tool has been checked.
		/// </summary>
		protected internal virtual void OnChecked()
		{
			// Raised only through these methods; changing IsChecked in this class raises just a
			// property change notification.
			if (Checked != null)
			{
				Checked(this, new RibbonToolEventArgs { Tool = this });
			}
		}

		#endregion Checked

		#region Unchecked

		/// <summary>
		/// Occurs when the tool is unchecked.
		/// </summary>
		public event EventHandler<RibbonToolEventArgs> Unchecked;

		/// <summary>
		/// Called when the tool has been unchecked.
		/// </summary>
		protected internal virtual void OnUnchecked()
		{
			if (Unchecked != null)
			{
				Unchecked(this, new RibbonToolEventArgs { Tool = this });
			}
		}

		#endregion Unchecked
	}
}
