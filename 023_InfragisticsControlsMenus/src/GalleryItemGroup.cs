using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Ink;
using System.Windows.Media.Animation;
using System.Collections.ObjectModel;
using System.Windows.Markup;

namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// A data model representing a group of related <see cref="GalleryItem"/> objects.
    /// </summary>
    [ContentProperty("GalleryItems")]
    public class GalleryItemGroup : Infragistics.DependencyObjectNotifier
    {
        ObservableCollection<GalleryItem> _groupItems;

        /// <summary>
        /// Creates the <see cref="GalleryItemGroupControl"/> that displays this GalleryItemGroup.
        /// </summary>        
        protected internal virtual GalleryItemGroupControl ResolveToolControl()
        {
            // The control starts with the group's current Title and IsEnabled; later changes reach
            // it only through the PropertyChanged handler it attaches in OnApplyTemplate.
            return new GalleryItemGroupControl {
                GalleryTool = this.GalleryTool,
                GalleryToolControl = this.GalleryToolControl,
                GalleryItemGroup = this, 
                Title = Title,
                IsEnabled = IsEnabled
            };
        }


        /// <summary>
        /// Must be set before ResolveToolControl is called, because the created control reads its
        /// style and column settings from this tool.
        /// </summary>
        internal GalleryTool GalleryTool { get; set; }

        /// <summary>
        /// Passed on to the created control, which reaches the owning menu through it when the
        /// template is applied and whenever the items change.
        /// </summary>
        internal GalleryToolControl GalleryToolControl { get; set; }
        #region GroupTitle
        /// <summary>
        /// Gets or sets the title of the GalleryItemGroup. 
        /// </summary>
        /// <remarks>
        /// The <see cref="Title"/> property is of type <see cref="String"/>.
        /// <para class="body">
        /// This property is used to set the corresponding property on the <see cref="GalleryItemGroupControl"/> 
        /// created in 'ResolveToolControl'.</para>
        /// </remarks>
        /// <seealso cref="TitleProperty">TitleProperty</seealso>
        public string Title
        {
            get { return (string)this.GetValue(TitleProperty); }
            set { this.SetValue(TitleProperty, value); }
        }

        /// <summary>
        /// Identifies the 'Title' dependency property
        /// </summary>
        /// <seealso cref="Title"/>
        public static readonly DependencyProperty TitleProperty = DependencyProperty.Register("Title", typeof(string), typeof(GalleryItemGroup), new PropertyMetadata(new PropertyChangedCallback(TitleChanged)));

        /// <summary>
        /// Raises the group's own PropertyChanged so that a GalleryItemGroupControl bound to this
        /// group can copy the new title.
        /// </summary>
        private static void TitleChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
            var source = (GalleryItemGroup)obj;
            source.OnPropertyChanged("Title");
        }
        #endregion // Title

        #region IsEnabled
        /// <summary>
        /// Specifies if the GalleryItemGroup is enabled (true) or disabled (false).
        /// </summary>
        /// <remarks>
        /// <para class="body">The IsEnabled property is a boolean value. When the group is disabled, 
        /// all items that belong to it are disabled as well.</para>
        /// </remarks>
        /// <seealso cref="IsEnabledProperty"/>
        public bool IsEnabled
        {
            get { return (bool)this.GetValue(IsEnabledProperty); }
            set { this.SetValue(IsEnabledProperty, value); }
        }

        /// <summary>
        /// Identifies the 'IsEnabled' dependency property
        /// </summary>
        /// <seealso cref="IsEnabled"/>
        public static readonly DependencyProperty IsEnabledProperty = DependencyProperty.Register("IsEnabled", typeof(bool), typeof(GalleryItemGroup), new PropertyMetadata(true, new PropertyChangedCallback(IsEnabledChanged)));

        /// <summary>
        /// The raised "IsEnabled" notification is what makes the control deselect its items and
        /// switch their enabled state, so it must not be dropped.
        /// </summary>
        private static void IsEnabledChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
            var source = (GalleryItemGroup)obj;
            source.OnPropertyChanged("IsEnabled");
        }
        #endregion // IsEnabled
        /// <summary>
        /// The items in a GalleryGroup
        /// </summary>
        public ObservableCollection<GalleryItem> GalleryItems
        {
            get
            {
                // Created on first access, so the collection is never null and callers may attach
                // CollectionChanged handlers right away.
                if (this._groupItems == null)
                    this._groupItems = new ObservableCollection<GalleryItem>();
                return this._groupItems;
            }
        }
    }
}
