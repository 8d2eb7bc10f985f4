using System;
using System.Drawing.Design;

using System.Web.UI;

using Infragistics.Web.UI.Framework;

namespace Infragistics.Web.UI.DisplayControls
{
	/// <summary>
    /// Contains collection of embedded advertisements
	/// </summary>
	public class VideoPlayerEmbeddedCommercialCollection : ClientObjectCollection
	{
		#region Constructor
		/// <summary>
		/// Initializes a new instance of <see cref="VideoPlayerEmbeddedCommercialCollection"/>
		/// </summary>
		public VideoPlayerEmbeddedCommercialCollection()
			: base()
		{
		}

		#region VideoPlayerEmbeddedCommercialCollection( WebVideoPlayer owner )
		/// <summary>
		/// Initializes a new instance of <see cref="VideoPlayerEmbeddedCommercialCollection"/> for the specified owner.
		/// </summary>
		/// <param name="owner">The owning <see cref="WebVideoPlayer"/>.</param>
		public VideoPlayerEmbeddedCommercialCollection( WebVideoPlayer owner )
			: base( owner )
		{
		}
		#endregion //VideoPlayerEmbeddedCommercialCollection
		#endregion //Constructor

		#region Methods
		#region Add

		/// <summary>
		/// Adds the specified <see cref="VideoPlayerEmbeddedCommercial"/> to the end of the collection.
		/// </summary>
		/// <param name="item">The <see cref="VideoPlayerEmbeddedCommercial"/> to add to the collection.</param>
		public void Add( VideoPlayerEmbeddedCommercial item )
		{
			// The typed Add, Insert and indexer accept only VideoPlayerEmbeddedCommercial, so the
			// indexer's cast holds for items that came in through them.
			base.Add( item );
		}
		#endregion //Add
		#region IndexOf

		/// <summary>
		/// Returns the index into the collection of the specified object.
		/// </summary>
		/// <param name="item">The <see cref="VideoPlayerEmbeddedCommercial"/> to find in the collection.</param>
		/// <returns>An integer value indicating the index of the found <see cref="VideoPlayerEmbeddedCommercial"/>. Returns 
		/// -1 if the item is not in the collection.</returns>
		public int IndexOf( VideoPlayerEmbeddedCommercial item )
		{
			return base.IndexOf( item );
		}
		#endregion //IndexOf

		#region Insert

		/// <summary>
		/// Inserts the specified <see cref="VideoPlayerEmbeddedCommercial"/> into the collection at the specified index.
		/// </summary>
		/// <param name="index">The index at which to insert the <see cref="VideoPlayerEmbeddedCommercial"/></param>
		/// <param name="item">The<see cref="VideoPlayerEmbeddedCommercial"/> to insert into the collection.</param>
		public void Insert( int index, VideoPlayerEmbeddedCommercial item )
		{
			base.Insert( index, item );
		}
		#endregion //Insert

		#region Contains
		/// <summary>
		/// Returns a value indicating if the collection contains the specified <see cref="VideoPlayerEmbeddedCommercial"/>.
		/// </summary>
		/// <param name="item">The <see cref="VideoPlayerEmbeddedCommercial"/> to find in the collection.</param>
		/// <returns>True if the the specified <see cref="VideoPlayerEmbeddedCommercial"/> is in the collection; 
		/// otherwise false.</returns>
		public bool Contains( VideoPlayerEmbeddedCommercial item )
		{
			return base.Contains( item );
		}

		#endregion //Contains
		#region Remove

		/// <summary>
		/// Removes the specified <see cref="VideoPlayerEmbeddedCommercial"/> from the collection.
		/// </summary>
		/// <param name="item">The <see cref="VideoPlayerEmbeddedCommercial"/> to remove.</param>
		public void Remove( VideoPlayerEmbeddedCommercial item )
		{
			base.Remove( item );
		}
		#endregion //Remove

		#endregion //Methods
		#region Properties

		#region Public Properties
		#region Item
		/// <summary>
		/// Gets or sets the <see cref="VideoPlayerEmbeddedCommercial"/> at the specified index.
		/// </summary>
		public VideoPlayerEmbeddedCommercial this[ int index ]
		{
			get
			{
				// Casts the stored item. An item of another type placed through the base list
				// would throw InvalidCastException here.
				return (VideoPlayerEmbeddedCommercial)this.List[ index ];
			}
			set
			{
				// Replacement is a remove followed by an insert at the same index. The count and
				// the positions of the other items stay as they were, and the index must refer to
				// an existing item.
				this.RemoveAt( index );
				this.Insert( index, value);
			}
		}
		#endregion //Item
		#endregion //Public Properties
		#endregion //Properties
	}
}
