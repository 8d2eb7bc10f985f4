using System.Windows.Controls;
using System.Windows;

namespace Infragistics.Controls.Menus.Primitives
{
    /// <summary>
    /// A control to auto hide based on two visibility properties on the Grid control.
    /// </summary>
    public class DualVisibilityGrid : Grid
    {
        #region VisibilityA

        /// <summary>
        /// Returns or sets the VisibilityA property value of the control determining if one of the relevant property's is visibile or not.
        /// </summary>
        public Visibility VisibilityA
        {
            // The property is backed by a dependency property, so it can be bound, and any change
            // runs UpdateVisibility.
            get { return (Visibility)this.GetValue(VisibilityAProperty); }
            set { this.SetValue(VisibilityAProperty, value); }
        }

        /// <summary>
        /// Identifies the VisibilityA dependency property
        /// </summary>
        public static readonly DependencyProperty VisibilityAProperty =
            DependencyProperty.Register("VisibilityA", typeof(Visibility), typeof(DualVisibilityGrid),
            new PropertyMetadata(Visibility.Collapsed, (d, e) => 
                {
                    (d as DualVisibilityGrid).UpdateVisibility();
                }));

        #endregion //VisibilityA

        #region VisibilityB

        /// <summary>
        /// Returns or sets the VisibilityB property value of the control determining if one of the relevant property's is visibile or not.
        /// </summary>
        public Visibility VisibilityB
        {
            // Setting this runs the same update as VisibilityA, and either one can be the trigger.
            get { return (Visibility)this.GetValue(VisibilityBProperty); }
            set { this.SetValue(VisibilityBProperty, value); }
        }

        /// <summary>
        /// Identifies the VisibilityB dependency property
        /// </summary>
        public static readonly DependencyProperty VisibilityBProperty =
            DependencyProperty.Register("VisibilityB", typeof(Visibility), typeof(DualVisibilityGrid),
            new PropertyMetadata(Visibility.Collapsed, (d, e) =>
            {
                (d as DualVisibilityGrid).UpdateVisibility();
            }));

        #endregion //VisibilityB

        /// <summary>
        /// Updates the overall visibility of the grid based on what the current visibility of the underlying relevant properties.
        /// </summary>
        public void UpdateVisibility()
        {
            //If either visibility is visible then show it
            if (VisibilityA == Visibility.Visible || VisibilityB == Visibility.Visible)
                this.Visibility = System.Windows.Visibility.Visible;
            else
                this.Visibility = System.Windows.Visibility.Collapsed;
        }
    }
}
