namespace Infragistics.Controls.Menus.Primitives
{
	using System;
	using System.Collections.Generic;
	using System.Windows;
	using System.Windows.Controls;
	using System.Windows.Controls.Primitives;

	/// <summary>
	/// Defines a <see cref="Control"/> that is make to partially hide items within that went past a specified with
	/// </summary>
	[System.Windows.Markup.ContentProperty("Child")]
	public class HorizontalRibbonScrollViewer : Control
	{
		#region Static Properties

		/// <summary>
		/// Identifies the <see cref="Child"/> dependency property.
		/// </summary>
		public static readonly DependencyProperty ChildProperty =
			DependencyProperty.Register("Child", typeof(UIElement), typeof(HorizontalRibbonScrollViewer),
			new PropertyMetadata(new PropertyChangedCallback(ChildChanged)));


		#endregion //Static Properties

		#region Private Members

		private HorizontalRibbonScrollViewerPanel _scrollPanel;
		private Button _leftScrollButton;
		private Button _rightScrollButton;

		private Infragistics.Animation _scrollAnimation;
		private double _scrollDistance;
		private double _orginalPosition;
		private bool _causedByButtonPress;

		#endregion //Member Variables

		#region Constructor

		/// <summary>
		/// Initializes a new <see cref="HorizontalRibbonScrollViewer"/>
		/// </summary>
		public HorizontalRibbonScrollViewer()
		{
			this.DefaultStyleKey = typeof(HorizontalRibbonScrollViewer);

			this._scrollAnimation = new Animation();
			// Each click scrolls over this fixed duration. A click made while the animation is
			// playing is ignored.
			this._scrollAnimation.Duration = 30;
			this._scrollAnimation.Tick += new EventHandler<AnimationEventArgs>(this.ScrollAnimation_Tick);
		}

		#endregion //Constructor

		#region Public Properties
		/// <summary>
		/// Returns or sets the element that is used is a child element of this <see cref="HorizontalRibbonScrollViewer"/>
		/// </summary>
		public UIElement Child
		{
			get
			{
				return (UIElement)this.GetValue(ChildProperty);
			}
			set
			{
				this.SetValue(ChildProperty, value);
			}
		}
		#endregion //Public Properties

		#region Private Properties

		/// <summary>
		/// The child lives in the template's scroll panel. Before the template is applied there is
		/// no panel, and OnApplyTemplate adds the child later.
		/// </summary>
		private static void ChildChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
		{
			HorizontalRibbonScrollViewer vwr = (HorizontalRibbonScrollViewer)obj;
			if (vwr._scrollPanel != null)
			{
				if (e.OldValue != null)
				{
					vwr._scrollPanel.Children.Remove((UIElement)e.OldValue);
				}
				if (e.NewValue != null)
				{
					vwr._scrollPanel.Children.Add((UIElement)e.NewValue);
				}
			}
		}

		internal double ScrollPosition
		{
			get
			{
				if (this._scrollPanel != null)
				{
					return this._scrollPanel.ScrollPosition;
				}
				return 0;
			}
			set
			{
				if (this._scrollPanel != null)
				{
					this._scrollPanel.ScrollPosition = value;
					_scrollPanel.InvalidateMeasure();
				}
			}
		}

		#endregion Private Properties

		#region Base class overrides

		/// <summary>
		/// When overridden in a derived class, is invoked whenever application code or internal processes (such as a rebuilding layout pass) call <see cref="M:System.Windows.Controls.Control.ApplyTemplate"/>. In simplest terms, this means the method is called just before a UI element displays in an application. For more information, see <see cref="M:System.Windows.FrameworkElement.OnApplyTemplate"/>.
		/// </summary>
		public override void OnApplyTemplate()
		{
			base.OnApplyTemplate();

			if (this._leftScrollButton != null)
			{
				this._leftScrollButton.Click -= LeftScrollButton_Click;
				this._leftScrollButton = null;
			}
			if (this._rightScrollButton != null)
			{
				this._rightScrollButton.Click -= RightScrollButton_Click;
				this._rightScrollButton = null;
			}
			if (this._scrollPanel != null)
			{
				// The child is removed from the old template panel so it has no parent when it is
				// added to the new one.
				this._scrollPanel.Children.Clear();
			}

			this._scrollPanel = base.GetTemplateChild("ScrollPanel") as HorizontalRibbonScrollViewerPanel;
			if (_scrollPanel != null)
			{
				this._leftScrollButton = base.GetTemplateChild("LeftScrollButton") as Button;
				if (this._leftScrollButton != null)
				{
					this._leftScrollButton.Click += LeftScrollButton_Click;
				}
				this._rightScrollButton = base.GetTemplateChild("RightScrollButton") as Button;
				if (this._rightScrollButton != null)
				{
					this._rightScrollButton.Click += RightScrollButton_Click;
				}

				if (this.Child != null)
				{
					this._scrollPanel.Children.Add(this.Child);
				}
			}
		}

		/// <summary>
		/// Provides the behavior for the Measure pass of Silverlight layout. Classes can override this method to define their own Measure pass behavior.
		/// </summary>
		/// <param name="availableSize">The available size that was given by the parent.</param>
		/// <returns>The size that this object determines it needs during layout, based on its calculations of child object allotted sizes.</returns>
		protected override Size MeasureOverride(Size availableSize)
		{
			Size returnSize = base.MeasureOverride(availableSize);

			if (this._scrollPanel != null)
				this._scrollPanel.Measure(availableSize);

			if (this._scrollPanel != null)
			{
				// ActualDesiredWidth is the real content width. When it is wider than the space
				// given, the scroll buttons are shown according to the current scroll position.
				if (this._scrollPanel.ActualDesiredWidth > availableSize.Width)
				{
					if (this._scrollPanel.ScrollPosition <= 0)
					{
						System.Windows.VisualStateManager.GoToState(this, "NoLeftScroll", false);
						if (this._rightScrollButton != null)
						{
							// When a button click caused this measure, the button's visual state
							// is left alone so its pressed or hover look is not reset during the
							// animation, unless the button is collapsed.
							if (!this._causedByButtonPress || this._rightScrollButton.Visibility == Visibility.Collapsed)
							{
								System.Windows.VisualStateManager.GoToState(this._rightScrollButton, "Normal", false);
							}
						}
						System.Windows.VisualStateManager.GoToState(this, "RightScroll", false);
					}
					else
					{
						if (this._leftScrollButton != null)
						{
							if (!this._causedByButtonPress || this._leftScrollButton.Visibility == Visibility.Collapsed)
							{
								System.Windows.VisualStateManager.GoToState(this._leftScrollButton, "Normal", false);
							}
						}
						System.Windows.VisualStateManager.GoToState(this, "LeftScroll", false);

						// This is the largest useful scroll position. For example, with 900 of
						// content and 600 of space it is 300, and at 300 or more the right button
						// is hidden.
						double availableOffset = this._scrollPanel.ActualDesiredWidth - availableSize.Width;
						if (this._scrollPanel.ScrollPosition >= availableOffset)
						{
							System.Windows.VisualStateManager.GoToState(this, "NoRightScroll", false);
						}
						else
						{
							if (this._rightScrollButton != null)
							{
								if (!this._causedByButtonPress || this._rightScrollButton.Visibility == Visibility.Collapsed)
								{
									System.Windows.VisualStateManager.GoToState(this._rightScrollButton, "Normal", false);
								}
							}
							System.Windows.VisualStateManager.GoToState(this, "RightScroll", false);
						}
					}
				}
				else
				{
					System.Windows.VisualStateManager.GoToState(this, "NoLeftScroll", false);
					System.Windows.VisualStateManager.GoToState(this, "NoRightScroll", false);
					// When the content fits, the scroll position is reset so the content is not
					// left shifted.
					this._scrollPanel.ScrollPosition = 0;
				}

				// The flag covers only the one measure pass that follows an animation tick.
				this._causedByButtonPress = false;
			}


			return returnSize;
		}
		#endregion //Base class overrides

		#region Methods
		private void RightScrollButton_Click(object sender, RoutedEventArgs e)
		{
			if (!this._scrollAnimation.IsPlaying)
			{
				// This is the distance left to the right end, capped at one viewer width per
				// click. For example, with 1500 of content, a 600 viewer and position 0, the
				// result is min(900, 600), which is 600.
				double diff = this._scrollPanel.ActualDesiredWidth - this.ActualWidth;
				diff -= this._scrollPanel.ScrollPosition;
				if (diff > 0)
				{
					if (diff > this.ActualWidth)
					{
						diff = this.ActualWidth;
					}
					this._orginalPosition = this._scrollPanel.ScrollPosition;

					_scrollDistance = diff;
					this._scrollAnimation.Play();
				}
			}
		}
		private void LeftScrollButton_Click(object sender, RoutedEventArgs e)
		{
			if (!this._scrollAnimation.IsPlaying)
			{
				double diff = this._scrollPanel.ScrollPosition;
				if (diff > 0)
				{
					if (diff > this.ActualWidth)
					{
						diff = this.ActualWidth;
					}
					this._orginalPosition = this._scrollPanel.ScrollPosition;
					this._scrollDistance = diff * -1;
					this._scrollAnimation.Play();
				}
			}
		}

		private void ScrollAnimation_Tick(object sender, AnimationEventArgs e)
		{
			this._causedByButtonPress = true;
			// e.Value moves the position from the original one toward original plus distance. Both
			// panels are invalidated so the button states are checked again on each tick.
			this._scrollPanel.ScrollPosition = this._orginalPosition + this._scrollDistance * e.Value;
			this._scrollPanel.InvalidateMeasure();
			base.InvalidateMeasure();
		}

		#endregion //Methods



	}
}
