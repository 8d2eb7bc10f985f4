using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing.Design;

using Infragistics.Web.UI.Framework;


namespace Infragistics.Web.UI.DisplayControls
{
	/// <summary>
    /// Object that represents advertisement settings for the Video Player control.
	/// </summary>
	public class VideoPlayerCommercials : ClientObjectBase
	{
		#region Members

		/// <summary>
		/// Both collections are created on first read of their properties. SaveViewState writes a
		/// null slot for one that was never created.
		/// </summary>
		private VideoPlayerLinkedSourceCollection _linkedCommercialsCollection;
		private VideoPlayerEmbeddedCommercialCollection _embeddedCommercials;

		/// <summary>
		/// These are the state keys for the scalar settings. Each must stay distinct and unchanged,
		/// because saved state is read back under the same key.
		/// </summary>
		private string ALWAYSPLAY_PROP = "vpc0";
		private string SHOW_BOOKMARKS_PROP = "vpc1";
		private string AD_ANIMATE_PROP = "vpc2";
		private string AD_AUTO_HIDE_PROP = "vpc3";
		private string AD_HIDE_DELAY_PROP = "vpc4";
		#endregion //Members


		#region Public Methods

		#region Ctor

        /// <summary>
        /// Initializes a new instance of the <see cref="VideoPlayerCommercials"/> class.
        /// </summary>
		public VideoPlayerCommercials()
		{

		}
		#endregion //Ctor
		#endregion //Public Methods

		#region Properties

		#region Public Properties

		#region LinkedCommercials
		/// <summary>
		/// Gets the collection of linked advertisement objects.
		/// </summary>
		[Editor("Infragistics.Web.UI.jQuery.Design.LinkedSourceItemCollectionEditor,Infragistics.Web.jQuery.Design, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		[System.Web.UI.PersistenceMode(System.Web.UI.PersistenceMode.InnerProperty)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[LocalizedCategory("LC_Behavior")]
		[LocalizedDescription("LD_P_VP_AdSources")]
		public VideoPlayerLinkedSourceCollection LinkedCommercials
		{
			get
			{
				if (this._linkedCommercialsCollection == null)
				{
					this._linkedCommercialsCollection = new VideoPlayerLinkedSourceCollection();
					// A collection created after tracking has begun must track too. Otherwise
					// changes made to it later in the request would not reach view state.
					if ( ((System.Web.UI.IStateManager)this ).IsTrackingViewState )
						((System.Web.UI.IStateManager)this._linkedCommercialsCollection ).TrackViewState( );
				}
				return this._linkedCommercialsCollection;
			}
		}
		#endregion //LinkedCommercials


		#region EmbeddedCommercials

		/// <summary>
		/// Gets the collection of embedded advertisement objects.
		/// </summary>
		[LocalizedDescription("LD_P_VP_EmbeddedCommercials")]
		[LocalizedCategory("LC_Behavior")]
		[System.Web.UI.PersistenceMode(System.Web.UI.PersistenceMode.InnerProperty)]
		[Editor("Infragistics.Web.UI.jQuery.Design.EmbeddedCommercialItemCollectionEditor,Infragistics.Web.jQuery.Design, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public VideoPlayerEmbeddedCommercialCollection EmbeddedCommercials
		{
			get
			{
				if (this._embeddedCommercials == null)
				{
					this._embeddedCommercials = new VideoPlayerEmbeddedCommercialCollection();
					if (((System.Web.UI.IStateManager)this).IsTrackingViewState)
						((System.Web.UI.IStateManager)this._embeddedCommercials).TrackViewState();
				}
				return this._embeddedCommercials;
			}
		}
		#endregion //EmbeddedCommercials

		#region AlwaysPlayCommercials


		/// <summary>
		/// Gets or sets whether advertisments must be playing at an every
		/// occurence of main content playing.
		/// Specify <see langword="false"/> if user could cancel advertisements.
		/// </summary>
		/// <value>
		/// If set to <see langword="true"/> then advertisements are mandatory at every content playback.
		/// Otherwise advertisements may be skipped before or during their playback at the discretion of a user.
		/// </value>
		[LocalizedDescription("LD_P_VP_VPC_AlwaysPlayCommercials")]
		[DefaultValue(false)]
		[NotifyParentProperty(true)]
		public bool AlwaysPlayCommercials
		{
			get
			{
				return GetValue(ALWAYSPLAY_PROP, false);
			}
			set
			{
				SetValue(ALWAYSPLAY_PROP, value);
			}
		}
		#endregion //AlwaysPlayCommercials

		#region ShowBookmarks
		/// <summary>
		/// Gets or sets whether bookmarks related to advertisements must be shown
		/// at the timeline of the content playback.
		/// </summary>
		[DefaultValue(true)]
		[NotifyParentProperty(true)]
		[LocalizedDescription("LD_P_VP_VPC_ShowBookmarks")]
		public bool ShowBookmarks
		{
			get
			{
				return GetValue(SHOW_BOOKMARKS_PROP, true );
			}
			set
			{
				SetValue(SHOW_BOOKMARKS_PROP, value);
			}
		}
		#endregion //ShowBookmarks

		#region AdMessageAnimate
		/// <summary>
		/// Gets or sets whether the advertisement message must be animated
		/// when appearing and hiding.
		/// </summary>
		[DefaultValue(true)]
		[NotifyParentProperty(true)]
		[LocalizedDescription("LD_P_VP_VPC_AdMessageAnimate")]
		public bool AdMessageAnimate
		{
			get
			{
				return GetValue(AD_ANIMATE_PROP, true );
			}
			set
			{
				SetValue(AD_ANIMATE_PROP, value);
			}
		}
		#endregion //AdMessageAnimate

		#region AdMessageAutoHide
		/// <summary>
		/// Gets or sets whether the advertisement message must be hidden
		/// automatically when its display duration came to and.
		/// </summary>
		[DefaultValue(true)]
		[NotifyParentProperty(true)]
		[LocalizedDescription("LD_P_VP_VPC_AdMessageAutoHide")]
		public bool AdMessageAutoHide
		{
			get
			{
				return GetValue(AD_AUTO_HIDE_PROP, true );
			}
			set
			{
				SetValue(AD_AUTO_HIDE_PROP, value);
			}
		}
		#endregion //AdMessageAutoHide

		#region AdMessageHideDelay
		/// <summary>
		/// Gets or sets the duration of the advertisement displaying.
		/// </summary>
		[DefaultValue(20*1000)]
		[NotifyParentProperty(true)]
		[LocalizedDescription("LD_P_VP_VPC_AdMessageHideDelay")]
		public int AdMessageHideDelay
		{
			get
			{
				// The default is 20 * 1000 = 20000. ToString compares against the same number, so
				// the two must change together.
				return GetValue(AD_HIDE_DELAY_PROP, 20 * 1000 );
			}
			set
			{
				SetValue(AD_HIDE_DELAY_PROP, value);
			}
		}
		#endregion //AdMessageHideDelay

		#endregion //Public Properties

		#endregion //Properties

		#region Base class overrides

		#region ToOption
		override protected string ToOption()
		{

			// An empty ToString means every setting is at its default and both collections are
			// empty. In that case no commercials option is written.
			if ( this.ToString() == string.Empty )
				return "";

			// With defaults and some ads this yields
			// commercials:{linkedCommercials:...,embeddedCommercials:...,alwaysPlayCommercials:false,showBookmarks:true,adMessage:{animate:true,autoHide:true,hideDelay:20000}}.
			// The booleans are lower-cased because bool.ToString gives "True" and "False".
			string jOption = "commercials:{";
			jOption += "linkedCommercials:" + ((IJQueryOption)this.LinkedCommercials).ToOption();
			jOption += ",embeddedCommercials:" + ((IJQueryOption)this.EmbeddedCommercials).ToOption();
			jOption += ",alwaysPlayCommercials:" + this.AlwaysPlayCommercials.ToString().ToLower();
			jOption += ",showBookmarks:" + this.ShowBookmarks.ToString().ToLower();
			jOption += ",adMessage:{";
			jOption += "animate:" + this.AdMessageAnimate.ToString().ToLower();
			jOption += ",autoHide:" + this.AdMessageAutoHide.ToString().ToLower();
			jOption += ",hideDelay:" + this.AdMessageHideDelay.ToString();
			jOption += "}}";
			return jOption;
		}
		#endregion ToOption

		#region ToString
		public override string ToString()
		{
			// These defaults must mirror the getters' defaults. Otherwise a changed setting could
			// be treated as unset, or defaults could be written out.
			if ( this.AlwaysPlayCommercials == false &&
				 this.ShowBookmarks == true &&
				 this.AdMessageAnimate == true &&
				 this.AdMessageAutoHide == true &&
				 this.AdMessageHideDelay == 20 * 1000 &&
				 this.LinkedCommercials.IsEmpty &&
				 this.EmbeddedCommercials.IsEmpty )
				return string.Empty;

			// Returns the marker text when it is found, and "(Has Data)" when it is null or empty.
			string str = SR.GetString("LD_HasData");

			// don't localize the "(Has Data)" string as it's a marker that the JS parser will look 
			// for to reset nodes PropertyOrigin.
			return ( str != null && str.Length > 0 ) ? str : "(Has Data)";			
		}
		#endregion //ToString

		#region SaveViewState
		/// <summary>
		/// Saves view state.
		/// </summary>
		/// <returns></returns>
		protected override object SaveViewState( )
		{
			// The slots are [0] base state, [1] linked collection and [2] embedded collection.
			// LoadViewState reads the same positions.
			ArrayList obj = new ArrayList();
            obj.Add(base.SaveViewState());
			obj.Add( this._linkedCommercialsCollection != null ? ((System.Web.UI.IStateManager)this._linkedCommercialsCollection).SaveViewState() : null );
			obj.Add( this._embeddedCommercials != null ? ((System.Web.UI.IStateManager)this._embeddedCommercials).SaveViewState() : null );
			return obj;
		}
		#endregion //SaveViewState

		#region LoadViewState
		/// <summary>
		/// Load view state
		/// </summary>
		/// <param name="savedState"></param>
		protected override void LoadViewState( object savedState )
		{

			// The saved state must be the three-slot list built by SaveViewState.
			ArrayList state = (ArrayList) savedState;
			base.LoadViewState(state[0] );
			// A null slot means the collection was never created. Skipping it avoids creating an
			// empty one through the property getter.
			if ( state[1] != null )
				((System.Web.UI.IStateManager)this.LinkedCommercials).LoadViewState( state[1] );

			if ( state[2] != null )
				((System.Web.UI.IStateManager)this.EmbeddedCommercials).LoadViewState( state[2] );
		}
		#endregion //LoadViewState

		#region TrackViewState
		/// <summary>
		/// Only collections that already exist are told to track here. Ones created later start
		/// tracking in their getters.
		/// </summary>
		override protected void TrackViewState( )
		{
			base.TrackViewState( );

			if ( this._linkedCommercialsCollection != null )
				((System.Web.UI.IStateManager)this._linkedCommercialsCollection).TrackViewState();

			if ( this._embeddedCommercials != null )
				((System.Web.UI.IStateManager)this._embeddedCommercials).TrackViewState( );

		}
		#endregion //TrackViewState


		#endregion // Base class overrides
	}
}
