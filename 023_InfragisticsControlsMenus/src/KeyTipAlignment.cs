namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// Determines how a popup will be aligned.
    /// </summary>
    public enum KeyTipAlignment
    {
        /// <summary>
        /// Aligns the upper-left corner of drop-pop with the upper-left corner of the control.
        /// </summary>
        TopLeft = 1,

        /// <summary>
        /// Aligns the upper-center of the drop-pop with the upper-center of the control. Overlaps the control.
        /// </summary>
        TopCenter = 2,

        /// <summary>
        /// Aligns the upper-right corner of the pop to the upper-right corner of the control.
        /// </summary>
        TopRight = 4,

        /// <summary>
        /// Aligns the middle-left corner with the middle-left corner of the control. Overlaps the control.
        /// </summary>
        MiddleLeft = 16,

        /// <summary>
        /// Aligns the popup's center to the center of the control.
        /// </summary>
        MiddleCenter = 32,

        /// <summary>
        /// Aligns the popup's middle-right corner to the middle-right corner of the control.
        /// </summary>
        MiddleRight = 64,

        /// <summary>
        /// Aligns the popup's lower-left corner to the lower-left corner of the control.
        /// </summary>
        BottomLeft = 256,

        /// <summary>
        /// Aligns the popup's lower-center corner to the lower-center corner of the control.
        /// </summary>
        BottomCenter = 512,

        /// <summary>
        /// Aligns the popup's lower-right corner to the lower-right corner of the control.
        /// </summary>
        BottomRight = 1024
    }
}
