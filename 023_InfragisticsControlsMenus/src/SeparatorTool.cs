using System.Windows.Controls;
using System.Windows;

namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// <see cref="RibbonTool"/> derivative that provides a visual element to break up the display of other tools.
    /// </summary>
    /// <remarks><see cref="SeparatorTool"/> is a default implementation of <see cref="IRibbonBackStageItem"/> and <see cref="IRibbonGroupItem"/>
    /// whose sole purpose is to provide Separator functionality. It has no logical impact.
    /// </remarks>
	public class SeparatorTool : RibbonToolBase, IRibbonBackStageItem, IRibbonGroupItem
    {
        #region Base class overrides

        #region ResolveToolControl

        /// <summary>
        /// Creates the SeparatorToolControl for the SeparatorTool
        /// </summary>
        /// <returns>Returns a new SeparatorToolControl.</returns>
        protected override RibbonToolBaseControl ResolveToolControl()
        {
            // Each call creates a new control bound back to this tool.
            return new SeparatorToolControl() { Tool = this };
        }

        #endregion  // ResolveToolControl

        #region MinimumSize

        /// <summary>
        /// Ensures the <see cref="RibbonTool.MinimumSize"/> is Large for SeparatorTool.
        /// </summary>
        public override RibbonToolSizingMode MinimumSize
        {
            // Always reports large regardless of what was set, so layout treats separators as
            // full-height items; the setter still stores into the base.
            get { return RibbonToolSizingMode.ImageAndTextLarge; }
            set { base.MinimumSize = value; }
        }

        #endregion // MinimumSize

        #region MaximumSize

        /// <summary>
        /// Ensures the <see cref="RibbonTool.MaximumSize"/> is Large for SeparatorTool.
        /// </summary>
        public override RibbonToolSizingMode MaximumSize
        {
            // Always large; this also makes MeasureChildren keep separators out of the rows.
            get { return RibbonToolSizingMode.ImageAndTextLarge; }
            set { base.MaximumSize = value; }
        }

        #endregion // MaximumSize

        #endregion  // Base class overrides
    }
}
