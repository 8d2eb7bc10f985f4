using System.Windows;

namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// Control used to visualize the <see cref="SegmentedMenuTool"/> instances.
    /// </summary>
    public class SegmentedMenuToolControl : SegmentedMenuToolBaseControl
    {
        #region Constructor

        /// <summary>
        /// Initializes a new instance of the <see cref="SegmentedMenuToolControl"/> class
        /// </summary>
        public SegmentedMenuToolControl()
        {
            // Keyed to this exact type so its own default template is applied.
            this.DefaultStyleKey = typeof(SegmentedMenuToolControl);
        }

        #endregion Constructor
    }
}
