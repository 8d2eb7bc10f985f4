namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// Different available tools that can be available or already contained in the ribbon.
    /// </summary>
    public enum AvailableItemsType
    {
        /// <summary>
        /// Popular commands contained in the Ribbon.
        /// </summary>
        PopularCommands,

        /// <summary>
        /// Tools that are not in the Ribbon.
        /// </summary>
        ToolsNotInRibbon,

        /// <summary>
        /// All commands that the Ribbon has.
        /// </summary>
        AllCommands,

        /// <summary>
        /// Commands that are in the Application Menu such as the recently opened items.
        /// </summary>
        ApplicationMenuCommands,

        /// <summary>
        /// All the tabs including MainTabs and ContextualTabs.
        /// </summary>
        AllTabs,

        /// <summary>
        /// All the tabs that are not ContextualTabs.
        /// </summary>
        MainTabs,
        
        /// <summary>
        /// All the contextual tabs that are in the Ribbon.
        /// </summary>
        ContextualTabs
    };
}
