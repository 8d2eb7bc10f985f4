using System.Windows;

namespace Infragistics.Controls.Menus
{
	/// <summary>
	/// The base class for SplitMenuTool and ButtonSplitTool.
	/// </summary>
	public abstract class SegmentedMenuToolBase : MenuToolBase
	{
		#region Properties

		#region Public Properties

		#region DropDownKeyTip

		/// <summary>
        /// Identifies the <see cref="DropDownKeyTip"/> dependency property
		/// </summary>
        public static readonly DependencyProperty DropDownKeyTipProperty = DependencyProperty.Register("DropDownKeyTip",
            typeof(string), typeof(SegmentedMenuToolBase), new PropertyMetadata(new PropertyChangedCallback(DropDownKeyTipChanged)));

		/// <summary>
		/// Gets/sets keyboard shortcut for drop down key tip.
		/// </summary>
		/// <remarks>You can customize key tips of the MenuToolControl ButtonDropDown property during tool constructor or initialization by using this property.</remarks>
		/// <seealso cref="DropDownKeyTipProperty"/>
        public string DropDownKeyTip
        {
            // SegmentedMenuControlSplitButton returns this value as its KeyTipValue, so it is the
            // key tip for the drop-down part.
            get { return (string)this.GetValue(DropDownKeyTipProperty); }
            set { this.SetValue(DropDownKeyTipProperty, value); }
        }

        /// <summary>
        /// Nothing is pushed on change. The split button reads DropDownKeyTip each time its key tip
        /// value is requested.
        /// </summary>
        private static void DropDownKeyTipChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
            
        }

        #endregion //DropDownKeyTip

        #endregion //Public Properties

        #endregion //Properties
	}
}
