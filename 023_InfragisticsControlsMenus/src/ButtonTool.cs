using System;
using System.Windows;
namespace Infragistics.Controls.Menus
{
	/// <summary>
	/// Represents a command tool that displays as a button.
	/// </summary>
	/// <remarks>
	/// You can add a ButtonTool via the Ribbon.Tool collection.
	/// </remarks>
	/// <seealso cref="RibbonTool.Ribbon"/>
	/// <seealso cref="Ribbon"/>
	/// <seealso cref="Ribbon.Tools"/>
	[TemplatePart(Name = "PART_TextLabel", Type = typeof(string))]
	[TemplatePart(Name = "PART_LargeImageElement", Type = typeof(FrameworkElement))]
	[TemplatePart(Name="PART_SmallImageElement", Type=typeof(FrameworkElement))]
	[TemplatePart(Name = "PART_MediumImageElement", Type = typeof(FrameworkElement))]
	public class ButtonTool : RibbonTool, IRibbonBackStageItem, IRibbonGroupItem
	{

		private XamRibbonApplicationMenu2010 _applicationMenu;
		
		/// <summary>
		/// Resolves the control that will be used to display the tool.
		/// </summary>
		protected override RibbonToolBaseControl ResolveToolControl()
		{
			// Each call creates a new display control bound back to this tool.
			return new ButtonToolControl() { Tool = this };
		}

		/// <summary>
		/// Called when tool is clicked.
		/// </summary>
		protected internal override void OnToolClick()
		{
			base.OnToolClick();

			//check for link between AppMenu and ribbon
			if (Office2010ApplicationMenuTabToolId != null)
			{
				// Ribbon is dereferenced without a check, so a linked id on a tool that has no
				// ribbon throws here.
				Office2010ApplicationMenuTabTool appMenuTab = Ribbon.FindToolById(Office2010ApplicationMenuTabToolId) as Office2010ApplicationMenuTabTool;

				if (appMenuTab != null && Ribbon.ApplicationMenuMode == Menus.ApplicationMenuMode.Office2010)
				{
					Ribbon.ApplicationMenu2010.IsOpen = true;
					appMenuTab.IsSelected = true;
				}
			}
		}

		/// <summary>
		/// Gets or sets the <see cref="Office2010ApplicationMenuTabTool"/> id.
		/// </summary>
		public string Office2010ApplicationMenuTabToolId
		{
			get
			{
				return (string)this.GetValue(Office2010ApplicationMenuTabToolIdProperty);
			}
			set
			{
				this.SetValue(Office2010ApplicationMenuTabToolIdProperty, value);
			}
		}

	    ///<summary>
	    ///Indentifies the ButtonTool.Office2010ApplicationMenuTabToolId dependency property.
	    ///</summary>
	    public static readonly DependencyProperty Office2010ApplicationMenuTabToolIdProperty = DependencyProperty.Register("Office2010ApplicationMenuTabToolId", typeof(string), typeof(ButtonTool), new PropertyMetadata(new PropertyChangedCallback(Office2010ApplicationMenuTabToolIdChanged)));
	    private static void Office2010ApplicationMenuTabToolIdChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
		{
			
		}
	}
}
