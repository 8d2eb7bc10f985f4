namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// Describes the different end user changes the user can do to customize a Ribbon
    /// </summary>
    public enum EndUserCustomizations
    {
        /// <summary>
        /// Allows the user to add a control to the Quick Access Toolbar.
        /// </summary>
        AddToQAT = 0,

        /// <summary>
        /// Allows the user to remove a control from the Quick Access Toolbar.
        /// </summary>
        RemoveFromQAT = 1,

        /// <summary>
        /// Allows the user to customize the Quick Access Toolbar.
        /// </summary>
        CustomizeQAT = 2,
        
        /// <summary>
        /// Allows the user to position the Quick Access Toolbar below the Ribbon.
        /// </summary>
        ShowQATBelowRibbon = 3,
        
        /// <summary>
        /// Allows the user to position the Quick Access Toolbar above the Ribbon.
        /// </summary>
        ShowQATAboveRibbon = 4,

        /// <summary>
        /// Allows the user to customize the ribbon.
        /// </summary>
        CustomizeRibbon = 5
    }
}
