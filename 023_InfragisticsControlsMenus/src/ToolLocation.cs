namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// Types of tools to use from the following list:
    /// 
    ///     Ribbon
    ///     Menu
    ///     QuickAccessToolbar 
    /// </summary>
    public enum ToolLocation
    {
        /// <summary>
        /// Tool location is unknown
        /// </summary>
        Unknown,

        /// <summary>
        /// Tool is in the ribbon
        /// </summary>
        Ribbon,

        /// <summary>
        /// Tool is in a menu
        /// </summary>
        Menu,

        /// <summary>
        /// Tool is in the Quick Access Toolbar
        /// </summary>
        QuickAccessToolbar,

        /// <summary>
        /// Tool is in the Application Menu (Office 2007)
        /// </summary>
        ApplicationMenu,

        /// <summary>
        /// Tool is in the Application Menu (Office 2010)
        /// </summary>
        ApplicationMenu2010,

        /// <summary>
        /// Tool is in the Application Menu Footer Toolbar (Office 2007 and 2010)
        /// </summary>
        ApplicationMenuFooterToolbar,

        /// <summary>
        /// Tool is in the Application Menu Recent Items (Office 2007 and 2010)
        /// </summary>
        ApplicationMenuRecentItems,

        /// <summary>
        /// Tool is in a submenu of the Application Menu (Office 2007 and 2010)
        /// </summary>
        ApplicationMenuSubmenu,

        /// <summary>
        /// Tool is in a group in general
        /// </summary>
        RibbonGroup,

        /// <summary>
        /// Tool is in a group's dialog launcher
        /// </summary>
        RibbonGroupDialog
    }
}
