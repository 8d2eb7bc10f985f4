/*
 * Lays out a horizontal ribbon container's tools: full-height large tools and tool panels sit side
 * by side, and the remaining tools are dealt into stacked rows placed to their right.
 * MeasureChildren picks each tool's sizing mode, measures everything, rebuilds the shared _rows
 * list and returns the total size. ArrangeOverride reads _rows, so it depends on a measure pass
 * having run first. The number of rows comes from the group's HorizontalRowSize, clamped to the
 * container's MinRows and MaxRows. The panel listens to its container's PropertyChanged and forces
 * a fresh layout on any change.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using Infragistics.Controls.Menus.Primitives;
using System.Windows.Controls.Primitives;
using System.Windows.Controls;
using System.Windows;

namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// Specialized <see cref="RibbonToolPanelBase"/> for laying out the controls in a <see cref="HorizontalRibbonToolContainer"/>.
    /// </summary>
    /// <seealso cref="XamRibbon"/>
    public class HorizontalRibbonToolWrapPanel : RibbonToolPanelBase
    {
        #region Members

        #region PanelHeights

        /// <summary>
        /// Fixed 70-unit height; the single-row centering in ArrangeOverride uses half of it,
        /// written there as the literal 35.
        /// </summary>
        internal const double MAXPANELHEIGHT = 70d;

        #endregion  // PanelHeights

        #region Rows

        /// <summary>
        /// Cleared and rebuilt by every MeasureChildren call and read by ArrangeOverride and
        /// RowCount, so it always reflects the last measure.
        /// </summary>
        List<Row> _rows = new List<Row>();

        #endregion  // Rows
        
        #endregion  // Members

        #region Internal Properties

        #region RowCount

        /// <summary>
        /// Returns the number of rows designated by the panel's inner logic.
        /// </summary>
        public int RowCount
        {
            // Counted after MeasureChildren drops an empty final row, so it can be lower than the
            // resolved number of rows.
            get { return this._rows.Count; }
        }

        #endregion  // RowCount

        #endregion  // Internal Properties

        #region Base class overrides

        #region ArrangeOverride

        /// <summary>
        /// Applies the layout and positioning of the Children of the panel.
        /// </summary>
        /// <param name="finalSize">The final size of the panel.</param>
        /// <returns>The desired size of the panel.</returns>
        /// <seealso cref="ArrangeOverride"/>
        protected override Size ArrangeOverride(Size finalSize)
        {
            // Running x offset; the first pass advances it past every full-height item, and each
            // row later starts from where that pass stopped.
            double position = 0;
            double padTop = 0;
            double sumAdditional = 0;

            {
                ButtonGroupControl buttonGroupControl;
                RibbonToolBaseControl ribbonToolControl;
                // First pass places panels and large tools left to right in child order, each at
                // the full final height; smaller tools are not placed here but later, from _rows.
                foreach (UIElement child in this.Children)
                {
                    RibbonToolPanelBase panelItem = child as RibbonToolPanelBase;
                    ribbonToolControl = child as RibbonToolBaseControl;
                    if (panelItem != null)
                    {
                        panelItem.Arrange(new Rect(position, 0, panelItem.DesiredSize.Width, finalSize.Height));
                        position += panelItem.DesiredSize.Width;
                    }
                    else if (ribbonToolControl != null)
                    {
                        if (ribbonToolControl.SizingMode == RibbonToolSizingMode.ImageAndTextLarge)
                        {
                            ribbonToolControl.Arrange(new Rect(position, 0, ribbonToolControl.DesiredSize.Width, finalSize.Height));
                            position += ribbonToolControl.DesiredSize.Width;
                        }
                        else
                        {
                            sumAdditional += ribbonToolControl.DesiredSize.Width;
                        }
                    }

                    buttonGroupControl = child as ButtonGroupControl;
                    if (buttonGroupControl != null)
                        sumAdditional += buttonGroupControl.DesiredSize.Width;
                }
            }

            int rowCount = this._rows.Count;
            {
                // Every row restarts at this x, just right of all panels and large tools, so the
                // rows share one left edge whatever order the small tools had among the children.
                double initialPos = position;

                // Initial top offset by row count: one row is centred on the 35-unit midline (a
                // 22-high row gets 35 - 11 = 24); two rows start half the first row's height down
                // (11 for 22); three rows, or none, start at 0.
                if (rowCount == 1)
                    padTop = 35 - (this._rows[0].MaxHeight / 2);
                else if (rowCount == 2)
                    padTop = this._rows[0].MaxHeight / 2;

                ButtonGroupControl buttonGroupControl;
                RibbonToolBaseControl ribbonToolControl;
                foreach (Row row in this._rows)
                {
                    position = initialPos;

                    foreach (UIElement toolControl in row.Items)
                    {
                        ribbonToolControl = toolControl as RibbonToolBaseControl;
                        buttonGroupControl = toolControl as ButtonGroupControl;

                        if (ribbonToolControl != null)
                        {
                            ribbonToolControl.Arrange(new Rect(position, padTop, ribbonToolControl.DesiredSize.Width, ribbonToolControl.DesiredSize.Height));
                            position += ribbonToolControl.DesiredSize.Width;
                        }

                        if (buttonGroupControl != null)
                        {
                            buttonGroupControl.Arrange(new Rect(position, padTop, buttonGroupControl.DesiredSize.Width, buttonGroupControl.DesiredSize.Height));
                            position += buttonGroupControl.DesiredSize.Width;
                        }
                    }

                    // Moves to the next row's top: with two rows the step is one and a half times
                    // the current row's height (22-high rows give tops 11 and 44); otherwise it is
                    // the height plus 3 (tops 0, 25, 50).
                    if (this._rows.Count == 2)
                        padTop += row.MaxHeight + (row.MaxHeight / 2);
                    else
                        padTop += row.MaxHeight + 3;
                }

                return finalSize;
            }
        }
        #endregion  // ArrangeOverride

        #region MeasureChildren

        /// <summary>
        /// Determines the size of each of the <see cref="IProvideRibbonTools.Tools"/> contained within the ToolProvider.
        /// </summary>
        /// <param name="sizingMode">The sizing mode to apply to the tools.</param>
        /// <param name="availableSize">The amount of available Width / Height to use in determining the measured size of the tools.</param>
        /// <returns>The size needed to display the tools and panels.</returns>
        /// <seealso cref="IProvideRibbonTools.Tools"/>
        /// <seealso cref="RibbonToolPanelBase.MeasureOverride"/>
        protected internal override Size MeasureChildren(RibbonToolSizingMode sizingMode, Size availableSize)
        {
            // Each flag is true when the group has a Variants entry for that reduce action;
            // without such an entry, tools able to show a larger size keep it in this container.
            bool sizeMediumDisabled = this.Group.Variants[GroupVariantResizeAction.ReduceImageAndTextLargeTools] != null;
            bool sizeSmallDisabled = this.Group.Variants[GroupVariantResizeAction.ReduceImageAndTextNormalTools] != null;

            foreach (var tool in this.Tools)
            {
                RibbonToolBaseControl expandIcon = tool as RibbonToolBaseControl;
                if (expandIcon != null)
                {
                    // A tool whose maximum is Large stays Large unless the large-tool reduce
                    // variant exists; a tool whose maximum is not ImageOnly, with no normal-tool
                    // reduce variant, ignores a requested ImageOnly and keeps its current mode but
                    // takes any other requested mode; every remaining case takes the requested
                    // mode.
                    if (expandIcon.Tool.MaximumSize == RibbonToolSizingMode.ImageAndTextLarge && !sizeMediumDisabled)
                        expandIcon.SizingMode = RibbonToolSizingMode.ImageAndTextLarge;
                    else if (expandIcon.Tool.MaximumSize != RibbonToolSizingMode.ImageOnly && !sizeSmallDisabled)
                    {
                        if (sizingMode != RibbonToolSizingMode.ImageOnly)
                            expandIcon.SizingMode = sizingMode;
                    }
                    else
                        expandIcon.SizingMode = sizingMode;
                }
            }

            foreach (RibbonToolPanelBase item in this.Panels)
            {
                item.SizingMode = sizingMode;
            }

            double sumWidth = 0;
            // An unbounded available height would make the returned height infinite, so it starts
            // from 0 and grows to the tallest content instead.
            double maxHeight = double.IsPositiveInfinity(availableSize.Height) ? 0 : availableSize.Height;

            List<UIElement> toolList = new List<UIElement>();
            this._rows.Clear();

            int itemCount = this.Tools.Count;

            {
                double panelWidth = 0;
                // Each tool is measured with unbounded space; large items add their width straight
                // to the total and raise the height, and the rest are queued in order in toolList
                // for the rows.
                for (int i = 0; i < itemCount; i++)
                {
                    RibbonToolBaseControl toolControl = Tools[i] as RibbonToolBaseControl;
                    ButtonGroupControl buttonGroup = Tools[i] as ButtonGroupControl;

                    if (toolControl != null)
                    {
                        toolControl.Measure(new Size(double.PositiveInfinity, double.PositiveInfinity));

                        if (toolControl.SizingMode == RibbonToolSizingMode.ImageAndTextLarge)
                        {
                            maxHeight = Math.Max(maxHeight, toolControl.DesiredSize.Height);
                            sumWidth += toolControl.DesiredSize.Width;
                        }
                        else
                        {
                            toolList.Add(toolControl);
                            panelWidth += toolControl.DesiredSize.Width;
                        }
                    }

                    if (buttonGroup != null)
                    {
                        buttonGroup.Measure(new Size(double.PositiveInfinity, double.PositiveInfinity));

                        if (buttonGroup.SizingMode == RibbonToolSizingMode.ImageAndTextLarge)
                        {
                            maxHeight = Math.Max(maxHeight, buttonGroup.DesiredSize.Height);
                            sumWidth += buttonGroup.DesiredSize.Width;
                        }
                        else
                        {
                            toolList.Add(buttonGroup);
                            panelWidth += buttonGroup.DesiredSize.Width;
                        }
                    }
                }
            }

            // itemsPerRow is the ceiling of queued items over rows; every row but the last takes
            // that many from the front of the queue, and the last takes whatever remains. For
            // example 5 items over 3 rows give 2, 2, 1 and 7 over 2 give 4, 3.
            int rows = this.ResolveNumberOfRows();
            {
                double itemsPerRow = (double)toolList.Count / (double)rows;
                if (itemsPerRow > (int)itemsPerRow)
                    itemsPerRow = (int)(itemsPerRow + 1);

                for (int i = 1; i <= rows; i++)
                {
                    Row newRow = new Row();
                    if (i != rows)
                    {
                        for (int num = 0; num < itemsPerRow; num++)
                        {
                            if (toolList.Count > 0)
                            {
                                newRow.Items.Add(toolList[0]);
                                newRow.MaxHeight = Math.Max(toolList[0].DesiredSize.Height, newRow.MaxHeight);
                                toolList.RemoveAt(0);
                            }
                        }
                    }
                    else
                    {
                        foreach (UIElement toolControl in toolList)
                        {
                            RibbonToolBaseControl ribbonToolControl = toolControl as RibbonToolBaseControl;
                            ButtonGroupControl buttonGroupControl = toolControl as ButtonGroupControl;

                            if (ribbonToolControl != null)
                            {
                                newRow.Items.Add(ribbonToolControl);
                                newRow.MaxHeight = Math.Max(ribbonToolControl.DesiredSize.Height, newRow.MaxHeight);
                            }
                            if (buttonGroupControl != null)
                            {
                                newRow.Items.Add(buttonGroupControl);
                                newRow.MaxHeight = Math.Max(buttonGroupControl.DesiredSize.Height, newRow.MaxHeight);
                            }
                        }
                    }

                    this._rows.Add(newRow);
                }

                // Only the final row is checked: 2 items over 3 rows give 1, 1 and an empty third
                // row that is dropped, while 1 item over 3 rows keeps an empty middle row that
                // adds no height.
                if (this._rows.Count > 0)
                {
                    Row lastRow = this._rows[this._rows.Count - 1];
                    if (lastRow.Items.Count == 0)
                        this._rows.Remove(lastRow);
                }

                // Rows are stacked, so their content width is that of the widest row while their
                // heights add up.
                double dimensionSum = 0;
                double sumHeight = 0;

                foreach (Row row in this._rows)
                {
                    double rowWidth = 0;
                    foreach (UIElement ribbonTool in row.Items)
                    {
                        RibbonToolBaseControl ribbonControl = ribbonTool as RibbonToolBaseControl;
                        ButtonGroupControl buttonControl = ribbonTool as ButtonGroupControl;

                        if (ribbonControl != null)
                            rowWidth += ribbonControl.DesiredSize.Width;

                        if (buttonControl != null)
                            rowWidth += buttonControl.DesiredSize.Width;
                    }

                    dimensionSum = Math.Max(dimensionSum, rowWidth);

                    sumHeight += row.MaxHeight;
                }

                maxHeight = Math.Max(maxHeight, sumHeight);

                sumWidth += dimensionSum;

                // Panels sit beside everything else, so their widths add to the total while only
                // the tallest height counts.
                foreach (RibbonToolPanelBase panel in Panels)
                {
                    panel.MeasurePanel(availableSize.Height);
                    maxHeight = Math.Max(maxHeight, panel.DesiredSize.Height);
                    sumWidth += panel.DesiredSize.Width;
                }
                
                return new Size(sumWidth, maxHeight);
            }
        }

        #endregion  // MeasureChildren

        #region ToolProvider
        
        /// <summary>
		/// Gets or sets the instance of <see cref="IProvideRibbonTools"/> that is providing the <see cref="IProvideRibbonTools.Tools"/>.
		/// </summary>
		/// <remarks>
		/// <p class="body">The panel uses the ToolProvider to determine which <see cref="RibbonToolBase"/> instances to measure.</p>
		/// </remarks>
		/// <seealso cref="IProvideRibbonTools"/>
		/// <seealso cref="RibbonTool"/>
		public override IProvideRibbonTools ToolProvider
        {
            get
            {
                return base.ToolProvider;
            }
            // Moves the PropertyChanged subscription from the old provider to the new one, so a
            // replaced provider no longer triggers layouts here; the casts require any non-null
            // provider to be a HorizontalRibbonToolContainer, and any other type throws
            // InvalidCastException.
            protected internal set
            {
                if (this.ToolProvider != null)
                    ((HorizontalRibbonToolContainer)this.ToolProvider).PropertyChanged -= new PropertyChangedEventHandler(HorizontalRibbonToolWrapPanel_PropertyChanged);

                base.ToolProvider = value;

                if (this.ToolProvider != null)
                    ((HorizontalRibbonToolContainer)this.ToolProvider).PropertyChanged += new PropertyChangedEventHandler(HorizontalRibbonToolWrapPanel_PropertyChanged);
            }
        }



        #endregion  // ToolProvider

        #endregion

        #region Methods

        #region Private Methods

        #region ResolveItemsPerRow

        /// <summary>
        /// Clamps the group control's HorizontalRowSize into the MinRows..MaxRows range, comparing
        /// through the enum's integer values; without a HorizontalRibbonToolContainer provider the
        /// group value is returned as is. The container's change callbacks keep MaxRows at least
        /// MinRows, so the two branches do not conflict.
        /// </summary>
        private int ResolveNumberOfRows()
        {
            int returnValue = GroupControl.HorizontalRowSize;
            HorizontalRibbonToolContainer container = this.ToolProvider as HorizontalRibbonToolContainer;

            if (container != null)
            {
                if (returnValue > (int)container.MaxRows)
                    returnValue = (int)container.MaxRows;
                else if (returnValue < (int)container.MinRows)
                    returnValue = (int)container.MinRows;
            }

            return returnValue;
        }

        #endregion //ResolveItemsPerRow

        #endregion  //Private Methods

        #endregion

		#region Events

		#region Event Handlers

        /// <summary>
        /// Any container property change, including MinRows or MaxRows, invalidates measure and
        /// arrange and then runs layout synchronously, so the new row split shows at once.
        /// </summary>
        private void HorizontalRibbonToolWrapPanel_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            this.InvalidateMeasure();
            this.InvalidateArrange();
            this.UpdateLayout();
        }
        #endregion  // Event Handlers

        #endregion  // Events

        #region Nested Types

        #region Row

        /// <summary>
        /// One horizontal line of small tools built in MeasureChildren; MaxHeight is its tallest
        /// item's height and feeds both the measured height and the row offsets in ArrangeOverride.
        /// </summary>
        private class Row
        {
            private List<UIElement> _items;

            public List<UIElement> Items
            {
                get
                {
                    if (this._items == null)
                        this._items = new List<UIElement>();

                    return this._items;
                }
            }

            public double MaxHeight { get; set; }
        }

        #endregion  // Row

        #endregion  // Nested Types
    }
}
