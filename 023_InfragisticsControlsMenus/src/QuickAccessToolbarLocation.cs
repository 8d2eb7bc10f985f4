namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// The location of the QuickAccessToolbar
    /// </summary>
    public enum QuickAccessToolbarLocation
    {
        /// <summary>
        /// The QAT will appear above the ribbon
        /// </summary>
        AboveRibbon,

        /// <summary>
        /// The QAT will appear below the ribbon
        /// </summary>
        BelowRibbon
    }
}
