using System;
using System.Text;
using System.ComponentModel;

using Infragistics.Web.UI.Framework;
namespace Infragistics.Web.UI.DisplayControls
{
	/// <summary>
    /// Represents embedded advertisement object.
	/// </summary>
	public class VideoPlayerEmbeddedCommercial : ClientObjectBase
	{
		#region Members

		/// <summary>
		/// These are the state keys for this item and must stay distinct and unchanged across
		/// requests.
		/// </summary>
		private string StartTime_PROP = "vec0";
		private string EndTime_PROP = "vec1";
		private string Title_PROP = "vec2";
		private string Link_PROP = "vec3";

		#endregion //Members

		#region Public Properties

		#region StartTime

		/// <summary>
		/// Gets or sets an value defining number of seconds after first second of the content
		/// playback must pass before the embedded advertisement item will be played.
		/// </summary>
		[LocalizedDescription("LD_P_VP_VEC_Value")]
		[DefaultValue(20)]
		[NotifyParentProperty(true)]
		public int StartTime
		{
			get
			{
				// The default of 20 must match the comparison in ToString.
				return GetValue(StartTime_PROP, 20);
			}
			set
			{
				SetValue(StartTime_PROP, value);
			}
		}
		#endregion //StartTime

		#region EndTime

		/// <summary>
		/// Gets or sets an value defining number of seconds after first second of the content
		/// playback must pass before the embedded advertisement item play will be ceased.
		/// </summary>
		[LocalizedDescription("LD_P_VP_VEC_EndValue")]
		[DefaultValue(30)]
		[NotifyParentProperty(true)]
		public int EndTime
		{
			get
			{
				return GetValue(EndTime_PROP, 30);
			}
			set
			{
				SetValue(EndTime_PROP, value);
			}
		}
		#endregion //EndTime

		#region Title

		/// <summary>
		/// Gets or sets a title that will be shown in bookmarks tooltip
		/// and replaces the embedded advertisement content.
		/// </summary>
		/// <remarks> 
		/// Note, that setting both <see cref="Title"/> and <see cref="Link"/> properties 
		/// results in replacing entire content of the advertisement item by title text unlinked.
		/// If you wish to keep link while using title, then set only the <see cref="Link"/> property.
		/// </remarks>
		[LocalizedDescription("LD_P_VP_VEC_Title")]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		public string Title
		{
			get
			{
				return GetValue(Title_PROP, "");
			}
			set
			{
				SetValue(Title_PROP, value);
			}
		}
		#endregion //Title

		#region Link

		/// <summary>
		/// Gets or sets an URL to some external web content.
		/// </summary>
		[LocalizedDescription("LD_P_VP_VEC_Link")]
		[Editor("Infragistics.Web.UI.jQuery.Design.LinkUrlEditor,Infragistics.Web.jQuery.Design, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		public string Link
		{
			get
			{
				return GetValue(Link_PROP, "");
			}
			set
			{
				SetValue(Link_PROP, value);
			}
		}
		#endregion //Link

		#endregion //Public Properties


		#region Base Class Overrides
		#region ToOption
		override protected string ToOption()
		{
			// An item with all defaults, meaning start 20, end 30 and empty title and link, writes
			// nothing.
			if (this.ToString() == string.Empty)
				return string.Empty;

			// StartTime 5, EndTime 15 and Title "Sale" give
			// {startTime:5,endTime:15,link:'',title:'Sale'}. Link and Title are escaped so that
			// their quotes cannot close the single-quoted literal.
			string jOption = "{";
			jOption += "startTime:" + this.StartTime;
			jOption += ",endTime:" + this.EndTime;
			jOption += ",link:'" + System.Web.HttpUtility.JavaScriptStringEncode(this.Link) + "'";
			jOption += ",title:'" + System.Web.HttpUtility.JavaScriptStringEncode(this.Title) + "'";
			jOption += "}";
			return jOption;

		}
		#endregion //ToOption

		#region ToString
		public override string ToString()
		{
			// These defaults must mirror the getters, or an item could be dropped from the output
			// or written needlessly.
			if (this.Link == string.Empty &&
				 this.Title == string.Empty &&
				 this.StartTime == 20 &&
				 this.EndTime == 30) 
				return string.Empty;

			string str = SR.GetString("LD_HasData");

			// don't localize the "(Has Data)" string as it's a marker that the JS parser will look 
			// for to reset nodes PropertyOrigin.
			return (str != null && str.Length > 0) ? str : "(Has Data)";			
		}
		#endregion //ToString
		#endregion //Base Class Overrides
	}
}
