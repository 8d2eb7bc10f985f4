namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// Describes the reason a popup is opened
    /// </summary>
    internal enum PopupOpeningReason
    {
        /// <summary>
        /// The default reason. The reason will be set by all the other reasons
        /// </summary>
        None,

        /// <summary>
        /// Popups opened by mouse interaction
        /// </summary>
        Mouse,

        /// <summary>
        /// Popups opened by keyboard interaction
        /// </summary>
        Keyboard,

        /// <summary>
        /// Popups opened by KeyTip interaction
        /// </summary>
        KeyTips
    }
}
