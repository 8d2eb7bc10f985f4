/*
 * Supplies the app-styling side of the dialog. A WebAgent, created on first use for the
 * SpellChecker style info, answers most styling questions, and the main control code calls it when
 * choosing stylesheets, class names and render hooks. Style set name and path live in ViewState
 * and drop the cached parsed styles when they change. Image paths are normalized on assignment,
 * then resolved through the agent when app styling is on, or otherwise against the image
 * directory.
 */
using System;
using System.ComponentModel;
using System.Drawing.Design;

using Infragistics.WebUI.Shared;
using Infragistics.WebUI.Shared.AppStyling;

using System.Web.UI;

namespace Infragistics.WebUI.WebSpellChecker
{
	public partial class WebSpellCheckerDialog : IProvideAppStyling
	{
		/// <summary>
		/// Backing field, created by the WebAgent getter.
		/// </summary>
		private WebAgent agent = null;

		// AppStyling implementation.
        protected internal WebAgent WebAgent
		{
			get
			{
                // Created on first use and bound to this control and the SpellChecker style info;
                // app-styling calls made through the property share this one instance.
                if (this.agent == null)
                    this.agent = new WebAgent(this, StyleInfoNames.SpellChecker);

				return this.agent;
			}
		}

		#region ImageDirectory property

        [DefaultValue(""), LocalizedDescription("LD_WebControlBase_ImageDirectory"), LocalizedCategory("LC_DirectoriesAndFiles")]
        public override string ImageDirectory
        {
            get
            {
                object directory = this.ViewState["ImageDirectory"];
                return (directory is string) ? (string)directory : string.Empty;
            }
            set
            {
                // Normalizes the value: it is trimmed, backslashes become forward slashes, and a
                // trailing slash is added, so " img\icons " becomes "img/icons/". Null or blank
                // removes the ViewState entry, so the getter returns an empty string.
                if (value == null)
                {
                    value = string.Empty;
                }
                else
                {
                    value = value.Trim();
                }

                if (value.Length == 0)
                {
                    this.ViewState.Remove("ImageDirectory");
                }
                else
                {
                    value = value.Replace('\\', '/');

                    if (!value.EndsWith("/"))
                        value = value + "/";

                    this.ViewState["ImageDirectory"] = value;
                }
            }
        }

        #region IProvideImageDirectoryResolution members

        string Infragistics.WebUI.WebControls.IProvideImageDirectoryResolution.ImageDirectory
        {
            get
            {
                return this.ImageDirectory;
            }
        }

        string Infragistics.WebUI.WebControls.IProvideImageDirectoryResolution.ImageDirectoryResolved
        {
            get
            {
                // With app styling the agent decides. Otherwise the user directory, or
                // "/ig_common/images/" when none is set, is resolved by
                // ClientScript.ResolveImageDirectory.
                if (this.WebAgent.EnableAppStylingResolved)
                    return this.WebAgent.ImageDirectoryResolved();

                string userSupplied = this.ImageDirectory;

                if (userSupplied == null || userSupplied.Length == 0)
                    userSupplied = "/ig_common/images/";

                return Infragistics.WebUI.Shared.Util.ClientScript.ResolveImageDirectory(userSupplied, this);
            }
        }

        string Infragistics.WebUI.WebControls.IProvideImageDirectoryResolution.ResolveImageUrl(string url)
        {
			if (this.WebAgent.EnableAppStylingResolved)
				return this.WebAgent.ResolveImageUrl(url);

            // Null or empty URLs are returned unchanged.
            if (url == null || url.Length == 0)
            {
                return url;
            }

            string safeUrl = url;

            string directory = ((Infragistics.WebUI.WebControls.IProvideImageDirectoryResolution)this).ImageDirectoryResolved;

            char firstChar = safeUrl[0];

            // Only plain names are joined to the directory; URLs starting with "~" or "." go to
            // ClientScript.ResolveUrl instead. A non-null result from GetEmbeddedImage is returned
            // before any joining.
            if (directory != null && directory.Length > 0 && firstChar != '~' && firstChar != '.')
            {
                safeUrl = this.GetEmbeddedImage(url);
                if (safeUrl != null)
                    return safeUrl;

                directory = Infragistics.WebUI.Shared.Util.ClientScript.ResolveImageDirectory(directory, this);

                // Backslashes become slashes and one leading slash is dropped, so directory
                // "/app/images/" and URL "\btn.gif" give "/app/images/btn.gif".
                safeUrl = url.Replace(@"\", "/");

                if (safeUrl[0] == '/')
                    safeUrl = safeUrl.Substring(1, safeUrl.Length-1);

                return directory + safeUrl;
            }
            else
            {
                return Infragistics.WebUI.Shared.Util.ClientScript.ResolveUrl(url, this);
            }
        }

		#endregion // IProvideImageDirectoryResolution members

		#endregion ImageDirectory property

		#region AppStyling properties

		private Infragistics.WebUI.Shared.ParsedStyleCollection parsedStyles;

		[ Editor( "Infragistics.WebUI.Design.StyleSetNameEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) ),
		LocalizedCategory( "LC_AppStyling" ), LocalizedDescription( "LD_StyleSetName" ) ]
		public string StyleSetName
		{
			get
			{
				object name = this.ViewState[ "StyleName" ];
				return ( name is string ) ? (string)name : string.Empty;
			}
			set
			{
				// don't update properties if no changes
				if ( this.StyleSetName == value )
					return;

				// A changed style set name drops the parsed styles of the previous set; assigning
				// the same value returns early and keeps them.
				this.parsedStyles = null;

				this.ViewState[ "StyleName" ] = value;
			}
		}

		string IProvideAppStyling.StyleSheetFileName
		{
			get
			{
				return this.WebAgent.StyleInfo.CssFileName;
			}
			// Assignments are ignored; the name always comes from the agent's style info.
			set { /* do nothing */ }
		}

		ParsedStyleCollection IProvideAppStyling.ParsedStyles
		{
			get
			{
				return this.parsedStyles;
			}
			set
			{
				this.parsedStyles = value;
			}
		}

		[ LocalizedCategory( "LC_AppStyling" ), DefaultValue( typeof( DefaultableBoolean ), "NotSet" ), LocalizedDescription( "LD_EnableAppStyling" ) ]
		public DefaultableBoolean EnableAppStyling
		{
			get
			{
				object ea = this.ViewState[ "EnableAppStyling" ];
				return ( ea != null ) ? (DefaultableBoolean)ea : DefaultableBoolean.NotSet;
			}
			set
			{
				this.ViewState[ "EnableAppStyling" ] = value;
			}
		}

		[ DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false) ]
		public bool EnableAppStylingResolved { get { return this.WebAgent.EnableAppStylingResolved; } }

		[ LocalizedDescription( "LD_StyleSetPath" ), DefaultValue( "" ), LocalizedCategory( "LC_AppStyling" ) ]
		public string StyleSetPath
		{
			get
			{
				object path = this.ViewState[ "StyleSetPath" ];
				return ( path is string ) ? (string)path : string.Empty;
			}
			set
			{
				// don't update properties if no changes
				if ( this.StyleSetPath == value )
					return;

				// Same rule as StyleSetName: a changed path drops the parsed styles.
				this.parsedStyles = null;

				this.ViewState[ "StyleSetPath" ] = value;
			}
		}

		[ Browsable( false ), DesignerSerializationVisibilityAttribute( DesignerSerializationVisibility.Hidden ) ]
		public string StyleSetNameResolved { get { return this.WebAgent.StyleSetNameResolved; } }

		string IProvideAppStyling.StylePrefix
		{
			get
			{
				return this.WebAgent.StyleInfo.CssPrefix;
			}
			set { /* do nothing */ }
		}

		void IProvideAppStyling.DesignRefresh( bool enableAppStyling, string styleSetName, string styleSetPath )
		{
			this.agent.HandleDesignRefresh( enableAppStyling, styleSetName, styleSetPath );
		}

		string IProvideAppStyling.ResolveImageUrl( string url )
		{
			if ( this.WebAgent != null )
				return this.WebAgent.ResolveImageUrl( url );

			return url;
		}

		void IProvideAppStyling.InitializeStyles()
		{
            // BadWordStyle gets the inline role only when app styling is in effect; the agent's
            // own style initialization runs in either case.
            if (this.WebAgent.EnableAppStylingResolved)
                this.WebAgent.InitializeStyleRole(this.BadWordStyle, StyleRole.Inline);

			this.WebAgent.HandleAppStylingInitializeStyles();
		}

		string IProvideAppStyling.StyleSetPathResolved
		{
			get
			{
				return this.WebAgent.StyleSetPathResolved;
			}
		}

		protected override void OnInit( EventArgs e )
		{
			// The agent's init hook runs before base.OnInit.
			this.WebAgent.HandleAppStylingOnInit( this );
			base.OnInit (e);
		}

		/// <summary>Returns the resolved style set path.</summary>
		/// <remarks><p class="body">This property is read-only at run time.</p></remarks>
		[ Browsable( false ), EditorBrowsable(EditorBrowsableState.Never) ]
		public string StyleSetPathResolved
		{
			get { return this.WebAgent.StyleSetPathResolved; }
		}

		#endregion AppStyling properties
	}
}
