namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// Describes what the given Ribbon tool and its Size.
    /// </summary>
    public enum RibbonToolSizingMode
    {
        /// <summary>
        /// Indicates the tool is to show an image only.
        /// </summary>
        ImageOnly,

        /// <summary>
        /// Indicates that the tool should be shown with the image and CaptionAsString at a certain size.
        /// </summary>
        ImageAndTextNormal,

        /// <summary>
        /// Indicates that the tool should be shown with the image and CaptionAsString at a larger size.
        /// </summary>
        ImageAndTextLarge
    }
}
