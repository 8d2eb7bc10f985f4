namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// The type of ribbon group item
    /// </summary>
    public enum RibbonGroupItemType
    {
        /// <summary>
        /// Item is a tool.
        /// </summary>
        Tool,
        /// <summary>
        /// The item is a container
        /// </summary>
        Container,
        /// <summary>
        /// The item is a tool container
        /// </summary>
        ToolContainer
    }
}
