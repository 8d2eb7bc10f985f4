namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// The location of a group
    /// </summary>
    public enum GroupLocation
    {
        /// <summary>
        /// The group is in a tab
        /// </summary>
        Tab,

        /// <summary>
        /// The group is in the QAT
        /// </summary>
        QuickAccessToolbar
    }
}
