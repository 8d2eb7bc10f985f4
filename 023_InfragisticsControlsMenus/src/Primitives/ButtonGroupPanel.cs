using System.Windows;
using System.Windows.Controls;

namespace Infragistics.Controls.Menus.Primitives
{
	/// <summary>
	/// Displays a group of buttons in a horizontal row.
	/// </summary>
	public class ButtonGroupPanel : RibbonToolPanelBase, IRibbonControl
	{
		#region Constructor

		/// <summary>
		/// Constructor
		/// </summary>
		public ButtonGroupPanel()
		{

		}

		#endregion // Constructor

		#region Base class overrides
		#region ArrangeOverride

		/// <summary>
		/// Handles the arrangement of its child elements.
		/// </summary>
		/// <param name="finalSize">The Size the panel should use to arrange its children.</param>
		/// <returns>The actual ending Size of the panel after the arrangement.</returns>
		protected override Size ArrangeOverride(Size finalSize)
		{
			// Children are placed left to right at their desired sizes. finalSize is returned
			// unchanged, whatever the total width.
			double left = 0;

			// Every child is assumed to be a RibbonToolBaseControl. Any other child makes the
			// foreach cast throw.
			foreach ( RibbonToolBaseControl child in this.Children )
			{
				child.Arrange( new Rect( left, 0, child.DesiredSize.Width, child.DesiredSize.Height ) );
				left += child.DesiredSize.Width;
			}

			return finalSize;
		}

		#endregion // ArrangeOverride	
   
		#region MeasureChildren

		/// <summary>
		/// Measures the child tools to indicate how much space they need.
		/// </summary>
		/// <param name="sizingMode"></param>
		/// <param name="availableSize"></param>
		/// <returns></returns>
		protected internal override Size MeasureChildren(RibbonToolSizingMode sizingMode, Size availableSize)
		{
			double measuredWidth = 0;
			double measuredHeight = 0;

			foreach ( RibbonToolBaseControl child in this.Children )
			{
				// Every tool in a button group is forced to image-only, whatever its own
				// SizingMode was.
				child.SizingMode = RibbonToolSizingMode.ImageOnly;
				child.Measure(new Size( double.PositiveInfinity, double.PositiveInfinity ) );
				
				measuredWidth += child.DesiredSize.Width;
				// The height is taken from the last child, not the tallest one, so it assumes
				// every child has the same height. With no children the result is 0 by 0.
				measuredHeight = child.DesiredSize.Height;
			}

			return new Size( measuredWidth, measuredHeight );
		}
		#endregion // MeasureChildren	

		#endregion // Base class overrides
	}
}
