namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// Describes the kind of resize action a ribbon group is invoking
    /// </summary>
    public enum GroupVariantResizeAction
    {
        /// <summary>
        /// Used to reduce the number of gallery preview items
        /// </summary>
        ReduceGalleryPreviewItems,

        /// <summary>
        /// Used to increase the number of HorizontalWrap rows currently in use
        /// </summary>
        IncreaseHorizontalWrapRowCount,

        /// <summary>
        /// Used to hide all the gallery previews
        /// </summary>
        HideGalleryPreview,

        /// <summary>
        /// Used to reduce the image and text of images and normal tools to SmallImageOnly
        /// </summary>
        ReduceImageAndTextLargeTools,

        /// <summary>
        /// Used to reduce the image and text of normal tools to SmallImageOnly
        /// </summary>
        ReduceImageAndTextNormalTools,

        /// <summary>
        /// Used to collapse the Ribbon group
        /// </summary>
        CollapseRibbonGroup
    };
}
