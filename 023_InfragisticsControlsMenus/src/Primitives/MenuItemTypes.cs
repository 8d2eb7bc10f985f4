namespace Infragistics.Controls.Menus.Primitives
{
    /// <summary>
    /// Describes the type menu item
    /// </summary>
    public enum MenuItemTypes
    {
        /// <summary>
        /// The root level node for the main tab group.
        /// </summary>
        MainTabGroup = 0,

        /// <summary>
        /// The node for the contextual tab group.
        /// </summary>
        ContextualTabGroup = 1,

        /// <summary>
        /// The node for a tab
        /// </summary>
        Tab = 2,

        /// <summary>
        /// The node for a group within a tab
        /// </summary>
        Group = 3,

        /// <summary>
        /// The node for a tool container item / tool within a group
        /// </summary>
        ToolGroup = 4,

        /// <summary>
        /// Buttongroup
        /// </summary>
        ButtonGroup = 5,

        /// <summary>
        /// The node that represents a vertical container item within a group
        /// </summary>
        VerticalContainer = 6,

        /// <summary>
        /// The node that represents a horizontal container item within a group
        /// </summary>
        HorizontalContainer = 7,

        /// <summary>
        /// The node that represents a tool with a group
        /// </summary>
        Tool = 8
    }
}
