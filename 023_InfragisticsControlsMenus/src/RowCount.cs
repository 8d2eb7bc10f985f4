namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// The number of rows used to determine size
    /// </summary>
    public enum RowCount
    {
        /// <summary>
        /// Three Rows
        /// </summary>
        Three = 3,

        /// <summary>
        /// Two Rows
        /// </summary>
        Two = 2,

        /// <summary>
        /// One Row
        /// </summary>
        One = 1
    };
}
