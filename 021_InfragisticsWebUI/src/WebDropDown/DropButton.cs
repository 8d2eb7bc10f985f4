using System;
using System.ComponentModel;
using System.Web;
using System.Web.UI;
using System.Globalization;
using Infragistics.WebUI.Shared;
using Infragistics.WebUI.WebSchedule;

namespace Infragistics.WebUI.WebDropDown
{
	/// <summary>
	/// Provides attributes and methods that can be used to set DropButton at design-time.
	/// </summary>
	public class DropButton : IStateManager
	{
		internal const string Image1Name = "igsch_xpblueup.gif";
		internal const string Image2Name = "igsch_xpbluedn.gif";
		internal const string AltTextDefault = "[Default]";

		internal const string DefImageUp = "";
		internal const string DefImageDown = "";
		internal const string DefImageHover = "";
		internal const string DefImageDisabled = "";

		private Style style = null;
		private Style hoverStyle = null;
		private bool isTrackingViewState = false;
		private StateBag viewState;
		internal  object owner = null;
		#region Constructor
		/// <summary>
		/// Creates an instance of the DropButton class
		/// </summary>
		public DropButton()
		{
		}

		#endregion //Constructor

		#region AlternateText
		/// <summary>
		/// Gets/sets the alternate text for the button image.
		/// </summary>
		[DefaultValue("[Default]")]
		[NotifyParentProperty(true)]
		[LocalizedDescription("LD_DropButton_P_AlternateText")]
		public string AlternateText
		{
			get 
			{
				object alt = ViewState["alt"];
				if (!(alt is string))
					return DropButton.AltTextDefault;

				return (string)alt;
			}
			set 
			{
				this.ViewState["alt"] = value;
			}
		}
		#endregion AlternateText

		#region ImageUrl1
		/// <summary>
		/// Gets/sets the url for the image to use for the default state
		/// </summary>
		[LocalizedCategory("LC_Images")]
		[LocalizedDescription("LD_DropButton_P_ImageUrl1")]
		[Editor("Infragistics.WebUI.Design.FilePathUIEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		[UrlProperty]
		[NotifyParentProperty(true)]
		[DefaultValue("")]
		public string ImageUrl1
		{
			get 
			{
				object imageUrl1 = ViewState["ImageUrl1"];
				if (!(imageUrl1 is string))
					return "";
				return (string)imageUrl1;
			}
			set 
			{ 
				ViewState["ImageUrl1"] = value; 
			}
		}
		#endregion ImageUrl1

		#region ImageUrl2
		/// <summary>
		/// Gets/sets the url for the image to use for the depressed state
		/// </summary>
		[LocalizedCategory("LC_Images")]
		[LocalizedDescription("LD_DropButton_P_ImageUrl2")]
		[Editor("Infragistics.WebUI.Design.FilePathUIEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		[UrlProperty]
		[NotifyParentProperty(true)]
		[DefaultValue("")]
		public string ImageUrl2
		{
			get 
			{
				object imageUrl2 = ViewState["ImageUrl2"];
				if (!(imageUrl2 is string))
					return "";

				return (string)imageUrl2;
			}
			set 
			{ 
				ViewState["ImageUrl2"] = value; 
			}
		}

		#endregion ImageUrl2
	
		#region ImageUrlHover

		/// <summary>
		/// Gets/sets the url for the image to use for the hover state
		/// </summary>
		[LocalizedCategory("LC_Images")]
		[LocalizedDescription("LD_DropButton_P_ImageUrlHover")]
		[Editor("Infragistics.WebUI.Design.FilePathUIEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		[UrlProperty]
		[NotifyParentProperty(true)]
		[DefaultValue("")]
		public string ImageUrlHover
		{
			get 
			{
				object hover = ViewState["ImageUrlHover"];
				if (!(hover is string))
					return "";
				return (string)hover;
			}
			set 
			{ 
				ViewState["ImageUrlHover"] = value; 
			}
		}
		#endregion ImageUrlHover

		#region ImageUrlDisabled

		/// <summary>
		/// Gets/sets the url for the image to use for the disabled state
		/// </summary>
		[LocalizedCategory("LC_Images")]
		[LocalizedDescription("LD_DropButton_P_ImageUrlDisabled")]
		[Editor("Infragistics.WebUI.Design.FilePathUIEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		[UrlProperty]
		[NotifyParentProperty(true)]
		[DefaultValue("")]
		public string ImageUrlDisabled
		{
			get 
			{
				object disabled = ViewState["ImageUrlDisabled"];
				if (!(disabled is string)) return "";
				return (string)disabled;
			}
			set { ViewState["ImageUrlDisabled"] = value; }
		}
		#endregion ImageUrlDisabled


		#region Style
		/// <summary>
		/// Not used - use CSS styling instead.
		/// Returns the style used to display the calendar. This property is read-only.
		/// </summary>
		[LocalizedDescription("LD_DropButton_P_Style")]
		[TypeConverter( typeof( System.ComponentModel.ExpandableObjectConverter ) )]
		[PersistenceMode(PersistenceMode.InnerProperty), NotifyParentProperty(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public Infragistics.WebUI.Shared.Style Style
		{
			get 
			{
				if (this.style == null)
				{
					this.style = new Style();
					if (IsTrackingViewState)
						((IStateManager)this.style).TrackViewState();
				}

				return this.style;
			}
			set 
			{
				this.style = value;
                
                if( IsTrackingViewState && this.style != null )
                    ((IStateManager)this.style).TrackViewState();
			}
		}

		/// <summary>
		/// Internal</BR>
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected bool ShouldSerializeStyle()
		{
            return Infragistics.WebUI.Shared.Style.HasData(this.style);
		}

		/// <summary>
		/// Internal</BR>
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetStyle()
		{
			if (this.style != null)
			{
				this.style.Reset();
				this.UpdateDesigner();
			}
		}
		#endregion Style

		#region HoverStyle

		/// <summary>
		/// Not used - use CSS styling instead.
		/// Returns the style used to display the WebDateChooser control in a hover state. This property is read-only.
		/// </summary>
		/// <remarks>
		/// <p class="body">
		/// Contains a Style object that defines the appearance of the WebDateChooser control in the open state.
		/// The style of the WebDateChooser control in the closed state is defined by the WebDateChooser.Style property.
		/// If this property is not set, then the Style property is applied to the control.</p>
		/// </remarks>
		/// <value>
		/// <p class="body">
		/// Returns a <b>Style</b> object that defines the appearance of the WebDateChooser control in the hover state.
		/// </p>
		/// </value>
		[DefaultValue(null)]
		[LocalizedDescription("LD_DropButton_P_HoverStyle")]
		[TypeConverter( typeof( System.ComponentModel.ExpandableObjectConverter ) )]
		[PersistenceMode(PersistenceMode.InnerProperty),NotifyParentProperty(true),DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public Infragistics.WebUI.Shared.Style HoverStyle
		{
			get 
			{
				if (this.hoverStyle  == null)
				{
					this.hoverStyle = new Style();
					if (IsTrackingViewState)
						((IStateManager)this.hoverStyle).TrackViewState();
				}

				return this.hoverStyle;
			}
			set 
			{
				this.hoverStyle = value;

				if( IsTrackingViewState && this.hoverStyle != null )
					((IStateManager)this.hoverStyle).TrackViewState();

			}
		}

		/// <summary>
		/// Internal</BR>
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
        protected bool ShouldSerializeHoverStyle()
		{
			return Infragistics.WebUI.Shared.Style.HasData(this.hoverStyle);
		}

		/// <summary>
		/// Internal</BR>
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetHoverStyle()
		{
			if (this.hoverStyle != null)
			{
				this.hoverStyle.Reset();
				this.UpdateDesigner();
			}
		}
		#endregion HoverStyle

		#region ToString()

		/// <summary>
        /// Returns the .NET string representation of the DropButton class
		/// </summary>
		/// <returns></returns>
		public override string ToString() 
		{
			string s = string.Empty;

			if ( this.HasData() )
			{
				// The resource string may be missing.
				try
				{
					s = SR.GetString( "ToString_HasData" );
				}
				catch ( System.Resources.MissingManifestResourceException )
				{
				}
			}

			return s;
		}

		#endregion // ToString()

		internal bool HasData()
		{
			return !ImageUrl1.ToLower(CultureInfo.InvariantCulture).Equals(DropButton.DefImageUp.ToLower(CultureInfo.InvariantCulture)) ||
				!ImageUrl2.ToLower(CultureInfo.InvariantCulture).Equals(DropButton.DefImageDown.ToLower(CultureInfo.InvariantCulture)) ||
				Infragistics.WebUI.Shared.Style.HasData(this.style) ||
				Infragistics.WebUI.Shared.Style.HasData(this.hoverStyle);
		}

       	
		/// <summary>
		///  Clears out all ViewState. (Wipes clean all style.)
		/// </summary>
		public void Reset()
		{
			if ( null != viewState ) viewState.Clear();
			if (null != this.style ) this.style.Reset();
			if ( null != this.hoverStyle) this.hoverStyle.Reset();

		}//end Reset


        internal void UpdateDesigner()
        {
            Infragistics.WebUI.Shared.Style.UpdateDesigner(this.owner, "DropButton");
        }
        #region IState

        protected bool IsTrackingViewState
        {
            get { return this.isTrackingViewState; }
            set { this.isTrackingViewState = value; }
        }
        [DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )]
		[Browsable( false )]		
        protected StateBag ViewState 
        {
				get { 
				if ( viewState == null )
					{
					viewState = new StateBag( false );
					if ( this.IsTrackingViewState ) ((IStateManager)this.viewState).TrackViewState();
				}

				return viewState;
			}
		}

        internal void SetDirty()
		{
			if ( this.viewState != null )
			{
				System.Collections.ICollection colKeys = viewState.Keys;
				
				foreach( string key in colKeys )
				{
					this.viewState.SetItemDirty( key, true );
				}
			}
           
		}
        bool IStateManager.IsTrackingViewState
        {
            get { return this.IsTrackingViewState; }
        }

        void IStateManager.LoadViewState(Object savedState)
        {
            object[] baseState = null;

            if (null == savedState)
                return;

            baseState = (object[])savedState;

            if (null != baseState[0])
                ((IStateManager)ViewState).LoadViewState(baseState[0]);
            if (null != baseState[1])
                ((IStateManager)Style).LoadViewState(baseState[1]);

            if (null != baseState[2])
                ((IStateManager)HoverStyle).LoadViewState(baseState[2]);
            
        }

        Object IStateManager.SaveViewState()
        {
            object[] baseState = new object[3];

            if (this.viewState != null)
                baseState[0] = ((IStateManager)this.viewState).SaveViewState();
            if (null != this.style)
                baseState[1] = ((IStateManager)this.Style).SaveViewState();
            if (null != this.hoverStyle)
                baseState[2] = ((IStateManager)this.HoverStyle).SaveViewState();
         
            return baseState;
        }

        void IStateManager.TrackViewState()
        {
            this.IsTrackingViewState = true;

            if (null != this.viewState)
            {
                ((IStateManager)this.viewState).TrackViewState();
                if (null != this.style)
                    ((IStateManager)this.Style).TrackViewState();

                if (null != this.hoverStyle)
                    ((IStateManager)this.HoverStyle).TrackViewState();
              

            }
        }
        #endregion IState
	}//end DropButton
}
