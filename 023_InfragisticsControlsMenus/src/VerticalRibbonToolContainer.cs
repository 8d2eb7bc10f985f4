using System.Windows.Controls;

namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// Derivative of the <see cref="RibbonToolContainer"/> that arranges its <see cref="RibbonToolContainer.Tools"/> vertically.
    /// </summary>
    /// <remarks>
    /// <p class="body">Used inside of a <see cref="XamRibbonGroup"/>, as its Container, this container class arranges its <see cref="RibbonToolBase"/> derivatives
    /// vertically in a maximum of 3 rows.  <see cref="RibbonToolBase"/> derivatives in a <see cref="VerticalRibbonToolContainer"/> are split equally 
    /// between the 3 rows.Since each row needs equal height, 2 and three row configurations may result in empty space in all but one of the 3 rows
    /// If a <see cref="RibbonToolPanelBase"/>, such as <see cref="ButtonGroupControl"/> is contained within the <b>Tools</b> collection, it is 
    /// considered a separate entity and all previous and subsequent <see cref="RibbonToolBase"/> derivatives will be split equally 
    /// above and below the Panel.In the event that a <see cref="XamRibbonGroup"/> has its <see cref="XamRibbonGroup.Size"/> property 
    /// set to ImageAndTextNormal, means either <see cref="RibbonToolSizingMode.ImageAndTextNormal"/> or <see cref="RibbonToolSizingMode.ImageOnly"/>, 
    /// any subsequent <see cref="RibbonToolContainer"/> of a type other than <b>HorizontalRibbonToolContainer</b>, the <b>VerticalRibbonToolContainer</b>, 
    /// will conform to the <b>Larger</b> of the two size settings.If the <b>VerticalRibbonToolContainer</b> is in the <see cref="XamRibbonGroup"/> with an
    /// <see cref="XamRibbonGroup.Size"/> setting of ImageAndTextNormal, its <see cref="RibbonTool"/> derivatives will be sized ImageOnly.</p>
    /// </remarks>
    public class VerticalRibbonToolContainer : RibbonToolContainer
    {
        #region Base class overrides

        #region ResolvePanel

        /// <summary>
		/// Returns the <see cref="VerticalRibbonToolWrapPanel"/> for laying out controls in this container.
		/// </summary>
		/// <returns>A new <see cref="VerticalRibbonToolWrapPanel"/> instance.</returns>
		/// <seealso cref="VerticalRibbonToolWrapPanel"/>
		protected internal override Panel ResolvePanel()
        {
            // Each call returns a new panel with this container as its ToolProvider.
            return new VerticalRibbonToolWrapPanel() { ToolProvider = this };
        }
        
        #endregion  // ResolvePanel

        #endregion  // Base class overrides
    }

}
