using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Drawing;
using System.ComponentModel;
using Infragistics.WebUI.WebSchedule.UltraWebTab;

namespace Infragistics.WebUI.WebSchedule.UltraWebTab
{
///<summary>
///Represents the different ContentPanes associated to the Tabs in the UltraWebList.
///</summary>
[ToolboxItem(false), 
ParseChildren(false),
PersistChildren(false)]
public class ContentPane : Control, INamingContainer
{
		internal Tab owner;
		internal const OverflowType DefOverflowType = OverflowType.Visible;
		private string			targetUrl = string.Empty;
		private BorderStyle			borderStyle;
		private OverflowType	scrollable;
		private string			userControlUrl = string.Empty;
		private bool			enableRelativeLayout;
		private Color			borderColor = Color.Empty;
		private Unit			borderWidth = Unit.Empty;
		private string			frameTitle = string.Empty;

		///<summary>
		///Initializes a new instance of the ContentPane class.
		///</summary>
		public ContentPane() : base()
		{}

		internal void SetOwner(Tab owner, bool init)
		{
			if (this.owner != null)
			{
				targetUrl = this.owner.TargetUrl;
				userControlUrl = this.owner.UserControlUrl;
				borderColor = this.owner.BorderColor;
				borderStyle = this.owner.BorderStyle;
				borderWidth = this.owner.BorderWidth;
				scrollable = this.owner.Scrollable;
				frameTitle = this.owner.FrameTitle;
				enableRelativeLayout = this.owner.EnableRelativeLayout;
				base.ID = this.owner.ID;
			}
			this.owner = owner;
			if (owner == null || init)
				return;

			owner.TargetUrl = targetUrl;
			owner.UserControlUrl = userControlUrl;
			owner.BorderColor = borderColor;
			owner.BorderStyle = borderStyle;
			owner.BorderWidth = borderWidth;
			owner.Scrollable = scrollable;
			owner.FrameTitle = frameTitle;
			owner.EnableRelativeLayout = enableRelativeLayout;
			owner.ID = base.ID;
		}
				
		/// <summary>
		/// Gets or sets the server control identifier generated when no ID is set.
		/// </summary>
		[DefaultValue("")]
		public override string ID
		{
			get
			{
				if (owner != null)
					return owner.ID;
				return base.ID;
			}
			set
			{
				base.ID = value;
				if (owner != null)
					owner.ID = value;
			}
		}

		internal string BaseID
		{
			get { return base.ID; }
			set { base.ID = value; }
		}
				
		/// <summary>
		/// Determines the target URL.
		/// </summary>
		[LocalizedDescription("LD_ContentPane_P_TargetUrl")]
		[DefaultValue("")]
		public string TargetUrl
		{
			get
			{
				if (owner != null) return owner.TargetUrl;
				return targetUrl;
			}
			set
			{
				if (owner != null) owner.TargetUrl = value;
				targetUrl = StyleHelper.String0(value);
			}
		}

		/// <summary>
		/// Determines the user control URL
		/// </summary>
		[LocalizedDescription("LD_ContentPane_P_UserControlUrl")]
		[DefaultValue("")]
		public string UserControlUrl
		{
			get
			{
				if (owner != null) return owner.UserControlUrl;
				return userControlUrl;
			}
			set
			{
				if (owner != null) owner.UserControlUrl = value;
				userControlUrl = StyleHelper.String0(value);
			}
		}

		/// <summary>
		/// Gets a reference to a user control specified by UserControlUrl property.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public UserControl UserControl
		{
			get
			{
				if (owner != null && owner.owner != null)
					owner.owner.EnsureChildren();
				if (this.HasControls())
				{
					foreach (Control child in Controls)
					{
						if (child is UserControl)
							return ((UserControl)child);
					}
				}
				return null;
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether the pane is visible.
		/// </summary>
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override bool Visible
		{
			get { return base.Visible; }
			set { base.Visible = value; }
		}

		/// <summary>
		/// Color of pane border.
		/// </summary>
		[LocalizedDescription("LD_ContentPane_P_BorderColor")]
		[DefaultValue(typeof(Color), "")]
		public Color BorderColor
		{
			get
			{
				if (owner != null) return owner.BorderColor;
				return borderColor;
			}
			set
			{
				if (owner != null) owner.BorderColor = value;
				borderColor = value;
			}
		}
		
		/// <summary>
		/// Width of pane border.
		/// </summary>
		[LocalizedDescription("LD_ContentPane_P_BorderWidth")]
		[DefaultValue(typeof(Unit), "")]
		public Unit BorderWidth
		{
			get
			{
				if (owner != null) return owner.BorderWidth;
				return borderWidth;
			}
			set
			{
				if (owner != null) owner.BorderWidth = value;
				borderWidth = value;
			}
		}
		
		/// <summary>
		/// Style of pane border.
		/// </summary>
		[LocalizedDescription("LD_ContentPane_P_BorderStyle")]
		[DefaultValue(BorderStyle.NotSet)]
		public BorderStyle BorderStyle
		{
			get
			{
				if (owner != null) return owner.BorderStyle;
				return borderStyle;
			}
			set
			{
				if (owner != null) owner.BorderStyle = value;
				borderStyle = value;
			}
		}
		
		/// <summary>
		/// Defines a scrollable alternative for overlowing content in the Content Pane of the UltraWebTab control.
		/// </summary>
		[LocalizedDescription("LD_ContentPane_P_Scrollable")]
		[DefaultValue(DefOverflowType)]
		public OverflowType Scrollable
		{
			get
			{
				if (owner != null) return owner.Scrollable;
				return scrollable;
			}
			set
			{
				if (owner != null) owner.Scrollable = value;
				scrollable = value;
			}
		}
		
		/// <summary>
		/// Title associated with the Content Pane of the UltraWebTab control.
		/// </summary>
		[LocalizedDescription("LD_ContentPane_P_FrameTitle")]
		[DefaultValue("")]
		public string FrameTitle
		{
			get
			{
				if (owner != null) return owner.FrameTitle;
				return frameTitle;
			}
			set
			{
				if (owner != null) owner.FrameTitle = value;
				frameTitle = StyleHelper.String0(value);
			}
		}
		
		/// <summary>
		/// Enables absolute positioned controls to overlap and host dynamically rendered content within the Tab control in the UltraWebTab.
		/// </summary>
		[LocalizedDescription("LD_ContentPane_P_EnableRelativeLayout")]
		[DefaultValue(false)]
		public bool EnableRelativeLayout
		{
			get
			{
				if (owner != null) return owner.EnableRelativeLayout;
				return enableRelativeLayout;
			}
			set
			{
				if (owner != null) owner.EnableRelativeLayout = value;
				enableRelativeLayout = value;
			}
		}

		/// <summary>
		/// Provides the ability to determine if an Asynchronous CallBack has been issued
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public bool IsAsyncPostBack
		{
			get 
			{ 
				return this.owner != null && this.owner.owner != null && this.owner.owner.IsCallBackTab( owner );
			}
		}
		
		/// <summary>
		/// Gets all objects contained within the ContentPane object.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
		public ControlCollection Children { get { return base.Controls; } }

		///<summary>
		///Returns a reference to ControlCollection containing any child controls for the Control control; if no child controls exist, an empty ControlCollection is returned.
		///</summary>
		public override ControlCollection Controls
		{
			get
			{
				if (this.owner == null || owner.owner == null)
					return base.Controls;
				if (owner.owner.allowAutoAdd)
				{
					if (!owner.owner.Controls.Contains(this))
					{
						try
						{
							owner.owner.Controls.Add(this);
						}
						catch (HttpException)
						{
						}
					}
				}
				else if (!owner.owner.IsDesign 
					&& owner.ContentTemplate == null && UserControlUrl.Length == 0)
				{
					owner.owner.EnsureChildren();
				}
				return base.Controls;
			}
		}

		/// <summary>
		/// Determines whether the ContentPane object contains any child objects.
		/// </summary>
		/// <returns>true if the ContentPane object contains any child objects; otherwise, false.</returns>
		public override bool HasControls()
		{
			int count = base.HasControls() ? base.Controls.Count : 0;
			if (count == 1)
			{
				if (owner == null || owner.ContentTemplate == null)
				{
					LiteralControl lc = base.Controls[0] as LiteralControl;
					if (lc != null)
					{
						string s = lc.Text;
						for (int i = s.Length; i-- > 0; )
							if (s[i] > ' ')
								return true;
						return false;	// just whitespaces
					}
				}
			}
			return count > 0;
		}

		/// <summary>
		/// Returns the string corresponding to this contentpane, depending on whether a URL is specified or not
		/// </summary>
		/// <returns>The ContentPane HTML</returns>
		public override string ToString()
		{
			string tmp = HasData();
			if (tmp == null)
				return string.Empty;
			if (tmp.Length > 0)
				return tmp;
			else
			{
				return Infragistics.WebUI.WebSchedule.SR.GetString(base.Controls.Count > 0 ?
					"UltraWebTab_ContentPane_HasControls" : "UltraWebTab_HasData");
			}
		}

		internal string HasData()
		{
			string check = this.TargetUrl;

			if (StyleHelper.String0(check).Length > 0)
				return check;
			check = this.UserControlUrl;
			if (StyleHelper.String0(check).Length > 4)
				return check;

			if ( ! this.BorderColor.IsEmpty || 
				! this.BorderWidth.IsEmpty || 
				this.BorderStyle != System.Web.UI.WebControls.BorderStyle.NotSet ||
				this.Scrollable != OverflowType.NotSet ||
				base.Controls.Count != 0 ) 
				return string.Empty;

			return null;
		}

		internal void TrackState()
		{
			if (!this.IsTrackingViewState)
				this.TrackViewState();
		}

		internal void LoadState(object savedState)
		{
			this.LoadViewState(savedState);
		}

		internal object SaveState()
		{
			return this.SaveViewState();
		}
	}
}
