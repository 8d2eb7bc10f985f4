using System;
using System.ComponentModel;

using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;


using Infragistics.WebUI.Shared;
using Style = Infragistics.WebUI.Shared.Style;

namespace Infragistics.WebUI.WebSpellChecker
{
	/// <summary>
	/// A User Control representation of a spell checking dialog window (no popup button)
	/// </summary>
	public partial class WebSpellCheckerDialog
	{
		internal CSSParser cssParserObj = null;

		protected void InitializeStyle(string StylePropertyId, Style styleRef)
		{
            base.SetInternalDefaultClassName(styleRef, "igspell_" + StylePropertyId.Replace("Style", string.Empty));

            styleRef.SetDesignerOwner(this, StylePropertyId);
        }

		internal string GetInternalClass(Style style)
		{
			return base.GetInternalClassName (style);
		}
		internal string GetInternalClassDefault(Style style)
		{
			return base.GetInternalDefaultClassName (style);
		}

        #region StyleSheetFileName

		/// <summary>
		/// Stylesheet file name.
		/// </summary>
		[ DefaultValue( "" ), LocalizedCategory("LC_DirectoriesAndFiles"), LocalizedDescription("LD_WebSpellCheckerDialog_P_StyleSheetFileName") ]
		public string StyleSheetFileName
		{
			get
			{
				object tmp = this.ViewState["css"];
				return (tmp == null) ? "" : (string)tmp;
			}
			set
			{
				this.ViewState["css"] = value;
			}
		}

		/// <summary>
		/// Returns a value indicating whether the StyleSheetFileName property is different from its default value.
		/// </summary>
		/// <returns>Returns <b>true</b> if the StyleSheetFileName property is different from its default value, otherwise, <b>false</b>.</returns>
		[ EditorBrowsable(EditorBrowsableState.Never) ]
		protected virtual bool ShouldSerializeStyleSheetFileName()
		{
			return ( 0 != String.Compare( this.StyleSheetFileName, "", true ) );
		}

		/// <summary>
		/// Clears the StyleSheetFileName value.
		/// </summary>
		[ EditorBrowsable(EditorBrowsableState.Never) ]
		public void ResetStyleSheetFileName()
		{
			this.StyleSheetFileName = "";
			this.UpdateDesigner( "StyleSheetFileName" );
		}

        #endregion //StyleSheetFileName


        #region StyleSheetDirectory


        /// <summary>
		/// Stylesheet file directory.
		/// </summary>
		[DefaultValue("")]
		[LocalizedCategory("LC_DirectoriesAndFiles")]
		[LocalizedDescription("LD_WebSpellCheckerDialog_P_StyleSheetFileDirectory")]
		public string StyleSheetDirectory
		{
			get
			{
				object tmp = this.ViewState["cssdir"];
				return (tmp == null) ? "" : (string)tmp;
			}
			set
			{
				this.ViewState["cssdir"]=value;
			}
		}

		/// <summary>
		/// Returns a value indicating whether the StyleSheetDirectory property is different from its default value.
		/// </summary>
		/// <returns>Returns <b>true</b> if the StyleSheetDirectory property is different from its default value, otherwise, <b>false</b>.</returns>
		[ EditorBrowsable(EditorBrowsableState.Never) ]
		protected virtual bool ShouldSerializeStyleSheetDirectory()
		{
			return ( 0 != String.Compare( this.StyleSheetDirectory, "", true ) );
		}

		/// <summary>
		/// Clears the StyleSheetDirectory value.
		/// </summary>
		[ EditorBrowsable(EditorBrowsableState.Never) ]
		public void ResetStyleSheetDirectory()
		{
			this.StyleSheetDirectory = "";
			this.UpdateDesigner( "StyleSheetDirectory" );
		}

        #endregion //StyleSheetDirectory

		
		#region IProvideStyleSheet Members

		[ EditorBrowsable(EditorBrowsableState.Never), Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden) ]
		public ParsedStyleCollection ParsedStyles
		{
			get{ return this.parsedStyles; }
			set{ this.parsedStyles = value; } 
		}

		private void InitializeCssParserObj()
		{
            if (this.cssParserObj == null)
				this.cssParserObj = new CSSParser ();
		}

		[ EditorBrowsable(EditorBrowsableState.Never) ]
		public void CheckForCssStyleSheet()
		{
			InitializeCssParserObj ();

			try 
			{
				this.cssParserObj.CheckForCssStyleSheet(this, this.Site, false);
			}
			catch (CSSParser.CannotParseCssException)
			{
			}
		}

		[ EditorBrowsable(EditorBrowsableState.Never) ]
		protected virtual string GetResourceCss(string cssStyleSheetName)
		{
			if ( cssStyleSheetName.Length <= 1 ||
				"Infragistics.WebUI.WebSpellChecker.ResCss.ig_spellcheckerdialog.css".Equals( cssStyleSheetName ))
				return "Infragistics.WebUI.WebSpellChecker.ResCss.ig_spellcheckerdialog.css";			

			return null;
		}

		[ EditorBrowsable(EditorBrowsableState.Never) ]
		public string GetResourceCssInternal(string cssStyleSheetName)
		{
			return GetResourceCss(cssStyleSheetName);
		}

		[ EditorBrowsable(EditorBrowsableState.Never) ]
		public string GetStyleString(Style style)
		{
			this.EnsureRenderer();
			return this.renderer.GetStyleString(style);
		}

		#endregion

	
	}
}
