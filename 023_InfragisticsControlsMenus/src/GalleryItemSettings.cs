using System.Windows;
using Infragistics.Controls.Menus.Primitives;
using System.Windows.Controls;
using System.Windows.Ink;

namespace Infragistics.Controls.Menus
{
	/// <summary>
	/// Stores values for the properties of <see cref="XamRibbonGroupItem"/>s display in a <see cref="RibbonGalleryContainer"/>
	/// </summary>
	public class GalleryItemSettings : DependencyObjectNotifier
	{
		#region GalleryItemStyle

		/// <summary>
		/// GalleryItemStyle Dependency Property. 
		/// </summary>
		public static readonly DependencyProperty GalleryItemStyleProperty = DependencyProperty.Register("GalleryItemStyle", typeof(Style), typeof(GalleryItemSettings),
			new PropertyMetadata(new PropertyChangedCallback(GalleryItemStyleChanged)));


		/// <summary>
		/// Gets or sets a value indicating the <see cref="Style"/> that 
		/// will be applied to <see cref="RibbonGalleryItem"/>s
		/// </summary>
		public Style GalleryItemStyle
		{
			get
			{
				// The returned Style comes from the dependency property store and may be null when
				// no style has been assigned.
				return (Style)this.GetValue(GalleryItemStyleProperty);
			}
			set
			{
				this.SetValue(GalleryItemStyleProperty, value);
			}
		}

		/// <summary>
		/// Registered with the GalleryItemStyle property so the metadata has a change hook. The
		/// body is empty.
		/// </summary>
		private static void GalleryItemStyleChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
		{
		}


		#endregion //GalleryItemStyle

		#region HorizontalTextAlignment

		/// <summary>
		/// HorizontalTextAlignment Dependency Property. 
		/// </summary>
		public static readonly DependencyProperty HorizontalTextAlignmentProperty = DependencyProperty.Register("HorizontalTextAlignment", typeof(TextAlignment), typeof(GalleryItemSettings),
			new PropertyMetadata(new PropertyChangedCallback(HorizontalTextAlignmentChanged)));


		/// <summary>
		/// Gets or sets a value indicating the horizontal position in which text will be drawn within the text bounds.
		/// </summary>
		public TextAlignment HorizontalTextAlignment
		{
			get
			{
				// The cast is to the non-nullable enum, matching the registered type. This class
				// holds the defaults, so it has no "unset" state the way the override class does.
				return (TextAlignment)this.GetValue(HorizontalTextAlignmentProperty);
			}
			set
			{
				// SetValue goes through the dependency property system rather than a field, so
				// styles, bindings and animations that target HorizontalTextAlignmentProperty see
				// the same value this setter writes.
				this.SetValue(HorizontalTextAlignmentProperty, value);
			}
		}

		/// <summary>
		/// Runs after the dependency property system has stored a new value. Setting the same value
		/// again does not raise it, so listeners hear only real changes.
		/// </summary>
		private static void HorizontalTextAlignmentChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
		{
			var override1 = obj as GalleryItemSettings;
			// The name passed here must match the CLR property name exactly, because listeners of
			// this notifier match on the string; a renamed property with a stale string would
			// leave the display out of date.
			override1.OnPropertyChanged("HorizontalTextAlignment");
		}


		#endregion //HorizontalTextAlignment

		#region SelectionDisplayMode

		/// <summary>
		/// SelectionDisplayMode Dependency Property. 
		/// </summary>
		public static readonly DependencyProperty SelectionDisplayModeProperty = DependencyProperty.Register("SelectionDisplayMode", typeof(GalleryItemSelectionDisplayMode), typeof(GalleryItemSettings),
			new PropertyMetadata(new PropertyChangedCallback(SelectionDisplayModeChanged)));


		/// <summary>
		/// Gets or sets the <see cref="GalleryItemSetting"/> the determines how items will display their Selection rectangle.
		/// </summary>
		public GalleryItemSelectionDisplayMode SelectionDisplayMode
		{
			get
			{
				return (GalleryItemSelectionDisplayMode)this.GetValue(SelectionDisplayModeProperty);
			}
			set
			{
				this.SetValue(SelectionDisplayModeProperty, value);
			}
		}

		private static void SelectionDisplayModeChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
		{
			var override1 = obj as GalleryItemSettings;
			// Forwards the change under the property's own name. Code that merges these defaults
			// with an override listens for this name to redraw selection.
			override1.OnPropertyChanged("SelectionDisplayMode");
		}


		#endregion //SelectionDisplayMode

		#region TextDisplayMode

		/// <summary>
		/// TextDisplayMode Dependency Property. 
		/// </summary>
        public static readonly DependencyProperty TextDisplayModeProperty = DependencyProperty.Register("TextDisplayMode", typeof(GalleryItemTextDisplayMode), typeof(GalleryItemSettings),
			new PropertyMetadata(new PropertyChangedCallback(TextDisplayModeChanged)));


		/// <summary>
		/// Gets or sets how item text is displayed.
		/// </summary>
        public GalleryItemTextDisplayMode TextDisplayMode
		{
			get
			{
                return (GalleryItemTextDisplayMode)this.GetValue(TextDisplayModeProperty);
			}
			set
			{
				this.SetValue(TextDisplayModeProperty, value);
			}
		}

		private static void TextDisplayModeChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
		{
			var override1 = obj as GalleryItemSettings;
			// A text display mode change can alter item layout, so listeners are told under the
			// exact property name.
			override1.OnPropertyChanged("TextDisplayMode");
		}


		#endregion //TextDisplayMode

		#region TextPlacement

		/// <summary>
		/// TextPlacement Dependency Property. 
		/// </summary>
		public static readonly DependencyProperty TextPlacementProperty = DependencyProperty.Register("TextPlacement", typeof(TextPlacement), typeof(GalleryItemSettings),
			new PropertyMetadata(new PropertyChangedCallback(TextPlacementChanged)));


		/// <summary>
		/// Gets or sets the <see cref="TextPlacement"/>, relative to the item image, in which the item's text 
		/// will be rendered.
		/// </summary>
		public TextPlacement TextPlacement
		{
			get
			{
				return (TextPlacement)this.GetValue(TextPlacementProperty);
			}
			set
			{
				this.SetValue(TextPlacementProperty, value);
			}
		}

		private static void TextPlacementChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
		{
			var override1 = obj as GalleryItemSettings;
			// Raised so that items re-place their text relative to the image when the default
			// placement changes.
			override1.OnPropertyChanged("TextPlacement");
		}


		#endregion //TextPlacement

		#region VerticalTextAlignment

		/// <summary>
		/// VerticalTextAlignment Dependency Property. 
		/// </summary>
        public static readonly DependencyProperty VerticalTextAlignmentProperty = DependencyProperty.Register("VerticalTextAlignment", typeof(VerticalAlignment), typeof(GalleryItemSettings),
			new PropertyMetadata(new PropertyChangedCallback(VerticalTextAlignmentChanged)));


		/// <summary>
		/// Gets or sets a value indicating the vertical position in which text will be drawn within the text bounds.
		/// </summary>
        public VerticalAlignment VerticalTextAlignment
		{
			get
			{
				// The stored type is System.Windows.VerticalAlignment, not a text-specific enum,
				// so the values are the standard Top, Center, Bottom and Stretch.
				return (VerticalAlignment)this.GetValue(VerticalTextAlignmentProperty);
			}
			set
			{
				this.SetValue(VerticalTextAlignmentProperty, value);
			}
		}

		private static void VerticalTextAlignmentChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
		{
			var override1 = obj as GalleryItemSettings;
			// Matches the property name "VerticalTextAlignment" used in the registration above;
			// keep the two strings in step.
			override1.OnPropertyChanged("VerticalTextAlignment");
		}


		#endregion //VerticalTextAlignment
	}
}
