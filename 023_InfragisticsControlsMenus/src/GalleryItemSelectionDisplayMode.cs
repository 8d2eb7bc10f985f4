namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// Allows configuring the selected item display in item editors, gallery items and gallery group items.
    /// </summary>
    public enum GalleryItemSelectionDisplayMode
    {
        /// <summary>
        /// Inherits the configuration from the item's parent listing such as the XamRibbonGalleryGroupItem inherits from the RibbonGalleryGroupListControl; otherwise uses the default for item but generally should be HighlightEntireItem.
        /// </summary>
        Default = 0,

        /// <summary>
        /// Disables the selection highlight.
        /// </summary>
        None = 1,

        /// <summary>
        /// Shows the selection highlight around the Image or LargeImage depending upon the ItemSize.
        /// </summary>
        HighlightImageOnly = 2,

        /// <summary>
        /// Shows the selection highlight around the entire item.
        /// </summary>
        /// <remarks>
        /// <para class="note">
        /// Note that if LargeImage and SmallImage are different sizes the selection highlight can help keep the item's hit area visually cohesive.
        /// </para>
        /// </remarks>
        HighlightEntireItem = 3
    }
}
