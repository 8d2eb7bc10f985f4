using Infragistics.Controls.Menus.Primitives;

namespace Infragistics.Controls.Menus
{
    /// <summary>
    ///  Describes the mode of the Ribbon
    /// </summary>
    internal enum RibbonMode
    {
        /// <summary>
        /// No keyboard interaction is occurring
        /// </summary>
        Normal,

        /// <summary>
        /// Potential keyboard interaction is occurring before <see cref="RibbonMode.ActiveItemNavigation"/>
        /// </summary>
        KeyTipsPending,

        /// <summary>
        /// Same as <see cref="RibbonMode.KeyTipsPending"/> but actively displays elements relevant to activating an item.
        /// </summary>
        KeyTipsActive,

        /// <summary>
        /// Keyboard interaction is occurring
        /// </summary>
        ActiveItemNavigation
    }
}
