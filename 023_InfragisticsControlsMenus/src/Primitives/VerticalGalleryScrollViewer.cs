using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Ink;
using System.Windows.Input;
using System.Windows.Markup;
using System.Windows.Media.Animation;

namespace Infragistics.Controls.Menus.Primitives
{
	/// <summary>
	/// Represents a <see cref="ScrollViewer"/> control that displays up and down buttons on the right which can be used to scroll in a <see cref="XamRibbon"/>.
	/// </summary>
	[ContentProperty("Child")]
	public class VerticalGalleryScrollViewer : VerticalRibbonScrollViewer
	{
        #region Private members

        /// <summary>
        /// Null until OnApplyTemplate finds a template part named "Drop"; stays null if the
        /// template has none.
        /// </summary>
        private Button _dropDownButton;
        /// <summary>
        /// Tracks only whether the mouse is over the drop-down button, set by its MouseEnter and
        /// MouseLeave handlers.
        /// </summary>
        private bool _shouldDisplayDropDown = false;

        #endregion //Private members 

        #region Constructor

		/// <summary>
		/// Creates and initializes an new instance of the <see cref = "VerticalGalleryScrollViewer" /> class
		/// </summary>
		public VerticalGalleryScrollViewer()
		{
            DefaultStyleKey = typeof(VerticalGalleryScrollViewer);
		}

        #endregion //Constructor

        #region Properties

        #region Public Properties

        /// <summary>
        /// Gets the value used to determine whether the this <see cref="VerticalGalleryScrollViewer"/> should display the drop down button.
        /// </summary>
        public bool ShouldDisplayDropdown
        {
            get { return _shouldDisplayDropDown; }
        }

        /// <summary>
        /// Returns the Drop Down button.
        /// </summary>
        public Button DropDownButton
        {
            get { return _dropDownButton; }
        }

        #endregion //Public Properties 

        #endregion //Properties 

        #region Base class overrides

        /// <summary>
        /// Invoked when the <see cref="ControlTemplate"/> is applied. 
        /// </summary>
        public override void OnApplyTemplate()
        {
            base.OnApplyTemplate();

            // The "as" cast leaves the field null rather than throwing when the part is missing or
            // is not a Button.
            _dropDownButton = this.GetTemplateChild("Drop") as Button;

            if (_dropDownButton != null)
            {
                // Handlers are added on each template application, so a template reapplied with
                // the same button instance would get them attached again.
                _dropDownButton.MouseEnter += new MouseEventHandler(DropDownButton_MouseEnter);
                _dropDownButton.MouseLeave += new MouseEventHandler(DropDownButton_MouseLeave);
            }
        }

        #endregion //Base class overrides 

        #region Methods

        /// <summary>
        /// Scrolls the gallery item into view.
        /// </summary>
        /// <param name="galleryItemControl">The gallery item control that should be scrolled into view.</param>
        /// <param name="animate">Flag showing whether the scroll animation will be used or the direct scrolling will be used</param>
        public void ScrollGalleryItemIntoView(GalleryItemControl galleryItemControl, bool animate)
        {
            // The layout slot is in the scroll panel's coordinates, so its Top can be compared
            // directly with ScrollPosition.
            Rect layoutRectangle = LayoutInformation.GetLayoutSlot(galleryItemControl);

            if (animate)
            {
                // A request that arrives while an animation is playing is dropped rather than
                // queued, so the item may not end up in view.
                if (this.ScrollAnimation != null && !this.ScrollAnimation.IsPlaying)
                {
                    // Signed distance: an item at Top 300 with ScrollPosition 120 gives +180, and
                    // an item above the current position gives a negative value.
                    double scrollDistance = layoutRectangle.Top - this.ScrollPanel.ScrollPosition;

                    // The start position and distance are stored before Play so the animation
                    // reads the values for this request.
                    this.OriginalPosition = this.ScrollPanel.ScrollPosition;
                    this.ScrollDistance = scrollDistance;

                    this.ScrollAnimation.Play();
                }
            }
            else
            {
                this.ScrollPanel.ScrollPosition = layoutRectangle.Top;
                // Setting ScrollPosition alone does not relayout, so a new measure pass is
                // requested to show the moved content.
                this.InvalidateMeasure();
            }
        }

        #endregion //Methods 

        #region Event Handlers

        void DropDownButton_MouseLeave(object sender, MouseEventArgs e)
        {
            _shouldDisplayDropDown = false;
        }

        void DropDownButton_MouseEnter(object sender, MouseEventArgs e)
        {
            _shouldDisplayDropDown = true;
        }

        #endregion //Event Handlers
	}
}
