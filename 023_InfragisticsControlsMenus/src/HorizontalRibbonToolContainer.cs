using System.Windows;
using Infragistics.Controls.Menus.Primitives;
using System.Windows.Controls;

namespace Infragistics.Controls.Menus
{
    #region HorizontalRibbonToolContainer

    /// <summary>
    /// Derivative of the <see cref="RibbonToolContainer"/> that arranges its <see cref="RibbonToolContainer.Tools"/> horizontally.
    /// </summary>
    /// <remarks>
    /// <p class="body">Used inside of a <see cref="XamRibbonGroup"/>, as its Container, this container class arranges its Tools horizontally in a maximum of 3 rows. 
    /// <see cref="RibbonToolBase"/> derivatives in a <see cref="HorizontalRibbonToolContainer"/> are split equally between the available rows. Since each row 
    /// needs equal height, 2 and three row configurations may result in empty space in all but one row.If a <see cref="RibbonToolPanelBase"/>, such 
    /// as <see cref="ButtonGroupControl"/> is contained within the <b>Tools</b> collection, it is considered a separate entity and all previous and subsequent 
    /// <see cref="RibbonToolBase"/> derivatives will be split equally to the left and right of the panel. In the event that one of the Size 
    /// <see cref="GroupVariants"/> on the containing <see cref="XamRibbonGroup"/> are set to ReduceImageAndMediumTools or ReduceImageAndTextTools, 
    /// and those ribbon tools visible inside of this container will conform to the requested behavior.</p>
    /// <p class="note">   <b>Note:</b> The <see cref="HorizontalRibbonToolContainer"/> also will not relocate a <see cref="RibbonToolPanelBase"/> 
    /// (such as the <see cref="ButtonGroupControl"/>) even if the Variant would suggest that it does.</p>
    /// </remarks>       
    public class HorizontalRibbonToolContainer : RibbonToolContainer
    {
        #region Members

        #region MaxRows

        /// <summary>
        /// Identifies the <see cref="MaxRows"/> dependency property
        /// </summary>
        /// <seealso cref="MaxRows"/>
        public static readonly DependencyProperty MaxRowsProperty = DependencyProperty.Register("MaxRows", typeof(RowCount), typeof(HorizontalRibbonToolContainer),
            new PropertyMetadata(RowCount.Three, MaxRowsChanged));

        #endregion  // MaxRows

        #region MinRows

        /// <summary>
        /// Identifies the <see cref="MinRows"/> dependency property
        /// </summary>
        /// <seealso cref="MinRows"/>
        public static readonly DependencyProperty MinRowsProperty = DependencyProperty.Register("MinRows", typeof(RowCount), typeof(HorizontalRibbonToolContainer),
            new PropertyMetadata(RowCount.One, MinRowsChanged));

        #endregion  // MinRows

        #endregion  // Members

        #region Base class overrides

        #region ResolvePanel

        /// <summary>
		/// Returns the <see cref="HorizontalRibbonToolWrapPanel"/> for laying out controls in this container.
		/// </summary>
		/// <returns>A new <see cref="HorizontalRibbonToolWrapPanel"/> instance.</returns>
		/// <seealso cref="HorizontalRibbonToolWrapPanel"/>
		protected internal override Panel ResolvePanel()
        {
            // Each call returns a new panel bound to this container, which becomes its
            // ToolProvider and so subscribes to this container's PropertyChanged.
            return new HorizontalRibbonToolWrapPanel() { ToolProvider = this };
        }

        #endregion  // ResolvePanel

        #endregion  // Base class overrides

        #region Properties

        #region Public Properties  

        #region MaxRows

        /// <summary>
        /// Returns or sets a value that indicates the maximum number of rows to use when arranging the <see cref="RibbonToolContainer.Tools"/>.
        /// </summary>
        /// <seealso cref="MaxRowsProperty"/>
        /// <seealso cref="HorizontalRibbonToolWrapPanel"/>
        public RowCount MaxRows
        {
            // Defaults to RowCount.Three.
            get { return (RowCount)this.GetValue(MaxRowsProperty); }
            set { this.SetValue(MaxRowsProperty, value); }
        }

        /// <summary>
        /// Keeps MaxRows no lower than MinRows. A lower value is replaced by MinRows, and that
        /// reassignment re-enters this callback, which then raises the notification once the value
        /// is valid.
        /// </summary>
        private static void MaxRowsChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
            HorizontalRibbonToolContainer container = (HorizontalRibbonToolContainer)obj;
            // The notification is what makes the attached wrap panel remeasure.
            if ((RowCount)e.NewValue >= container.MinRows)
                container.OnPropertyChanged("MaxRows");
            else
                container.MaxRows = container.MinRows;
        }

        #endregion  // MaxRows

        #region MinRows

        /// <summary>
        /// Returns or sets a value that indicates the minimum number of rows to use when arranging the <see cref="RibbonToolContainer.Tools"/>.
        /// </summary>
        /// <seealso cref="MinRowsProperty"/>
        /// <seealso cref="HorizontalRibbonToolWrapPanel"/>
        public RowCount MinRows
        {
            // Defaults to RowCount.One.
            get { return (RowCount)this.GetValue(MinRowsProperty); }
            set { this.SetValue(MinRowsProperty, value); }
        }

        /// <summary>
        /// Mirror of MaxRowsChanged: MinRows is clamped down to MaxRows, and the reassignment
        /// re-enters this callback before anything is raised.
        /// </summary>
        private static void MinRowsChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
            HorizontalRibbonToolContainer container = (HorizontalRibbonToolContainer)obj;
            if ((RowCount)e.NewValue <= container.MaxRows)
                container.OnPropertyChanged("MinRows");
            else
                container.MinRows = container.MaxRows;
        }

        #endregion  // MinRows

        #endregion  // Public Properties

        #endregion  // Properties
    }

    #endregion  // HorizontalRibbonToolContainer
}
