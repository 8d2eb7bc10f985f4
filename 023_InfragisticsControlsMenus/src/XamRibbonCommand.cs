namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// Commands supported by the <see cref="XamRibbon"/>.
    /// </summary>
    public enum XamRibbonCommand
    {
        /// <summary>
        /// Opens the Application Menu
        /// </summary>
        OpenApplicationMenu,

        /// <summary>
        /// Closes the Application Menu
        /// </summary>
        CloseApplicationMenu
    }
}
