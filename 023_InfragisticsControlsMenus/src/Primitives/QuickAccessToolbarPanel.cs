using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;


namespace Infragistics.Controls.Menus.Primitives
{
	/// <summary>
	/// Represents the <see cref="QuickAccessToolbar"/> panel.
	/// </summary>
	public class QuickAccessToolbarPanel : Panel
	{
		#region Protected Members

		#region Properties

		#region Internal Properties

        // used to store the last calculated width of the panel.
        private double _desiredWidth;

        // used to cache the width of the menu control of the Quick Access Toolbar.
        private double _cachedQATMenuDesiredSize;

        private ObservableCollection<object> _extraElements;

        #endregion //Internal Properties

		#endregion //Properties

		#region Methods

		#region Base class overrides

		#region MeasureOverride

		/// <summary>
        /// Measures the children of the <see cref="QuickAccessToolbar"/>. Will determine if some of the child elements should be moved to the menu part of the toolbar
		/// </summary>
		/// <param name="availableSize">Available size that this element can give to child elements.</param>
		/// <returns>An output specifying the amount of space that children occupy</returns>
		protected override Size MeasureOverride(Size availableSize)
		{
			// Width sums only the tools that fit; the first tool that does not fit and every tool
			// after it are left out.
			double width = 0;
            double height = 0;
            double position = 0;

            if (QuickAccessToolbar == null)
            {
                return new Size(width, height);
            }

			// check if the available size can hold all the elements.
            // determine the max allowed width of the QAT
            if (QuickAccessToolbar.Menu != null)
            {
                // The menu is measured first so its width is known before computing the limit for
                // the tools.
                QuickAccessToolbar.Menu.Measure(availableSize);

                // cache the width of the menu control.
                if (QuickAccessToolbar.Menu.DesiredSize.Width != 0)
                {
                    _cachedQATMenuDesiredSize = QuickAccessToolbar.Menu.DesiredSize.Width;
                }
            }

            // Position is the width limit for the tools; when it stays 0, no limit is applied and
            // no tool overflows.
            if (QuickAccessToolbar.Ribbon.QuickAccessToolbarLocation == QuickAccessToolbarLocation.AboveRibbon)
            {
                double aboveLimitingPosition = QuickAccessToolbar.AboveLimitingPosition;
                if (aboveLimitingPosition != 0)
                {
                    position = aboveLimitingPosition;
                }
            }
            else if (QuickAccessToolbar.Ribbon.QuickAccessToolbarLocation == QuickAccessToolbarLocation.BelowRibbon)
            {
                double width1 = QuickAccessToolbar.Ribbon.ActualWidth;
                if (width1 != 0)
                {
                    position = width1;
                    // Twice the menu width is kept free; a 600 wide ribbon with a 16 wide menu
                    // leaves a limit of 568.
                    position -= 2 * _cachedQATMenuDesiredSize; // remove some pixels for the arrow.

                    // A ribbon narrower than twice the menu width would give a negative limit, so
                    // it is clamped to 0, which means no limit.
                    if (position < 0)
                    {
                        position = 0;
                    }
                }
            }

            // get the sum of all the available tools.
            if (QuickAccessToolbar != null)
            {
                bool extraFound = false;
                // The overflow list is rebuilt on every measure pass so that tools which fit again
                // return to the bar.
                ExtraTools.Clear();

                foreach (FrameworkElement child in Children)
                {
                    // check if we should move the element to the menu part.
                    if (!extraFound)
                    {
                        // Measuring with an unlimited width is the only way to get the details from the ToolHorizontalWrapPanel.
                        // If the vertical height was not positive infinity, then inner logic would produce a height which would get applied. 
                        // The horizontalwrappanel would see the QAT height was limited and wouldn't use the largest size.
                        child.Measure(new Size(double.PositiveInfinity, availableSize.Height));
                        // Height includes the first tool that overflows, because it is measured
                        // before the overflow check.
                        height = Math.Max(height, child.DesiredSize.Height);

                        // determine whether this tool should move to the popup popup based on it's size.
                        if (position > 0)
                        {
                            // The limit is exclusive: used 100 plus a tool 50 wide against a limit
                            // of 150 overflows, since it reaches the limit.
                            if (width + child.DesiredSize.Width >= position)
                            {
                                extraFound = true;
                                // The toolbar is remeasured so it can pick up the overflow list
                                // filled here.
                                QuickAccessToolbar.InvalidateMeasure();

                                // get the children that should be moved to the popup.
                                RibbonToolBaseControl tool = child as RibbonToolBaseControl;
                                if (tool != null)
                                {
                                    ExtraTools.Add(tool);
                                }
                                else
                                {
                                    RibbonGroupControl groupControl = child as RibbonGroupControl;
                                    if (groupControl != null)
                                    {
                                        ExtraTools.Add(groupControl);
                                    }
                                }
                            }
                        }
                        if (!extraFound)
                        {
                            width += child.DesiredSize.Width;
                        }
                    }
                    else
                    {
                        // After the first overflow, the remaining tools are not measured and keep
                        // their previous DesiredSize.
                        RibbonToolBaseControl tool = child as RibbonToolBaseControl;
                        if (tool != null)
                        {
                            ExtraTools.Add(tool);
                        }
                        else
                        {
                            // Children that are neither tools nor group controls are left out of
                            // the overflow list and are not shown.
                            RibbonGroupControl groupControl = child as RibbonGroupControl;
                            if (groupControl != null)
                            {
                                ExtraTools.Add(groupControl);
                            }
                        }
                    }
                }

                // With a finite height the panel fills it; only an unbounded height uses the
                // tallest child.
                if (!double.IsPositiveInfinity(availableSize.Height))
                    height = availableSize.Height;

                this._desiredWidth = width;
            }

            return new Size(width, height);
		}

		#endregion //MeasureOverride

		#region ArrangeOverride

		/// <summary>
		/// Arranges the children of the <see cref="QuickAccessToolbar"/>.
		/// </summary>
		/// <param name="finalSize">
		/// The size allowed to this element by its
		/// parent during this <see cref="T:System.Windows.Controls.Panel"/> element's arrange pass.
		/// </param>
		/// <returns>
		///  An output containing the <see cref="Size"/> that is required to arrange child content
		/// </returns>
		protected override Size ArrangeOverride(Size finalSize)
		{
            // get the sum of all the available tools.
            if (QuickAccessToolbar != null)
            {
                // Arrange uses its own width budget; above the ribbon that is AllowedWidth, so it
                // can differ from the cutoff used in measure.
                double width = QuickAccessToolbar.AllowedWidth;

                if (QuickAccessToolbar.Ribbon.QuickAccessToolbarLocation == QuickAccessToolbarLocation.BelowRibbon)
                {
                    width = finalSize.Width;
                }

                double position = 0;

                foreach (FrameworkElement child in Children)
                {
                    // The budget is reduced for every child, so once one child does not fit, all
                    // later children are hidden as well.
                    width -= child.DesiredSize.Width;

                    if (width >= 0)
                    {
                        child.Arrange(new Rect(position, 0, child.DesiredSize.Width, finalSize.Height));
                        position += child.DesiredSize.Width;
                    }
                    else
                    {
                        // Hidden children are arranged at zero size far off-screen instead of
                        // being removed from Children.
                        child.Arrange(new Rect(-1000, -1000, 0, 0));
                    }
                }
            }
			return finalSize;
		}

        #endregion //ArrangeOverride

        #endregion //Base class overrides

        #endregion //Methods

        #endregion //Protected Members

        #region Properties

        #region Public Properties

        /// <summary>
        /// Gets/sets the <see cref="QuickAccessToolbar"/> parent.
        /// </summary>
        public QuickAccessToolbar QuickAccessToolbar
        {
            get;
            internal set;
        }

        #endregion //Public Properties

        #region Internal Properties

        internal ObservableCollection<object> ExtraTools
        {
            get
            {
                // Created on first access so the collection is never null for callers.
                if (_extraElements == null)
                {
                    _extraElements = new ObservableCollection<object>();
                }
                return _extraElements;
            }
        }

        #endregion //Internal Properties
        #endregion //Properties
    }

}
