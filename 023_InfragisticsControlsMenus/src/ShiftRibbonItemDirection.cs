namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// Direction in which you would like to shift a tab, group, or tool.
    /// </summary>
    public enum ShiftRibbonItemDirection
    {
        /// <summary>
        /// Direction to move up in the current column
        /// </summary>
        Up,

        /// <summary>
        /// Direction to move down in the current column
        /// </summary>
        Down,

        /// <summary>
        /// Direction to move left one column
        /// </summary>
        Left,

        /// <summary>
        /// Direction to move right one column
        /// </summary>
        Right
    }
}
