namespace Infragistics.Controls.Menus.Primitives
{
	using System;
	using System.Linq;
	using System.Windows;
	using System.Windows.Controls;

	/// <summary>
	/// A panel use by a <see cref="HorizontalRibbonScrollViewer"/>
	/// </summary>
	public class HorizontalRibbonScrollViewerPanel : Panel
	{
		#region Members
		private System.Windows.Media.RectangleGeometry _clipRG;
		#endregion // Members

		#region Constructor
		/// <summary>
		/// Creates a new instance of <see cref="HorizontalRibbonScrollViewerPanel" />
		/// </summary>
		public HorizontalRibbonScrollViewerPanel()
		{
			this._clipRG = new System.Windows.Media.RectangleGeometry();
			this.Clip = this._clipRG;
		}
		#endregion // Constructor

		#region Properties

		/// <summary>
		/// Returns or sets a value indicating the actual scroll position
		/// </summary>
		public double ScrollPosition
		{
			get;
			set;
		}

		/// <summary>
		/// Returns the width of the actual contents of this panel
		/// </summary>
		public double ActualDesiredWidth
		{
			get;
			private set;
		}

		#endregion // Properties

		#region Panel Overrides
		/// <summary>
		///	Measures the desired <see cref="Size"/> for this panel.
		/// </summary>
		/// <param name="availableSize">The amount of space available.</param>
		/// <returns>The desired <see cref="Size"/> of this panel.</returns>
		protected override Size MeasureOverride(Size availableSize)
		{
			double sumWidth = 0.0;
			double height = 0.0;

			foreach (UIElement child in this.Children)
			{
				// Have the child measure itself
				child.Measure(availableSize);

				// Cumulate the sum of the widths
				double childWidth = ResovleActualWidth(child);
				// A child is counted only when it is wider than the space or the space is
				// unbounded. A narrower child contributes nothing, and the sum is then raised to
				// the available width.
				if (childWidth > availableSize.Width || double.IsPositiveInfinity(availableSize.Width))
				{
					sumWidth += childWidth;
				}

				height = Math.Max(height, child.DesiredSize.Height);
			}

			// When the content fits, the reported width equals the available width, so the viewer
			// never sees overflow and does not show scroll buttons.
			if (sumWidth < availableSize.Width && !double.IsPositiveInfinity(availableSize.Width))
			{
				sumWidth = availableSize.Width;
			}

			//try to render the ribbon with as little width as possiable to prevent the scoll from being marked as needed
			this.ActualDesiredWidth = sumWidth;

			if (double.IsPositiveInfinity(availableSize.Height))
				availableSize.Height = height;

			if (double.IsPositiveInfinity(availableSize.Width))
				availableSize.Width = sumWidth;

			return availableSize;
		}

		/// <summary>
		/// Arranges this panel based on the final <see cref="Size"/> allocated to it.
		/// </summary>
		/// <param name="finalSize">The final size.</param>
		/// <returns>The actual size allocated to panel.</returns>
		protected override Size ArrangeOverride(Size finalSize)
		{
			foreach (UIElement child in Children)
			{
				// The child is shifted left by the scroll position.
				double x = this.ScrollPosition * -1;
				double width = ResovleActualWidth(child);
				// If scrolling would leave empty space on the right, the child is pinned to the
				// right edge and ScrollPosition is corrected. For example, with a 600 width, a 900
				// child and position 400, x becomes -300 and the position 300.
				if (width + x < finalSize.Width && x != 0)
				{
					x = finalSize.Width - width;
					this.ScrollPosition = Math.Abs(x);
				}
				child.Arrange(new Rect(x, 0, width, finalSize.Height));
			}

			// The clip hides the parts of the child that are shifted outside the panel's bounds.
			_clipRG.Rect = new Rect(0, 0, finalSize.Width, finalSize.Height);

			return base.ArrangeOverride(finalSize);
		}

		#endregion // Panel Overrides

		#region Methods
		/// <summary>
		/// A child that provides IProvideActualDesiredSize reports its real content width, which
		/// can exceed its DesiredSize width.
		/// </summary>
		private static double ResovleActualWidth(UIElement element)
		{
			double returnWidth = 0;
			IProvideActualDesiredSize shim = element as IProvideActualDesiredSize;
			if (shim != null)
			{
				returnWidth = shim.ActualDesiredSize;
			}
			else
			{
				returnWidth = element.DesiredSize.Width;
			}
			return returnWidth;
		}

		#endregion // Methods

	}
}
