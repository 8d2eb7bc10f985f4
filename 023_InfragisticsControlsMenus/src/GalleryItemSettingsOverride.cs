using System.ComponentModel;
using System.Windows;
using Infragistics.Controls.Menus.Primitives;
using System.Windows.Controls;
using System.Windows.Ink;

namespace Infragistics.Controls.Menus
{
	/// <summary>
	/// Stores values used to override the property values of <see cref="XamRibbonGroupItem"/>s.
	/// </summary>
	public class GalleryItemSettingsOverride : DependencyObjectNotifier
	{
		#region GalleryItemStyle

		/// <summary>
		/// GalleryItemStyle Dependency Property. 
		/// </summary>
		public static readonly DependencyProperty GalleryItemStyleProperty = DependencyProperty.Register("GalleryItemStyle", typeof(Style), typeof(GalleryItemSettingsOverride),
			new PropertyMetadata(new PropertyChangedCallback(GalleryItemStyleChanged)));


		/// <summary>
		/// Gets or sets a value indicating the <see cref="Style"/> that 
		/// will be applied to <see cref="RibbonGalleryItem"/>s
		/// </summary>
		public Style GalleryItemStyle
		{
			get
			{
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
		public static readonly DependencyProperty HorizontalTextAlignmentProperty = DependencyProperty.Register("HorizontalTextAlignment", typeof(TextAlignment?), typeof(GalleryItemSettingsOverride),
			new PropertyMetadata((TextAlignment?)null, new PropertyChangedCallback(HorizontalTextAlignmentChanged)));


		/// <summary>
		/// Gets or sets a value indicating the horizontal position in which text will be drawn within the text bounds.
		/// </summary>
		[TypeConverter(typeof(NullableEnumTypeConverter<TextAlignment>))]
		public TextAlignment? HorizontalTextAlignment
		{
			get
			{
				// Null means "no override": the matching value in GalleryItemSettings is used
				// instead. Any non-null value replaces that default for the affected items.
				return (TextAlignment?)this.GetValue(HorizontalTextAlignmentProperty);
			}
			set
			{
				// Assigning null clears the override and returns to the default. The property is
				// registered as TextAlignment? with a null default, so an unset value reads back
				// as null and never as the first enum member.
				this.SetValue(HorizontalTextAlignmentProperty, value);
			}
		}

		private static void HorizontalTextAlignmentChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
		{
		}


		#endregion //HorizontalTextAlignment

		#region SelectionDisplayMode

		/// <summary>
		/// SelectionDisplayMode Dependency Property. 
		/// </summary>
		public static readonly DependencyProperty SelectionDisplayModeProperty = DependencyProperty.Register("SelectionDisplayMode", typeof(GalleryItemSelectionDisplayMode?), typeof(GalleryItemSettingsOverride),
			new PropertyMetadata((GalleryItemSelectionDisplayMode?)null, new PropertyChangedCallback(SelectionDisplayModeChanged)));


		/// <summary>
		/// Gets or sets the <see cref="GalleryItemSetting"/> the determines how items will display their Selection rectangle.
		/// </summary>
		[TypeConverter(typeof(NullableEnumTypeConverter<GalleryItemSelectionDisplayMode>))]
		public GalleryItemSelectionDisplayMode? SelectionDisplayMode
		{
			get
			{
				// The cast to the nullable type matches the registration. Casting to the
				// non-nullable enum would throw when no override is set.
				return (GalleryItemSelectionDisplayMode?)this.GetValue(SelectionDisplayModeProperty);
			}
			set
			{
				this.SetValue(SelectionDisplayModeProperty, value);
			}
		}

		private static void SelectionDisplayModeChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
		{
			var override1 = obj as GalleryItemSettingsOverride;
			// Raised for both directions, whether an override is set or cleared back to null.
			// Listeners have to re-read the value and fall back to the defaults when it is null.
			override1.OnPropertyChanged("SelectionDisplayMode");
		}


		#endregion //SelectionDisplayMode

		#region TextDisplayMode

		/// <summary>
		/// TextDisplayMode Dependency Property. 
		/// </summary>
		public static readonly DependencyProperty TextDisplayModeProperty = DependencyProperty.Register("TextDisplayMode", typeof(GalleryItemTextDisplayMode?), typeof(GalleryItemSettingsOverride),
			new PropertyMetadata((GalleryItemTextDisplayMode?)null, new PropertyChangedCallback(TextDisplayModeChanged)));


		/// <summary>
		/// Gets or sets how item text is displayed.
		/// </summary>
		[TypeConverter(typeof(NullableEnumTypeConverter<GalleryItemTextDisplayMode>))]
		public GalleryItemTextDisplayMode? TextDisplayMode
		{
			get
			{
				// A null result means no override is set, and the TextDisplayMode from
				// GalleryItemSettings applies.
				return (GalleryItemTextDisplayMode?)this.GetValue(TextDisplayModeProperty);
			}
			set
			{
				this.SetValue(TextDisplayModeProperty, value);
			}
		}

		private static void TextDisplayModeChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
		{
			var override1 = obj as GalleryItemSettingsOverride;
			// Listeners are told under the same name as the matching property in
			// GalleryItemSettings, so one handler can react to either source.
			override1.OnPropertyChanged("TextDisplayMode");
		}


		#endregion //TextDisplayMode

		#region TextPlacement

		/// <summary>
		/// TextPlacement Dependency Property. 
		/// </summary>
		public static readonly DependencyProperty TextPlacementProperty = DependencyProperty.Register("TextPlacement", typeof(TextPlacement?), typeof(GalleryItemSettingsOverride),
			new PropertyMetadata((TextPlacement?)null, new PropertyChangedCallback(TextPlacementChanged)));


		/// <summary>
		/// Gets or sets the <see cref="TextPlacement"/>, relative to the item image, in which the item's text 
		/// will be rendered.
		/// </summary>
		[TypeConverter(typeof(NullableEnumTypeConverter<TextPlacement>))]
		public TextPlacement? TextPlacement
		{
			get
			{
				// Reads the nullable override. A null result means the item text placement comes
				// from the defaults object.
				return (TextPlacement?)this.GetValue(TextPlacementProperty);
			}
			set
			{
				this.SetValue(TextPlacementProperty, value);
			}
		}

		private static void TextPlacementChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
		{
			var override1 = obj as GalleryItemSettingsOverride;
			// Notifies that the placement override changed. This includes a change to null, after
			// which the default placement applies again.
			override1.OnPropertyChanged("TextPlacement");
		}


		#endregion //TextPlacement

		#region VerticalTextAlignment

		/// <summary>
		/// VerticalTextAlignment Dependency Property. 
		/// </summary>
		public static readonly DependencyProperty VerticalTextAlignmentProperty = DependencyProperty.Register("VerticalTextAlignment", typeof(VerticalAlignment?), typeof(GalleryItemSettingsOverride),
			new PropertyMetadata((VerticalAlignment?)null, new PropertyChangedCallback(VerticalTextAlignmentChanged)));


		/// <summary>
		/// Gets or sets a value indicating the vertical position in which text will be drawn within the text bounds.
		/// </summary>
		[TypeConverter(typeof(NullableEnumTypeConverter<System.Windows.VerticalAlignment>))]
		public VerticalAlignment? VerticalTextAlignment
		{
			get
			{
				// The TypeConverter on this property lets markup strings such as "Center" become a
				// nullable VerticalAlignment, since the plain enum conversion does not produce a
				// nullable value.
				return (VerticalAlignment?)this.GetValue(VerticalTextAlignmentProperty);
			}
			set
			{
				this.SetValue(VerticalTextAlignmentProperty, value);
			}
		}

		private static void VerticalTextAlignmentChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
		{
			var override1 = obj as GalleryItemSettingsOverride;
			// Raised after the stored value changes, including when it is cleared to null, so the
			// display can pick the override or the default again.
			override1.OnPropertyChanged("VerticalTextAlignment");
		}


		#endregion //VerticalTextAlignment
	}
}
