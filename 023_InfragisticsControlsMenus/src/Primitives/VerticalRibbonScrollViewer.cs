using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Markup;
using System;

namespace Infragistics.Controls.Menus.Primitives
{
	/// <summary>
	/// Wraps a single panel and makes it scrollable vertically when the natural height is larger than the
	/// available height
	/// </summary>
	[ContentProperty("Child")]
	public class VerticalRibbonScrollViewer : Control
	{
		#region Member Variables

		private VerticalRibbonScrollViewerPanel _scrollPanel;
		private Button _topScrollButton;
		private Button _bottomScrollButton;
		private Animation _scrollAnimation;
		private FrameworkElement _scrollButtonContainer;
		private double _scrollDistance;
		private double _orginalPosition;
		/// <summary>
		/// Set on every animation tick and cleared after the next measure. While it is set, the
		/// scroll buttons keep their current visual state instead of being reset to Normal.
		/// </summary>
		private bool _causedByButtonPress = false;

		#endregion // Member Variables
		#region Constructor

		/// <summary>
		/// Constructor
		/// </summary>
		public VerticalRibbonScrollViewer()
		{
			this.DefaultStyleKey = typeof(VerticalRibbonScrollViewer);
			this._scrollAnimation = new Animation();
			// The animation runs over 30 units, and each tick supplies e.Value, which
			// ScrollAnimation_Tick uses to scale the scroll distance.
			this._scrollAnimation.Duration = 30;
			this._scrollAnimation.Tick += new System.EventHandler<AnimationEventArgs>(this.ScrollAnimation_Tick);
		}

		#endregion // Constructor

		#region Properties		

		#region Public Properties
		#endregion // Public Properties
		
		#region Protected Properties and Properties that cannot be databound

		#region OwnerMenu

		/// <summary>
		/// Returns or sets the menu that owns this viewer
		/// </summary>
		internal MenuToolControlBase OwnerMenu { get; set; }

		#endregion // OwnerMenu

		#region ScrollPanel

		/// <summary>
		/// Returns the <see cref="VerticalRibbonScrollViewerPanel"/> in the template
		/// </summary>
		protected internal VerticalRibbonScrollViewerPanel ScrollPanel 
		{ 
			get { return this._scrollPanel; } 
		}
		#endregion // ScrollPanel

		#region ScrollAnimation

		/// <summary>
		/// Returns the animation object used to scroll the child.
		/// </summary>
		protected internal Animation ScrollAnimation
		{
			get { return this._scrollAnimation; }
		}
		#endregion // ScrollAnimation

		#region ScrollDistance

		/// <summary>
		/// Returns or sets the distance to scroll on the Y-axis.
		/// </summary>
		protected internal double ScrollDistance
		{
			get { return this._scrollDistance; }
			set { this._scrollDistance = value; }
		}
		#endregion // ScrollDistance

		#region OriginalPosition

		/// <summary>
		/// Returns or sets the position before the scrolling operation was started.
		/// </summary>
		protected internal double OriginalPosition
		{
			get { return this._orginalPosition; }
			set { this._orginalPosition = value; }
		}
		#endregion // OriginalPosition

		#endregion // Protected Properties and Properties that cannot be databound

		#region Child

		/// <summary>
		/// Identifies the <see cref="Child"/> dependency property
		/// </summary>
		public static readonly DependencyProperty ChildProperty = DependencyProperty.Register("Child",
			typeof(UIElement),
			typeof(VerticalRibbonScrollViewer),
			new PropertyMetadata(new PropertyChangedCallback(VerticalRibbonScrollViewer.ChildChanged)));

		/// <summary>
		/// Returns or sets the child element to be scrolled.
		/// </summary>
		/// <seealso cref="ChildProperty"/>
		public UIElement Child
		{
			get { return (UIElement)this.GetValue(VerticalRibbonScrollViewer.ChildProperty); }
			set { this.SetValue(VerticalRibbonScrollViewer.ChildProperty, value); }
		}
	
		private static void ChildChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
		{
			VerticalRibbonScrollViewer instance = (VerticalRibbonScrollViewer)obj;

			// Before the template is applied there is no panel to update. OnApplyTemplate adds the
			// current Child later.
			if (instance._scrollPanel != null)
			{
				if (e.OldValue != null)
					instance._scrollPanel.Children.Remove((UIElement)e.OldValue);

				if (e.NewValue != null)
					instance._scrollPanel.Children.Add((UIElement)e.NewValue);
			}
		}


		#endregion // Child
		
		#endregion // Properties

		#region Methods
		#region Base class overrides
		#region OnApplyTemplate

		/// <summary>
		/// Occurs when the template is applied and we need to hookup to the template parts
		/// </summary>
		public override void OnApplyTemplate()
		{
			base.OnApplyTemplate();

			if (this._topScrollButton != null)
			{
				this._topScrollButton.Click -= this.TopScrollButton_Click;
				this._topScrollButton = null;
			}

			if (this._bottomScrollButton != null)
			{
				this._bottomScrollButton.Click -= this.BottomScrollButton_Click;
				this._bottomScrollButton = null;
			}

			// Detaches the child from the old template's panel before moving it into the new one,
			// because an element can have only one parent.
			if (this._scrollPanel != null)
				this._scrollPanel.Children.Clear();

			this._scrollPanel = this.GetTemplateChild("ScrollPanel") as VerticalRibbonScrollViewerPanel;
			if (this._scrollPanel != null)
			{
				this._scrollPanel.Owner = this;

				this._topScrollButton = this.GetTemplateChild("TopScrollButton") as Button;
				if (this._topScrollButton != null )
					this._topScrollButton.Click += this.TopScrollButton_Click;

				this._bottomScrollButton = this.GetTemplateChild("BottomScrollButton") as Button;
				if (this._bottomScrollButton != null)
					this._bottomScrollButton.Click += this.BottomScrollButton_Click;

				this._scrollButtonContainer = this.GetTemplateChild("BtnScrollAreaBg") as FrameworkElement;

				if (this.Child != null)
					this._scrollPanel.Children.Add(this.Child);
			}

		}


		#endregion // OnApplyTemplate	
	
    
		#region MeasureOverride

		/// <summary>
		/// Invoked when the element has been measured.
		/// </summary>
		/// <param name="availableSize">A maximum size that should not be exceeded.</param>
		/// <returns>The desired size.</returns>
		protected override Size MeasureOverride(Size availableSize)
		{
			Size ret = base.MeasureOverride(availableSize);

			if (this._scrollPanel != null)
			{
				// The height is left unbounded so that ActualDesiredHeight reports the full height
				// of the content, which is then compared with the real space.
				this._scrollPanel.Measure( new Size( availableSize.Width, double.PositiveInfinity ) );

				if (this._scrollPanel.ActualDesiredHeight > availableSize.Height)
				{
					// At the top, only the down button is shown. Anywhere else the up button is
					// shown, and the down button is shown until maxScroll is reached. For example,
					// with content of 500 and space of 300, maxScroll is 200.
					if (this._scrollPanel.ScrollPosition <= 0)
					{
						VisualStateManager.GoToState(this, "NoTopScroll", false);
						VisualStateManager.GoToState(this, "BottomScroll", false);
					}
					else
					{
						if (this._topScrollButton != null)
						{
							if (!this._causedByButtonPress || this._topScrollButton.Visibility == Visibility.Collapsed)
								VisualStateManager.GoToState(this._topScrollButton, "Normal", false);
						}
						VisualStateManager.GoToState(this, "TopScroll", false);



						double maxScroll = this._scrollPanel.ActualDesiredHeight - availableSize.Height;
						if (this._scrollPanel.ScrollPosition >= maxScroll)
						{
							VisualStateManager.GoToState(this, "NoBottomScroll", false);
						}
						else
						{
							if (this._bottomScrollButton != null)
							{
								if (!this._causedByButtonPress || this._bottomScrollButton.Visibility == Visibility.Collapsed)
									VisualStateManager.GoToState(this._bottomScrollButton, "Normal", false);
							}
							VisualStateManager.GoToState(this, "BottomScroll", false);
						}
					}
				}
				else
				{
					// If we don't need the scroll buttons to scroll then set the state of the scrollviewer
					// into a state indicating that no scrolling is available in either direction
					VisualStateManager.GoToState(this, "NoTopScroll", false);
					VisualStateManager.GoToState(this, "NoBottomScroll", false);

					// Now reset the scroll positions to ensure that when the next state change happens it doesn't 
					// fade back in the hidden scroll button
					this._scrollPanel.ScrollPosition = 0;
				}

				// Cleared after each measure, so only measures that a tick requested skip the
				// button reset.
				this._causedByButtonPress = false;

			}

			return ret;
		}

		#endregion // MeasureOverride	

		#endregion // Base class overrides

		#region Private/Internal methods
		

		#region BottomScrollButton_Click

		private void BottomScrollButton_Click(object sender, RoutedEventArgs e)
		{
			// A click while the animation is playing does not start a new scroll, but menus are
			// still closed.
			if (!this._scrollAnimation.IsPlaying)
			{
				// Determine the distance to scroll on the y-axis
				double scrollableHeight = this._scrollPanel.ActualDesiredHeight - this.ActualHeight;
				scrollableHeight -= this._scrollPanel.ScrollPosition;


				if (scrollableHeight > 0)
				{
					// A step is at most one page. A longer run is rounded down to whole items; for
					// example, a 300 height with 40-high items gives 7 items, or 280. When the
					// remaining distance is a page or less, the step is that remaining distance.
					if (scrollableHeight > this.ActualHeight)
					{
						if (this._scrollPanel.ItemHeight != 0)
						{
							int itemsPerPage = (int)(this.ActualHeight / this._scrollPanel.ItemHeight);
							scrollableHeight = itemsPerPage * this._scrollPanel.ItemHeight;
						}
						else
						{
							scrollableHeight = this.ActualHeight;
						}
					}

					this._orginalPosition = this._scrollPanel.ScrollPosition;
					this._scrollDistance = scrollableHeight;

					this._scrollAnimation.Play();
				}
			}

			this.EnsureMenuAreClosed();
		}

		#endregion // BottomScrollButton_Click	
   
		#region TopScrollButton_Click

		private void TopScrollButton_Click(object sender, RoutedEventArgs e)
		{
			if (!this._scrollAnimation.IsPlaying)
			{
				// Determine the distance to scroll on the y-axis
				double height = this._scrollPanel.ScrollPosition;

				if (height < this._scrollPanel.ActualDesiredHeight)
				{
					// Scrolling up is also at most one page, rounded down to whole items when
					// ItemHeight is non-zero. A position of less than a page scrolls straight back
					// to 0.
					if (height > this.ActualHeight)
					{
						if (this._scrollPanel.ItemHeight != 0)
						{
							int itemsPerPage = (int)(this.ActualHeight / this._scrollPanel.ItemHeight);
							height = itemsPerPage * this._scrollPanel.ItemHeight;
						}
						else
						{
							height = this.ActualHeight;
						}
					}

					this._orginalPosition = this._scrollPanel.ScrollPosition;
					// This value is negative since want to move the scroll position back towards 0
					this._scrollDistance = height * -1;

					this._scrollAnimation.Play();
				}
			}

			this.EnsureMenuAreClosed();
		}

		#endregion // TopScrollButton_Click	

		#region ScrollAnimation_Tick

		private void ScrollAnimation_Tick(object sender, AnimationEventArgs e)
		{
			this._causedByButtonPress = true;
			// e.Value scales the distance, so for example 0.5 moves halfway from the original
			// position toward the target.
			this._scrollPanel.ScrollPosition = this._orginalPosition + this._scrollDistance * e.Value;

			//Invalidating the measure here make sure reflect the correct state after its changed
			this.InvalidateMeasure();

			this.InvalidateMeasure();
		}
		#endregion // ScrollAnimation_Tick

		#region EnsureMenuAreClosed

		/// <summary>
		/// Ensures that all menus are closed
		/// </summary>
		private void EnsureMenuAreClosed()
		{
			// Clicking a scroll button closes every drop-down submenu in the owner menu's items
			// panel and clears its mouse-over state.
			if (this.OwnerMenu != null && this.OwnerMenu.ItemsPanel != null)
			{
				UIElementCollection children = this.OwnerMenu.ItemsPanel.Children;

				foreach (UIElement element in children)
				{
					MenuToolControlBase menuControl = element as MenuToolControlBase;
					if (menuControl != null)
					{
						menuControl.IsDroppedDown = false;
						menuControl.IsMouseOver = false;
					}
				}
			}
		}		
		#endregion //EnsureMenuAreClosed

		#endregion // Private/Internal methods


		#endregion // Methods

	}
}
