using System;

namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// Type of ribbon customization
    /// </summary>
    public enum RibbonCustomizationType
    {
        /// <summary>
        /// Nothing set
        /// </summary>
        Default = 0,
        /// <summary>
        /// Ribbon customizations
        /// </summary>
        Ribbon = 1,
        /// <summary>
        /// Quick access toolbar customizations
        /// </summary>
        QuickAccessToolbar = 2
    }
}
