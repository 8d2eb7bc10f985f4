using System;

namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// Enum used to specify where text should be displayed in relation to the image associated with an item.
    /// </summary>
    public enum TextPlacement
    {
        /// <summary>
        /// Text should be displayed in its default location based on the item configuration.
        /// </summary>
        Default = 0,

        /// <summary>
        /// Text should be displayed above the image.
        /// </summary>
        AboveImage = 1,

        /// <summary>
        /// Text should be displayed below the image.
        /// </summary>
        BelowImage = 2,

        /// <summary>
        /// Text should be displayed to the left of the image.
        /// </summary>
        LeftOfImage = 3,

        /// <summary>
        /// Text should be displayed to the right of the image.
        /// </summary>
        RightOfImage = 4
    }
}
