using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;

using Infragistics.Controls.Primitives;

namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// Represents the panel used in combination with the <see cref="RibbonToolSizingMode.ImageAndTextSmall"/> and <see cref="RibbonToolSizingMode.ImageAndTextNormal"/> sizing modes.
    /// Arranges Ribbon tools inside a Group's <see cref="RibbonGroup.Variants"/> list with the <see cref="GroupVariantResizeAction.ReduceImageAndTextNormalTools"/> or <see cref="GroupVariantResizeAction.ReduceImageAndTextSmallTools"/> resize action.
    /// </summary>
    public class VerticalRibbonToolWrapPanel : RibbonToolPanelBase
    {
        private List<Column> _columns = new List<Column>();

        #region Methods

        #region Protected

        /// <summary>
        /// Called by layout to arrange child elements.
        /// </summary>
        /// <param name="finalSize">The size allocated for this panel during the layout process.</param>
        /// <returns></returns>
        /// <seealso cref="FrameworkElement.ArrangeOverride"/>
        protected override Size ArrangeOverride(Size finalSize)
        {
            // For each column, layout the tools.

            double x = 0;
            double y = 0;
            double height;

            foreach (Column column in this._columns)
            {
                foreach (UIElement element in column.Elements)
                {
                    height = element.DesiredSize.Height;

                    RibbonToolBaseControl bc = element as RibbonToolBaseControl;

                    // Large tools stretch to the full panel height. Other elements keep their
                    // desired height.
                    if (bc != null && bc.SizingMode == RibbonToolSizingMode.ImageAndTextLarge)
                    {
                        height = finalSize.Height;
                    }

                    element.Arrange(new Rect(x, y, element.DesiredSize.Width, height));

                    // Each stacked element is followed by a fixed 3-pixel gap. The step uses the
                    // desired height even for a stretched large tool, but that tool is alone in
                    // its column.
                    y += element.DesiredSize.Height + 3;
                }

                // Each column starts again at the top, and x advances by the width worked out
                // during measure.
                y = 0;
                x += column.Width;
            }

            // The panel takes all the space it was given, and the columns are laid out from the
            // left.
            return finalSize;
        }

        /// <summary>
        /// This is called by the base <see cref="RibbonToolPanelBase"/> when the <see cref="RibbonToolPanelBase.MeasureChildren"/> method is being called.
        /// </summary>
        /// <param name="sizingMode">The sizing mode for the panel and its childen.</param>
        /// <param name="availableSize">The available size as passed into the <see cref="RibbonToolPanelBase.MeasureChildren"/> method.</param>
        /// <seealso cref="Panel.MeasureOverride"/>
        protected internal override Size MeasureChildren(RibbonToolSizingMode sizingMode, Size availableSize)
        {
            // When a large-tools or normal-tools reduction variant exists, tools are not forced up
            // to that size here and take the panel's sizingMode instead.
            bool reduceToImageAndTextLargeTools = this.Group.Variants[GroupVariantResizeAction.ReduceImageAndTextLargeTools] != null;
            bool reduceToImageAndTextNormalTools = this.Group.Variants[GroupVariantResizeAction.ReduceImageAndTextNormalTools] != null;

            RibbonToolBaseControl rtControl;

            foreach (IRibbonControl tool in this.Tools)
            {
                rtControl = tool as RibbonToolBaseControl;

                if (rtControl != null)
                {
                    // Only change the sizing mode of the tool if that tool's maximum sizing mode
                    // warrants it. For example, if the tool's MaximumSize property is 
                    // RibbonToolSizingMode.ImageAndTextSmall then that tool will always be forced 
                    // into the image-only sizing mode.
                    if (rtControl.Tool.MaximumSize == RibbonToolSizingMode.ImageAndTextLarge &&
                        reduceToImageAndTextLargeTools == false)
                    {
                        rtControl.SizingMode = RibbonToolSizingMode.ImageAndTextLarge;
                    }
                    else if (rtControl.Tool.MaximumSize != RibbonToolSizingMode.ImageOnly &&
                        reduceToImageAndTextNormalTools == false)
                    {
                        // A tool that may be normal size is not shrunk to image-only by the panel
                        // mode. It keeps whatever sizing mode it already had.
                        if (sizingMode != RibbonToolSizingMode.ImageOnly)
                            rtControl.SizingMode = sizingMode;
                    }
                    else
                        rtControl.SizingMode = sizingMode;
                }
            }

            // Sub-panels always follow the panel's sizing mode directly.
            foreach (RibbonToolPanelBase panel in this.Panels)
            {
                panel.SizingMode = sizingMode;
            }

            // Reset our columns.

            double totalColumnWidth = 0;

            // An unbounded height counts as 0, and the floor of 70 guarantees a usable minimum
            // height even then.
            double height = double.IsPositiveInfinity(availableSize.Height) ? 0 : availableSize.Height;
            height = Math.Max(height, 70);

            // The columns are rebuilt on every measure, and ArrangeOverride relies on this list
            // from the latest measure.
            this._columns.Clear();

            Column lastElementColumn = null;

            // For each element group.
            for (int index = this.ElementGroups.Count - 1; index >= 0; index--)
            {
                List<UIElement> elementGroup = this.ElementGroups[index];
                int elementCount = elementGroup.Count;

                // If this element group has something in it...
                if (elementCount > 0)
                {
                    // If it's a tool...
                    if (elementGroup[0] is RibbonToolBaseControl)
                    {
                        // Break sub-groups into their own groups.

                        List<List<UIElement>> toolSubGroups = new List<List<UIElement>>();
                        RibbonToolSizingMode? toolSubGroupType = null;

                        // Only do this if we're not in the ImageAndTextLarge mode. If this is the case don't bother splitting
                        // the sub groups since they'll all occupy the same amount of vertical space.
                        if (sizingMode != RibbonToolSizingMode.ImageAndTextLarge)
                        {
                            // This loop runs forward so that sub-groups keep their source order,
                            // and the backward walk below then consumes them from the end.
                            for (int toolIndex = 0; toolIndex < elementCount; toolIndex++)
                            {
                                RibbonToolBaseControl tool = (RibbonToolBaseControl)elementGroup[toolIndex];

                                RibbonToolSizingMode tmptype = tool.Tool.MaximumSize;

                                // A new sub-group starts whenever MaximumSize changes from the
                                // previous tool, so tools of different maximum size are never
                                // stacked in one column. For example, the sizes A,A,B,A give three
                                // sub-groups.
                                if ((tmptype != toolSubGroupType || toolSubGroupType == null))
                                {
                                    toolSubGroups.Add(new List<UIElement>());
                                    toolSubGroupType = tool.Tool.MaximumSize;
                                }

                                toolSubGroups[toolSubGroups.Count - 1].Add(tool);
                            }   // for (int toolIndex = 0; toolIndex < elementCount; toolIndex++)
                        }
                        else
                            toolSubGroups.Add(elementGroup);

                        int toolSubGroupCount = toolSubGroups.Count;

                        // Sub-groups and the tools inside them are walked backwards, and every
                        // column is inserted at index 0. That way _columns ends up in
                        // left-to-right visual order, and each stacked column lists its tools top
                        // to bottom.
                        for (int toolSubGroupIndex = toolSubGroupCount - 1; toolSubGroupIndex >= 0; toolSubGroupIndex--)
                        {
                            List<UIElement> tools = toolSubGroups[toolSubGroupIndex];
                            elementCount = tools.Count;

                            for (int toolIndex = elementCount - 1; toolIndex >= 0; toolIndex--)
                            {
                                // Figure out the column this tool will go into.

                                RibbonToolBaseControl atool = tools[toolIndex] as RibbonToolBaseControl;
                                atool.Measure(new Size(double.PositiveInfinity, double.PositiveInfinity));

                                // If this tool takes a whole column...
                                if (atool.SizingMode == RibbonToolSizingMode.ImageAndTextLarge)
                                {
                                    // Closing a partly filled stack still lets its summed height
                                    // count toward the panel height before the large tool breaks
                                    // the run.
                                    if (lastElementColumn != null)
                                    {
                                        double totalHeight = 0;

                                        // Get the total height of the last column.
                                        foreach (FrameworkElement ctool in lastElementColumn.Elements)
                                        {
                                            totalHeight += ctool.DesiredSize.Height;
                                        }

                                        // See if we've found another tallest tool column..
                                        height = Math.Max(height, totalHeight);
                                    }

                                    Column tcolumn = new Column() { Width = atool.DesiredSize.Width };
                                    tcolumn.Elements.Add(atool);
                                    this._columns.Insert(0, tcolumn);

                                    // See if the tallest element has been found.
                                    height = Math.Max(height, atool.DesiredSize.Height);

                                    // Make sure the last element column is null.
                                    lastElementColumn = null;
                                }
                                else
                                {
                                    if (lastElementColumn == null)
                                    {
                                        // This ensures that one of the first tools of a group takes a whole column if it can be ImageAndTextLarge...

                                        if (atool.Tool.MaximumSize == RibbonToolSizingMode.ImageAndTextLarge && toolIndex < 2)
                                        {
                                            atool.SizingMode = RibbonToolSizingMode.ImageAndTextLarge;
                                            atool.Measure(new Size(double.PositiveInfinity, double.PositiveInfinity));

                                            // See if the tallest element has been found.
                                            height = Math.Max(height, atool.DesiredSize.Height);

                                            Column tcolumn = new Column() { Width = atool.DesiredSize.Width };
                                            tcolumn.Elements.Add(atool);
                                            this._columns.Insert(0, tcolumn);

                                            // The promoted tool stands alone, so lastElementColumn
                                            // stays null and the next tool starts a fresh stacked
                                            // column.
                                            continue;
                                        }
                                        else
                                        {
                                            lastElementColumn = new Column();
                                            this._columns.Insert(0, lastElementColumn);
                                        }
                                    }

                                    // A stack holds at most three tools. The column is closed as
                                    // soon as it reaches three, so the next tool opens a new one.
                                    if (lastElementColumn.Rows < 3)
                                    {
                                        lastElementColumn.Rows++;
                                        lastElementColumn.Elements.Insert(0, atool);

                                        if (lastElementColumn.Width < atool.DesiredSize.Width)
                                            lastElementColumn.Width = atool.DesiredSize.Width;
                                    }

                                    if (lastElementColumn.Rows == 3)
                                    {
                                        // The column height is the sum of the desired heights
                                        // only. The 3-pixel gaps added in ArrangeOverride are not
                                        // counted here.
                                        double totalHeight = 0;

                                        foreach (FrameworkElement ctool in lastElementColumn.Elements)
                                        {
                                            totalHeight += ctool.DesiredSize.Height;
                                        }

                                        // See if we've found another tallest tool column..
                                        height = Math.Max(height, totalHeight);

                                        lastElementColumn = null;
                                    }
                                }

                            }
                        }
                    }
                    else if (elementGroup[0] is ButtonGroupControl)
                    {
                        // Break sub-groups into their own groups.

                        List<List<UIElement>> toolSubGroups = new List<List<UIElement>>();
                        RibbonToolSizingMode? toolSubGroupType = null;

                        // Only do this if we're not in the ImageAndTextLarge mode. If this is the case don't bother splitting
                        // the sub groups since they'll all occupy the same amount of vertical space.
                        if (sizingMode != RibbonToolSizingMode.ImageAndTextLarge)
                        {
                            for (int toolIndex = 0; toolIndex < elementCount; toolIndex++)
                            {
                                ButtonGroupControl tool = (ButtonGroupControl)elementGroup[toolIndex];

                                RibbonToolSizingMode tmptype = tool.MaximumSize;

                                if ((tmptype != toolSubGroupType || toolSubGroupType == null))
                                {
                                    toolSubGroups.Add(new List<UIElement>());
                                    toolSubGroupType = tool.MaximumSize;
                                }

                                toolSubGroups[toolSubGroups.Count - 1].Add(tool);
                            }   // for (int toolIndex = 0; toolIndex < elementCount; toolIndex++)
                        }
                        else
                            toolSubGroups.Add(elementGroup);

                        int toolSubGroupCount = toolSubGroups.Count;

                        for (int toolSubGroupIndex = toolSubGroupCount - 1; toolSubGroupIndex >= 0; toolSubGroupIndex--)
                        {
                            List<UIElement> tools = toolSubGroups[toolSubGroupIndex];
                            elementCount = tools.Count;

                            for (int toolIndex = elementCount - 1; toolIndex >= 0; toolIndex--)
                            {
                                // Figure out the column this tool will go into.

                                ButtonGroupControl atool = tools[toolIndex] as ButtonGroupControl;
                                atool.Measure(new Size(double.PositiveInfinity, double.PositiveInfinity));

                                // If this tool takes a whole column...
                                if (atool.SizingMode == RibbonToolSizingMode.ImageAndTextLarge)
                                {
                                    if (lastElementColumn != null)
                                    {
                                        double totalHeight = 0;

                                        // Get the total height of the last column.
                                        foreach (FrameworkElement ctool in lastElementColumn.Elements)
                                        {
                                            totalHeight += ctool.DesiredSize.Height;
                                        }

                                        // See if we've found another tallest tool column..
                                        height = Math.Max(height, totalHeight);
                                    }

                                    Column tcolumn = new Column() { Width = atool.DesiredSize.Width };
                                    tcolumn.Elements.Add(atool);
                                    this._columns.Insert(0, tcolumn);

                                    // See if the tallest element has been found.
                                    height = Math.Max(height, atool.DesiredSize.Height);

                                    // Make sure the last element column is null.
                                    lastElementColumn = null;
                                }
                                else
                                {
                                    if (lastElementColumn == null)
                                    {
                                        // This ensures that one of the first tools of a group takes a whole column if it can be ImageAndTextLarge...

                                        if (atool.MaximumSize == RibbonToolSizingMode.ImageAndTextLarge && toolIndex < 2)
                                        {
                                            // Unlike the tool branch, the sizing mode is not
                                            // raised before this second measure. The column width
                                            // comes from the button group's current mode.
                                            atool.Measure(new Size(double.PositiveInfinity, double.PositiveInfinity));

                                            // See if the tallest element has been found.
                                            height = Math.Max(height, atool.DesiredSize.Height);

                                            Column tcolumn = new Column() { Width = atool.DesiredSize.Width };
                                            tcolumn.Elements.Add(atool);
                                            this._columns.Insert(0, tcolumn);

                                            continue;
                                        }
                                        else
                                        {
                                            lastElementColumn = new Column();
                                            this._columns.Insert(0, lastElementColumn);
                                        }
                                    }

                                    if (lastElementColumn.Rows < 3)
                                    {
                                        lastElementColumn.Rows++;
                                        lastElementColumn.Elements.Insert(0, atool);

                                        if (lastElementColumn.Width < atool.DesiredSize.Width)
                                            lastElementColumn.Width = atool.DesiredSize.Width;
                                    }

                                    if (lastElementColumn.Rows == 3)
                                    {
                                        double totalHeight = 0;

                                        foreach (FrameworkElement ctool in lastElementColumn.Elements)
                                        {
                                            totalHeight += ctool.DesiredSize.Height;
                                        }

                                        // See if we've found another tallest tool column..
                                        height = Math.Max(height, totalHeight);

                                        lastElementColumn = null;
                                    }
                                }

                            }
                        }
                    }
                    else
                    {
                        // Iterate all of our panels...

                        for (int toolIndex = elementCount - 1; toolIndex >= 0; toolIndex--)
                        {
                            // Sub-panels are measured against the panel's real available height,
                            // not the 70-pixel floor. Like the tool columns, they are inserted at
                            // index 0 while walking backwards.
                            RibbonToolPanelBase panel = (RibbonToolPanelBase)elementGroup[toolIndex];

                            panel.MeasurePanel(availableSize.Height);

                            height = Math.Max(height, panel.DesiredSize.Height);

                            // Add ourself as taking a column.

                            Column tcolumn = new Column() { Width = panel.DesiredSize.Width };
                            tcolumn.Elements.Add(panel);
                            this._columns.Insert(0, tcolumn);

                            // A sub-panel always closes any open stack, so tools after it start a
                            // new column.
                            lastElementColumn = null;
                        }
                    }
                }
            }

            // Corrections...

            // Fill up columns with fewer than three rows from the following full column.
            for (int i = this._columns.Count - 1, count = 0; count < i; count++)
            {
                Column column = this._columns[count];
                Column nextColumn = this._columns[count + 1];

                // Rows counts only stacked tools, so large-tool and sub-panel columns keep Rows at
                // 0 and never count as full. A full neighbour guarantees the while loop below can
                // take elements from it until this column reaches three.
                if (column.Rows < 3 && nextColumn.Rows == 3)
                {
                    // Make sure we don't do this for ImageAndTextLarge controls!
                    RibbonToolBaseControl rtControl = column.Elements[0] as RibbonToolBaseControl;
                    if (rtControl != null && rtControl.SizingMode != RibbonToolSizingMode.ImageAndTextLarge)
                    {
                        // Move elements from one column into the last.

                        while (column.Rows != 3)
                        {
                            UIElement element = nextColumn.Elements[0];

                            column.Rows++;
                            column.Elements.Add(element);
                            // Remove the element from the next column.
                            nextColumn.Elements.RemoveAt(0);
                            nextColumn.Rows--;
                        }

                        // Both widths are recomputed from the remaining elements, because a wide
                        // tool may have moved out of one column into the other.
                        column.Width = 0;

                        foreach (UIElement element in column.Elements)
                        {
                            column.Width = Math.Max(column.Width, element.DesiredSize.Width);
                        }

                        nextColumn.Width = 0;

                        foreach (UIElement element in nextColumn.Elements)
                        {
                            nextColumn.Width = Math.Max(nextColumn.Width, element.DesiredSize.Width);
                        }
                    }
                }
            }

            // Figure out our total width.

            foreach (Column column in this._columns)
            {
                totalColumnWidth += column.Width;
            }

            return new Size(totalColumnWidth, height);
        }

        #endregion // Protected

        #endregion // Methods

        #region Column Class

        /// <summary>
        /// One visual column. Width is the widest element in it. Rows counts stacked tools and
        /// stays 0 for single-element columns.
        /// </summary>
        private class Column
        {
            private List<UIElement> _elements;

            #region Properties

            #region Public

            public double Width { get; set; }

            public int Rows { get; set; }

            /// <summary>
            /// The element list is created on first access, so it is never null.
            /// </summary>
            public List<UIElement> Elements
            {
                get
                {
                    if (this._elements == null)
                        this._elements = new List<UIElement>();

                    return this._elements;
                }
            }

            #endregion // Public

            #endregion // Properties
        }

        #endregion // Column Class
    }
}
