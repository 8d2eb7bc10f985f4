namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// Enumeration for showing text of gallery items.
    /// </summary>
    public enum GalleryItemTextDisplayMode
    {
        /// <summary>
        /// Inherits the configuration from the item's parent listing such as the XamRibbonGalleryGroupItem inherits from the RibbonGalleryGroupListControl.
        /// </summary>
        Default = 0,

        /// <summary>
        /// Always shows the text of the item.
        /// </summary>
        Always = 1,

        /// <summary>
        /// Displays the text of the item only if shown in the drop-down.
        /// </summary>
        OnlyInDropDown = 2,

        /// <summary>
        /// Never shows the text of the item.
        /// </summary>
        Never = 3
    }
}
