using System;
using System.ComponentModel;
using System.Web.UI;

using System.Drawing.Design;
using System.Web.Configuration;

using Infragistics.Web.UI;
using Infragistics.Web.UI.Editors;
using Infragistics.Web.UI.Framework;
using Infragistics.Web.Resources;
using Infragistics.Web.UI.Framework.CrossBrowserDetection;



namespace Infragistics.Web.UI.DisplayControls
{
	/// <summary>
	/// Client-side events of the <see cref="WebVideoPlayer"/>.
	/// </summary>
	public class VideoPlayerClientEvents : ClientControlClientEventsBase
	{
		/// <summary>
		/// Each event's position here must equal its ID constant below. Each entry must also equal
		/// a public property name, because the base class reads handlers by that name and writes it
		/// with a lower-case first letter as the script option key.
		/// </summary>
		private static string[] _namesLocal = new string[] 
		{ 
			 "Ended"
			,"Playing"
			,"Paused"
			,"Buffering"
			,"Progress"
			,"Waiting"
			,"BookmarkHit"
			,"BookmarkClick"
			,"EnterFullScreen"
			,"ExitFullScreen"
			,"RelatedVideoClick"
			,"BannerVisible"
			,"BannerHidden"
			,"BannerClick"
			,"BrowserNotSupported"
		};

		/// <summary>
		/// Indexes into _namesLocal. GetProperty and SetProperty throw for any index that is not
		/// registered.
		/// </summary>
		private const int EndedID = 0;
		private const int PlayingID = 1;
		private const int PausedID = 2;
		private const int BufferingID = 3;
		private const int ProgressID = 4;
		private const int WaitingID = 5;
		private const int BookmarkHitID = 6;
		private const int BookmarkClickID = 7;
		private const int EnterFullScreenID = 8;
		private const int ExitFullScreenID = 9;
		private const int RelatedVideoClickID = 10;
		private const int BannerVisibleID = 11;
		private const int BannerHiddenID = 12;
		private const int BannerClickID = 13;
		private const int BrowserNotSupportedID = 14;
		/// <summary>
		/// Equals the number of entries in _namesLocal.
		/// </summary>
		private const int NumberOfPropertiesLocal = 15;
		private WebVideoPlayer _videoPlayer;

		/// <summary>
		/// Initializes a new instance of the <see cref="VideoPlayerClientEvents" /> class.
		/// </summary>
		/// <param name="owner">The owner.</param>
		/// <param name="trackViewState">if set to <c>true</c> [track view state].</param>
		public VideoPlayerClientEvents( WebVideoPlayer owner, bool trackViewState )
			: base( owner, trackViewState )
		{
			// Until the names are registered every property access throws. They are registered
			// once per instance, so indexes 0 to 14 line up with the ID constants.
			AddNames( _namesLocal );
			this._videoPlayer = owner;
		}

		#region Properties

		#region Ended
		/// <summary>
		/// Gets or sets a javascript function to be raised on the client when the player has reached the end of the content.
		/// </summary>
		[SwitchToDesignView( true )]
		[ClientSideEventArguments( new string[] { "eventArgs", "jQuery.Event", "infoObject", "object" } )]
		[LocalizedDescription( "LD_E_VP_Ended" )]
		[DefaultValue( "" )]
		[NotifyParentProperty( true )]
		[Editor( "Infragistics.Web.UI.jQuery.Design.ClientSideEventEditor, Infragistics45.Web.jQuery.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( System.Drawing.Design.UITypeEditor ) )]
		public string Ended
		{
			// Reads as an empty string when unset. Written to the options as "ended:<handler>"
			// only when non-empty.
			get
			{
				return GetProperty( EndedID );
			}
			set
			{
				// The value is trimmed and then refused with ArgumentException if it holds a
				// space, comma, semicolon, colon, quote, '(' or '['. The same applies to every
				// setter in this class.
				SetProperty( EndedID, value );
			}
		}
		#endregion //Ended

		#region Playing
		/// <summary>
		/// Gets or sets a javascript function to be raised on the client when the player starts playing.
		/// </summary>
		[ClientSideEventArguments( new string[] { "eventArgs", "jQuery.Event", "infoObject", "object" } )]
		[SwitchToDesignView( true )]
		[DefaultValue( "" )]
		[Editor( "Infragistics.Web.UI.jQuery.Design.ClientSideEventEditor, Infragistics45.Web.jQuery.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( System.Drawing.Design.UITypeEditor ) )]
		[NotifyParentProperty( true )]
		[LocalizedDescription( "LD_E_VP_Playing" )]
		public string Playing
		{
			get
			{
				// Written as "playing:<handler>" when set.
				return GetProperty( PlayingID );
			}
			set
			{
				SetProperty( PlayingID, value );
			}
		}
		#endregion //Playing

		#region Paused
		/// <summary>
		/// Gets or sets the paused.
		/// </summary>
		/// <value>The paused.</value>
		[SwitchToDesignView( true )]
		[ClientSideEventArguments( new string[] { "eventArgs", "jQuery.Event", "infoObject", "object" } )]
		[LocalizedDescription( "LD_E_VP_Paused" )]
		[DefaultValue( "" )]
		[Editor( "Infragistics.Web.UI.jQuery.Design.ClientSideEventEditor, Infragistics45.Web.jQuery.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( System.Drawing.Design.UITypeEditor ) )]
		[NotifyParentProperty( true )]
		public string Paused
		{
			get
			{
				// Written as "paused:<handler>" when set.
				return GetProperty( PausedID );
			}
			set
			{
				SetProperty( PausedID, value );
			}
		}
		#endregion //Paused

		#region Buffering

		/// <summary>
		/// Gets or sets a javascript function to be raised on the client when the player is buffering its content.
		/// Buffer state is detected at regular ticks while playback is progressing.
		/// </summary>
		[ClientSideEventArguments( new string[] { "eventArgs", "jQuery.Event", "infoObject", "object" } )]
		[SwitchToDesignView( true )]
		[LocalizedDescription( "LD_E_VP_Buffering" )]
		[DefaultValue( "" )]
		[NotifyParentProperty( true )]
		[Editor( "Infragistics.Web.UI.jQuery.Design.ClientSideEventEditor, Infragistics45.Web.jQuery.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( System.Drawing.Design.UITypeEditor ) )]
		public string Buffering
		{
			get
			{
				// Written as "buffering:<handler>" when set.
				return GetProperty( BufferingID );
			}
			set
			{
				SetProperty( BufferingID, value );
			}
		}
		#endregion //Buffering

		#region Progress

		/// <summary>
		/// Gets or sets a javascript function to be raised on the client when the player start playback at once
		/// or when its playback from the point buffering was started earlier.
		/// </summary>
		[LocalizedDescription( "LD_E_VP_Progress" )]
		[SwitchToDesignView( true )]
		[DefaultValue( "" )]
		[NotifyParentProperty( true )]
		[Editor( "Infragistics.Web.UI.jQuery.Design.ClientSideEventEditor, Infragistics45.Web.jQuery.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( System.Drawing.Design.UITypeEditor ) )]
		[ClientSideEventArguments( new string[] { "eventArgs", "jQuery.Event", "infoObject", "object" } )]
		public string Progress
		{
			get
			{
				// Written as "progress:<handler>" when set.
				return GetProperty( ProgressID );
			}
			set
			{
				SetProperty( ProgressID, value );
			}
		}
		#endregion //Progress

		#region Waiting

		/// <summary>
		/// Gets or sets a javascript function to be raised on the client when the player starts buffering its content
		/// in case when the player was playing the video.
		/// </summary>
		[SwitchToDesignView( true )]
		[NotifyParentProperty( true )]
		[LocalizedDescription( "LD_E_VP_Waiting" )]
		[DefaultValue( "" )]
		[ClientSideEventArguments( new string[] { "eventArgs", "jQuery.Event", "infoObject", "object" } )]
		[Editor( "Infragistics.Web.UI.jQuery.Design.ClientSideEventEditor, Infragistics45.Web.jQuery.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( System.Drawing.Design.UITypeEditor ) )]
		public string Waiting
		{
			get
			{
				// Written as "waiting:<handler>" when set.
				return GetProperty( WaitingID );
			}
			set
			{
				SetProperty( WaitingID, value );
			}
		}
		#endregion //Waiting

		#region BookmarkHit
		/// <summary>
		/// Gets or sets a javascript function to be raised on the client when the player execution time passes a point 
		/// where the bookmark was positioned on the playback timeline.
		/// </summary>
		[DefaultValue( "" )]
		[LocalizedDescription( "LD_E_VP_BookmarkHit" )]
		[NotifyParentProperty( true )]
		[SwitchToDesignView( true )]
		[Editor( "Infragistics.Web.UI.jQuery.Design.ClientSideEventEditor, Infragistics45.Web.jQuery.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( System.Drawing.Design.UITypeEditor ) )]
		[ClientSideEventArguments( new string[] { "eventArgs", "jQuery.Event", "infoObject", "object" } )]
		public string BookmarkHit
		{
			get
			{
				// Written as "bookmarkHit:<handler>" when set.
				return GetProperty( BookmarkHitID );
			}
			set
			{
				SetProperty( BookmarkHitID, value );
			}
		}
		#endregion //BookmarkHit
		
		#region BookmarkClick
		/// <summary>
		/// Gets or sets a javascript function to be raised on the client when the player displayed the bookmarks navigation bar
		/// and clicked on the tooltip head of some bookmark.
		/// </summary>
		[DefaultValue( "" )]
		[LocalizedDescription( "LD_E_VP_BookmarkClick" )]
		[NotifyParentProperty( true )]
		[SwitchToDesignView( true )]
		[Editor( "Infragistics.Web.UI.jQuery.Design.ClientSideEventEditor, Infragistics45.Web.jQuery.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( System.Drawing.Design.UITypeEditor ) )]
		[ClientSideEventArguments( new string[] { "eventArgs", "jQuery.Event", "infoObject", "object" } )]
		public string BookmarkClick
		{
			get
			{
				// Written as "bookmarkClick:<handler>" when set.
				return GetProperty( BookmarkClickID );
			}
			set
			{
				SetProperty( BookmarkClickID, value );
			}
		}
		#endregion //BookmarkClick

		#region EnterFullScreen
		/// <summary>
		/// Gets or sets a javascript function to be raised on the client when the player's video frame visibility is set to fullscreen.
		/// </summary>
		[DefaultValue( "" )]
		[LocalizedDescription( "LD_E_VP_EnterFullScreen" )]
		[NotifyParentProperty( true )]
		[SwitchToDesignView( true )]
		[ClientSideEventArguments( new string[] { "eventArgs", "jQuery.Event", "infoObject", "object" } )]
		[Editor( "Infragistics.Web.UI.jQuery.Design.ClientSideEventEditor, Infragistics45.Web.jQuery.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( System.Drawing.Design.UITypeEditor ) )]
		public string EnterFullScreen
		{
			get
			{
				// Written as "enterFullScreen:<handler>" when set.
				return GetProperty( EnterFullScreenID );
			}
			set
			{
				SetProperty( EnterFullScreenID, value );
			}
		}
		#endregion //EnterFullScreen
		#region ExitFullScreen
		/// <summary>
		/// Gets or sets a javascript function to be raised on the client when the player's video frame visibility was set to normal 
		/// after being in fullscreen.
		/// </summary>
		[DefaultValue( "" )]
		[LocalizedDescription( "LD_E_VP_ExitFullScreen" )]
		[NotifyParentProperty( true )]
		[SwitchToDesignView( true )]
		[ClientSideEventArguments( new string[] { "eventArgs", "jQuery.Event", "infoObject", "object" } )]
		[Editor( "Infragistics.Web.UI.jQuery.Design.ClientSideEventEditor, Infragistics45.Web.jQuery.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( System.Drawing.Design.UITypeEditor ) )]
		public string ExitFullScreen
		{
			get
			{
				// Written as "exitFullScreen:<handler>" when set.
				return GetProperty( ExitFullScreenID );
			}
			set
			{
				SetProperty( ExitFullScreenID, value );
			}
		}
		#endregion //ExitFullScreen

		#region RelatedVideoClick
		/// <summary>
		/// Gets or sets a javascript function to be raised on the client when the related video tile has been clicked.
		/// </summary>
		[DefaultValue( "" )]
		[LocalizedDescription( "LD_E_VP_RelatedVideoClick" )]
		[NotifyParentProperty( true )]
		[SwitchToDesignView( true )]
		[Editor( "Infragistics.Web.UI.jQuery.Design.ClientSideEventEditor, Infragistics45.Web.jQuery.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( System.Drawing.Design.UITypeEditor ) )]
		[ClientSideEventArguments( new string[] { "eventArgs", "jQuery.Event", "infoObject", "object" } )]
		public string RelatedVideoClick
		{
			get
			{
				// Written as "relatedVideoClick:<handler>" when set.
				return GetProperty( RelatedVideoClickID );
			}
			set
			{
				SetProperty( RelatedVideoClickID, value );
			}
		}
		#endregion //RelatedVideoClick


		#region BannerVisible

		/// <summary>
		/// Gets or sets a javascript function to be raised on the client when the player's associated banner
		/// has became visible.
		/// </summary>
		[DefaultValue( "" )]
		[LocalizedDescription( "LD_E_VP_BannerVisible" )]
		[NotifyParentProperty( true )]
		[SwitchToDesignView( true )]
		[Editor( "Infragistics.Web.UI.jQuery.Design.ClientSideEventEditor, Infragistics45.Web.jQuery.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( System.Drawing.Design.UITypeEditor ) )]
		[ClientSideEventArguments( new string[] { "eventArgs", "jQuery.Event", "infoObject", "object" } )]
		public string BannerVisible
		{
			get
			{
				// Written as "bannerVisible:<handler>" when set.
				return GetProperty( BannerVisibleID );
			}
			set
			{
				SetProperty( BannerVisibleID, value );
			}
		}
		#endregion //BannerVisible

		#region BannerHidden

		/// <summary>
		/// Gets or sets a javascript function to be raised on the client when the player's associated banner
		/// has became hidden.
		/// </summary>
		[DefaultValue( "" )]
		[LocalizedDescription( "LD_E_VP_BannerHidden" )]
		[NotifyParentProperty( true )]
		[SwitchToDesignView( true )]
		[Editor( "Infragistics.Web.UI.jQuery.Design.ClientSideEventEditor, Infragistics45.Web.jQuery.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( System.Drawing.Design.UITypeEditor ) )]
		[ClientSideEventArguments( new string[] { "eventArgs", "jQuery.Event", "infoObject", "object" } )]
		public string BannerHidden
		{
			get
			{
				// Written as "bannerHidden:<handler>" when set.
				return GetProperty( BannerHiddenID );
			}
			set
			{
				SetProperty( BannerHiddenID, value );
			}
		}
		#endregion //BannerHidden

		#region BannerClick

		/// <summary>
		/// Gets or sets a javascript function to be raised on the client when the player's associated banner
		/// has been clicked.
		/// </summary>
		[DefaultValue( "" )]
		[LocalizedDescription( "LD_E_VP_BannerClick" )]
		[NotifyParentProperty( true )]
		[SwitchToDesignView( true )]
		[Editor( "Infragistics.Web.UI.jQuery.Design.ClientSideEventEditor, Infragistics45.Web.jQuery.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( System.Drawing.Design.UITypeEditor ) )]
		[ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.ControlMain", "eventArgs", "Infragistics.Web.UI.EventArgs" } )]
		public string BannerClick
		{
			// This is the only event here declared with sender and eventArgs arguments instead of
			// eventArgs and infoObject. It is written as "bannerClick:<handler>".
			get
			{
				return GetProperty( BannerClickID );
			}
			set
			{
				SetProperty( BannerClickID, value );
			}
		}
		#endregion //BannerClick
		#region BrowserNotSupported
		/// <summary>
		/// Gets or sets a javascript function to be raised on the client when the player's content 
		/// could not be played at all.
		/// </summary>
		[LocalizedDescription( "LD_E_VP_BrowserNotSupported" )]
		[DefaultValue( "" )]
		[NotifyParentProperty( true )]
		[SwitchToDesignView( true )]
		[Editor( "Infragistics.Web.UI.jQuery.Design.ClientSideEventEditor, Infragistics45.Web.jQuery.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( System.Drawing.Design.UITypeEditor ) )]
		[ClientSideEventArguments( new string[] { "eventArgs", "jQuery.Event", "infoObject", "object" } )]
		public string BrowserNotSupported
		{
			get
			{
				// Written as "browserNotSupported:<handler>" when set.
				return GetProperty( BrowserNotSupportedID );
			}
			set
			{
				SetProperty( BrowserNotSupportedID, value );
			}
		}

		#endregion //BrowserNotSupported


		#endregion Properties
	}
}
