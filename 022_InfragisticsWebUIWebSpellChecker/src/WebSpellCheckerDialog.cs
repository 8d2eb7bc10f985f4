/*
 * Server-side spell-checking dialog control. On each request it reads the text and checker options
 * posted in the form and pushes them into a checker engine. It then collects every misspelled word
 * with its suggestions and renders a set of HTML child controls followed by a client-side creation
 * script. Child controls come either from built-in defaults or from a user template, matched by
 * fixed IDs, and CSS classes are assigned afterwards from app styling or from fixed igspell_
 * names. The page lifecycle sets the order: CreateChildControls reads the posted values,
 * OnPreRender registers the stylesheet and scripts, and Render runs the check before writing
 * markup.
 */
using System;
using System.ComponentModel;
using System.Web;
using System.Globalization;
using System.Collections;
using System.Collections.Specialized;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Drawing;
using System.Drawing.Design;
using System.IO;

using Infragistics.WebUI;
using Infragistics.WebUI.Shared;
using Infragistics.WebUI.Shared.AppStyling;
using Infragistics.WebUI.Shared.Util;

using Infragistics.WebUI.WebControls;
using ui = Infragistics.WebUI;
using UIDesign = Infragistics.WebUI.Design;


using ig_shared = Infragistics.WebUI.Shared;
using Style = Infragistics.WebUI.Shared.Style;

namespace Infragistics.WebUI.WebSpellChecker
{
	#region WebSpellCheckerDialog
	/// <summary>
	/// A static User Control representation of a spell checking dialog window (no popup button)
	/// </summary>
	[ToolboxData("<{0}:WebSpellCheckerDialog runat=server></{0}:WebSpellCheckerDialog>")]
	[LicenseProvider(typeof(UltraLicenseProvider))]
	[ToolboxBitmap(typeof(WebSpellCheckerDialog), "WebSpellCheckerDialog.png")]
	[ui.Design.IntellisenseTargetNamespace("http://schemas.infragistics.com/ASPNET/WebControls/WebSpellChecker")]
	[Designer("Infragistics.WebUI.WebSpellChecker.Design.WebSpellCheckerDialogDesigner,Infragistics45.WebUI.WebSpellChecker.v13.1.Design, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb")]
	[TypeConverter(typeof(ExpandableObjectConverter))]		
	[ui.Shared.UltraLicense("WebSpellCheckerDialog")]
	public partial class WebSpellCheckerDialog : WebPanelBase, INamingContainer, IUltraLicensedComponent, IProvideStyleSheet, IProvideAppStyling, IProvideImageDirectoryResolution
	{
		#region Private Vars

		// licensing
		Shared.UltraLicense license;

		/// <summary>
		/// Created lazily as a SpellChecker by CheckerEngine when nothing was assigned;
		/// RequestValues configures it and GetBadWords runs it.
		/// </summary>
		private ICheckerEngine spellChecker = null;
		
		/// <summary>
		/// JS root path.
		/// </summary>
		internal const  string JS_RootPath		= null;

		/// <summary>
		/// Javascript file name.
		/// </summary>
		internal const  string JS_ResourcePath					= "Infragistics.WebUI.WebSpellChecker.Js.ig_spellcheckerdialog.js";
		/// <summary>
		/// CSS File Name.
		/// </summary>
		internal const string CSS_FileName = "";
		/// <summary>
		/// CSS Root Path.
		/// </summary>
		internal const string CSS_RootPath = "";

		/// <summary>
		/// Javascript file name.
		/// </summary>
		internal const  string JS_FileName		= "ig_spellcheckerdialog.js";
		/// <summary>
		/// File name for the common javascript code
		/// </summary>
		internal const  string JS_CommonFileName = "ig_shared.js";
		/// <summary>
		/// Key under which BadWordStyle is cached in subObjects, the name passed to the designer on
		/// reset, and the source of the style's default CSS class name.
		/// </summary>
		private const string BadWordStyleId = "BadWordStyle";

		private bool hideUserDictionaryErrors = false;
		private UserDictionary userDictionary = null;
		private SpellOptions spellOptions = null;
		private String text = null;
		/// <summary>
		/// Filled by GetBadWords with one entry per misspelled word found, each entry carrying its
		/// suggestions.
		/// </summary>
		private ArrayList badWords = null;
		private String textComponentId = null;
		/// <summary>
		/// Path of the user dictionary read from the form; when ShowAddButton is NotSet, only a
		/// non-empty value here makes the Add button visible outside design mode.
		/// </summary>
		private string userDictionaryFile = null;
		private ShowButton showAddButton = ShowButton.NotSet;
		/// <summary>
		/// Cache of lazily created sub-styles keyed by id; BadWordStyle is the only style that uses
		/// it.
		/// </summary>
		private System.Collections.Hashtable subObjects;
		/// <summary>
		/// When non-empty, takes precedence over the Dictionary form field in RequestValues.
		/// </summary>
		private string _overrideDictionary;
		#endregion Private Vars

		#region Properties Internal

		/// <summary>
		/// Gets the license of the control.
		/// </summary>
		Shared.UltraLicense IUltraLicensedComponent.License
		{
			get
			{
				return this.license;
			}
		}

		/// <summary>
		/// Gets/Sets whether to show the "Add to dictionary" button
		/// </summary>
		[DefaultValue(typeof(ShowButton), "NotSet")]
		[LocalizedCategory("LC_Appearance")]
		[LocalizedDescription("LD_WebSpellCheckerDialog_P_ShowAddButton")]
		public ShowButton ShowAddButton
		{
			get
			{
				return showAddButton;
			}
			set
			{
				showAddButton = value;
			}
		}

		/// <summary>
		/// Gets/Sets SpellOptions
		/// </summary>
		internal SpellOptions SpellOptions
		{
			get
			{
				// Created on first read so RequestValues can overwrite single options and still
				// read the defaults of options that were not posted.
				if (this.spellOptions == null)
				{
					this.spellOptions = new SpellOptions();
				}
				return this.spellOptions;
			}
		}


		/// <summary>
		/// Gets/Sets Text
		/// </summary>
		internal String Text
		{
			get
			{
				if (this.text == null)
				{
					// An unset text reads as the literal placeholder "NULL", so when no
					// textToCheck field is posted, the string "NULL" is what RequestValues decodes
					// and GetBadWords checks.
					this.text = "NULL";
				}

				// Converted Html entities before spell checking...

				if (this.SpellOptions.AllowXML)
				{
					this.text = SpellChecker.convertHtmlEntities(this.text);
				}		

				return this.text;
			}
			set
			{
				this.text = value;
			}
		}

		/// <summary>
		/// Gets/Sets BadWords
		/// </summary>
		internal System.Collections.ArrayList BadWords 
		{
			get
			{
				if (this.badWords == null)
				{
					// Created on first read, and again after null is assigned, so this getter
					// never returns null.
					this.badWords = new System.Collections.ArrayList();
				}
				return this.badWords;
			}
			set
			{
				this.badWords = value;
			}
		}

		/// <summary>
		/// Replaced by the WebSpellCheckerId form field only when that field is posted with a
		/// non-empty value.
		/// </summary>
		string webSpellCheckerId = "";
		/// <summary>
		/// Gets/Sets the web spell checker ID.
		/// </summary>
		internal string WebSpellCheckerId
		{
			get
			{
				return this.webSpellCheckerId;
			}
			set
			{
				this.webSpellCheckerId = value;
			}
		}

		/// <summary>
		/// Gets/Sets the text component id.
		/// </summary>
		internal String TextComponentId
		{
			get 
			{
				return this.textComponentId;
			}
			set 
			{
				this.textComponentId = value;
			}
		}

		/// <summary>
		/// Optional dictionary object; RequestValues hands it to the engine only when IsValid
		/// returns true.
		/// </summary>
		internal UserDictionary UserDictionary 
		{
			get
			{
				return this.userDictionary; 
			}
			set
			{
				this.userDictionary = value;
			}
		}

		/// <summary>
		/// Text file to use for a user dictionary (errors to exclude)
		/// </summary>
		internal string UserDictionaryFile 
		{
			get 
			{
				return this.userDictionaryFile;
			}
			set 
			{
				this.userDictionaryFile = value;
			}
		}


		#endregion Properties Internal



		#region Properties Public


		/// <summary>
		/// JavaScript File directory.
		/// </summary>
		[DefaultValue(null)]
		[LocalizedCategory("LC_DirectoriesAndFiles")]
		[LocalizedDescription("LD_WebSpellChecker_P_JavaScriptFileDirectory")]
		public string JavaScriptDirectory
		{
			// Stored in ViewState under "js". RegisterClientScript appends file names directly to
			// this value, so a directory must end with its own separator.
			get
			{
				object tmp = this.ViewState["js"];
				if (tmp == null) 
				{
					return null;
				} 
				else 
				{
					return (string) tmp;
				}		
			}
			set
			{
				this.ViewState["js"]=value;
			}
		}


		/// <summary>
		/// Checker engine.
		/// </summary>
		[DefaultValue(null)]
		[LocalizedCategory("LC_Behavior")]
		[LocalizedDescription("LD_WebSpellCheckerDialog_P_CheckerEngine")]
		[Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
		internal ICheckerEngine CheckerEngine
		{
			get
			{
				// A custom engine must be assigned before CreateChildControls, because
				// RequestValues pushes every option into whichever engine this getter returns at
				// that time.
				if (this.spellChecker == null)
				{
					this.spellChecker = new SpellChecker();
				}

				return this.spellChecker;
			}
			set
			{
				this.spellChecker = value;
			}
		}

		/// <summary>
		/// Set the text that displays when no spelling errors are found.
		/// </summary>
		[PersistenceMode(PersistenceMode.Attribute)]
		[LocalizedCategory("LC_Appearance_Text")]
		[LocalizedDescription("LD_WebSpellCheckerDialog_P_NoErrorsText")]
		[NotifyParentProperty(true)]
		[DesignerSerializationVisibility (DesignerSerializationVisibility.Visible)]
		[DefaultValue("No Spelling Errors In Text.")]
		public string NoErrorsText
		{
			get
			{
				return this._noErrorsText;
			}
			set
			{
				this._noErrorsText = value;
			}
		}

		/// <summary>
		/// Gets or sets the finished text.
		/// </summary>
		[PersistenceMode(PersistenceMode.Attribute)]
		[LocalizedCategory("LC_Appearance_Text")]
		[LocalizedDescription("LD_WebSpellCheckerDialog_P_FinishedText")]
		[NotifyParentProperty(true)]
		[DesignerSerializationVisibility (DesignerSerializationVisibility.Visible)]
		[DefaultValue("The Spelling Check Is Complete.")]
		public string FinishedText
		{
			get
			{
				return this._finishedText;
			}
			set
			{
				this._finishedText = value;
			}
		}

		/// <summary>
		/// Set the text that displays when no suggestions are found.
		/// </summary>
		[PersistenceMode(PersistenceMode.Attribute)]
		[DesignerSerializationVisibility (DesignerSerializationVisibility.Visible)]
		[LocalizedCategory("LC_Appearance_Text")]
		[LocalizedDescription("LD_WebSpellCheckerDialog_P_NoSuggestionsText")]
		[DefaultValue("No Suggestions.")]
		[NotifyParentProperty(true)]
		public string NoSuggestionsText
		{
			get
			{
				return this._noSuggestionsText;
			}
			set
			{
				this._noSuggestionsText = value;
			}
		}

		/// <summary>
		/// Initial texts are read from the localized string resources when the control is
		/// constructed.
		/// </summary>
		private string _noErrorsText = SR.GetString("WebSpellCheckerDialog_NoErrors");
		private string _finishedText = SR.GetString("WebSpellCheckerDialog_SpellCheckComplete");
		private string _noSuggestionsText = SR.GetString("WebSpellCheckerDialog_NoSuggestions");

	
		
		[LocalizedDescription("LD_WebSpellCheckerDialog_P_BadWordStyle")]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[LocalizedCategory("LC_Appearance")]
		[NotifyParentProperty(true)]
		[TypeConverter(typeof(ExpandableObjectConverter))]
		public Style BadWordStyle
		{
			get
			{

				if (this.subObjects == null)
				{
					this.subObjects = new Hashtable();
				}

				// Created on first read and cached in subObjects; InitializeStyle gives it the
				// default class "igspell_" plus the id without "Style", which is igspell_BadWord.
				Style _internalStyle = (Style)this.subObjects[BadWordStyleId];
				if (_internalStyle == null)
				{
					_internalStyle = new Style();
					this.InitializeStyle(BadWordStyleId, _internalStyle);
					this.subObjects[BadWordStyleId] = _internalStyle;

					// A style created after view-state tracking has begun must start tracking
					// itself, or changes made to it from now on would not be saved in view state.
					if (this.IsTrackingViewState)
						((IStateManager)_internalStyle).TrackViewState();
				}

				return _internalStyle;
			}

		}


		/// <summary>
		/// Resets the 'BadWordStyle' back to default value.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetBadWordStyle()
		{
			// Acts only when a Style is stored in ViewState under the BadWordStyleId key; it then
			// resets that style and notifies the designer.
			Style style = ViewState[BadWordStyleId] as Style;
			if ( style != null )
			{
				style.Reset();
				base.UpdateDesigner(BadWordStyleId);

			}

		}

		/// <summary>
		/// Determines whether the 'BadWordStyle' property needs to be serialized.
		/// </summary>
		/// <returns>True if the <b>BadWordStyle</b> property needs to be serialized.
		/// Otherwise, false.</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected bool ShouldSerializeBadWordStyle()
		{
			// Serialization is needed only when a style is stored in ViewState under that key and
			// Style.HasData reports that it holds values.
			Style style = (Style)ViewState[BadWordStyleId] ;
			if (style == null)
				return false;
			return Style.HasData(style);
		}

		/// <summary>
		/// Gets or sets the dictionary to use instead of the default one.
		/// </summary>
		[PersistenceMode(PersistenceMode.Attribute)]
		[LocalizedCategory("LC_Appearance_Text")]
		[LocalizedDescription("LD_WebSpellCheckerDialog_P_OverrideDictionary")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[NotifyParentProperty(true)]
		[DefaultValue("")]
		public string OverrideDictionary
		{
			get
			{
				return _overrideDictionary;
			}
			set
			{
				_overrideDictionary = value;
			}
		}
		#endregion Properties Public




		#region Properties Inherited

		/// <summary>
		/// Do not use. This member is hidden and has no effect.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override string AccessKey
		{
			get { return base.AccessKey; }
			set { base.AccessKey = value; }
		}

		/// <summary>
		/// Do not use. This member is hidden and has no effect.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override string ToolTip
		{
			get { return base.ToolTip; }
			set { base.ToolTip = value; }
		}

		/// <summary>
		/// Do not use. This member is hidden and has no effect.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override short TabIndex 
		{ 
			get { return base.TabIndex; }
			set { base.TabIndex = value; }
		}

		/// <summary>
		/// Do not use. This member is hidden and has no effect.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override bool Enabled 
		{
			get { return base.Enabled; }
			set { base.Enabled = value; }
		}

		/// <summary>
		/// Do not use. This member is hidden and has no effect.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Browsable(false)]
		public override BrowserTarget BrowserTarget 
		{
			get { return base.BrowserTarget; }
			set { base.BrowserTarget = value; }
		}

		/// <summary>
		/// Do not use. This member is hidden and has no effect.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override string CssClass 
		{
			get { return base.CssClass; }
			set { base.CssClass = value; }
		}

		#endregion Properties Inherited


		#region METHODS


		#region OnPreRender

		/// <summary>
		/// OnPreRender.
		/// </summary>
		/// <param name="e">Event parameters.</param>
		protected override void OnPreRender(EventArgs e) 
		{
			// initlaize the app styling at the beginning of the tree rendering
			this.WebAgent.HandleAppStylingPreRender();

			// Invoke the base first because it registers the postback script which needs to be at the bottom of the page.
			base.OnPreRender(e);
			this.RegisterStyleSheet();

			// initlaize the app styling after the base.prerender to ensure the controls are sited and have
			// therir styles fixed up
			this.WebAgent.HandleAppStylingPreRender();
			this.RegisterClientScript();
			// The renderer is created once here; Render also calls EnsureRenderer, so the renderer
			// exists even if only one of the two calls runs.
			this.EnsureRenderer();
		}
		#endregion OnPreRender

		/// <summary>
		/// Chooses and registers the dialog stylesheet. It uses StyleSheetDirectory and
		/// StyleSheetFileName if given, else the CSS file of the app-styling style set, else the
		/// embedded resource inlined as a style block. It returns the resolved path, or the link
		/// markup when a link tag was registered.
		/// </summary>
		internal string RegisterStyleSheet()
		{					
			#region ThemeHack

			// Theme attributes may be posted with the form; they are used
			// where the control itself does not set them.

			NameValueCollection nvc = this.Page != null && this.Page.Request != null? this.Page.Request.Form : null;

			string nvcValue;

			if ( nvc != null )
			{
				nvcValue = nvc.Get( "StyleSetName" );

				// Each posted theme value is used only while the matching property is still empty,
				// so values set on the control take precedence over the form.
				if (string.IsNullOrEmpty(this.StyleSetName) &&!string.IsNullOrEmpty(nvcValue) )
					this.StyleSetName = nvcValue;

				nvcValue = nvc.Get( "StyleSetPath" );

				if (string.IsNullOrEmpty(this.StyleSetPath) &&!string.IsNullOrEmpty(nvcValue) )
					this.StyleSetPath = nvcValue;

				nvcValue = nvc.Get( "ImageDirectory" );

				if (string.IsNullOrEmpty(this.ImageDirectory) &&!string.IsNullOrEmpty(nvcValue) )
					this.ImageDirectory = nvcValue;

				nvcValue = nvc.Get( "EnableAppStyling" );

				// A posted value of exactly "True" gives True, and any other non-empty value
				// except "NotSet" gives False; the form is consulted only while the property is
				// NotSet.
				if ( this.EnableAppStyling == DefaultableBoolean.NotSet && !string.IsNullOrEmpty(nvcValue) && !nvcValue.Equals("NotSet")  )
					this.EnableAppStyling = (nvcValue == "True")? DefaultableBoolean.True : DefaultableBoolean.False;

			}

			#endregion

			// If there's a cssFile passed in, use that
			// If not, use the resource

			string cssFile = this.StyleSheetDirectory + "/" + this.StyleSheetFileName;
			string resName;
			bool fromResource;

			#region AppStyling

			if (this.WebAgent.EnableAppStylingResolved)
			{
				// With app styling on, the path becomes StyleSetPathResolved/style
				// set/SpellChecker CSS file, using the style set named "Default" when none
				// resolves; a path of "/ig_res" with no name gives "/ig_res/Default/" followed by
				// that file name.
				resName = this.WebAgent.StyleSetNameResolved;
				
				if (string.IsNullOrEmpty(resName))
					resName = "Default";

				cssFile = this.StyleSetPathResolved + "/" + resName + "/" + Infragistics.WebUI.Shared.AppStyling.StyleInfoCatalog.GetAppStyleInfo(StyleInfoNames.SpellChecker).CssFileName;
				
			}

			#endregion

			// With both StyleSheetDirectory and StyleSheetFileName empty, the concatenation above
			// is just "/", of length 1. That is treated as no file, so the embedded resource is
			// used.
			if ( cssFile != null && cssFile.Length == 1 )
				cssFile = "";

			fromResource = false;
			if ( cssFile == null || cssFile.Length == 0 )
			{
				fromResource = true;
				// Web resource URL from the assembly; fromResource makes the later step inline the
				// CSS text instead of linking to this URL.
				cssFile = ClientScript.GetWebResourceUrl (this.Page, this.GetType(), "Infragistics.WebUI.WebSpellChecker.ResCss.ig_spellcheckerdialog.css");
			}

			System.Web.UI.Page p = this.Page;

			if ( cssFile != null && cssFile.Length > 0 )
			{
				// sync the folder path with virtual directory name
				string s = cssFile;
				// Splits off the last path segment so that only the folder part is resolved
				// against the virtual directory. For example, "styles/ig.css" gives filename
				// "ig.css" and folder "styles/".
				string [] parts = s.Split( '/' );

				if ( parts.Length == 0 )
					parts = s.Split( '\\' );

				string filename = parts[ parts.Length -1 ];

				string noFile = cssFile;

				if ( (filename != null) && (filename.Length > 0) )
					noFile = cssFile.Replace( filename, "" );

				// ClientScript.ResolveCSSDirectory maps the folder, and the file name is
				// re-attached unchanged.
				cssFile = ClientScript.ResolveCSSDirectory( noFile, this ) + filename;

			}


			if ( cssFile != null && cssFile.Length > 0 )
			{
				if ( fromResource )
				{
					// The embedded stylesheet is read in full, and its placeholders are replaced
					// with web resource URLs for the embedded background and button images.
					Stream strm = this.GetType().Assembly.GetManifestResourceStream("Infragistics.WebUI.WebSpellChecker.ResCss.ig_spellcheckerdialog.css");
					StreamReader tr = new StreamReader(strm);
					string cssText = tr.ReadToEnd();
					tr.Close();
					
					cssText = cssText.Replace( "WRAPPER_CSS_URL", ClientScript.GetWebResourceUrl( this.Page,this.GetType(), "Infragistics.WebUI.WebSpellChecker.Images.page_bg.jpg" ) );						
					cssText = cssText.Replace("BUTTON_CSS_URL", ClientScript.GetWebResourceUrl( this.Page, this.GetType(), "Infragistics.WebUI.WebSpellChecker.Images.button_bg.jpg" ) );						
					cssText = cssText.Replace("BUTTON_HOVER_CSS_URL", ClientScript.GetWebResourceUrl( this.Page, this.GetType(), "Infragistics.WebUI.WebSpellChecker.Images.button_hover.jpg" ) );						
																										
					// Registered as an inline style block under a fixed key, so several dialogs on
					// one page add it only once.
					this.Page.RegisterClientScriptBlock("WebSpellCheckerDialog_CSS_LINK","<style type='text/css'>" + cssText + "</style>");

				} else if ( !this.WebAgent.EnableAppStylingResolved )
				{
					// A link tag is registered only without app styling; with app styling on and a
					// file path chosen, nothing is registered here and the resolved path is only
					// returned.
					cssFile = "<link href=\"" + cssFile + "\" type=\"text/css\" rel=\"stylesheet\" />";
					string key = string.Format(CultureInfo.InvariantCulture, "{0}_css", typeof(WebSpellCheckerDialog).Name);
					// The key is built from the type name as "WebSpellCheckerDialog_css", so the
					// link is also registered once per page.
					p.ClientScript.RegisterClientScriptBlock(typeof(WebSpellCheckerDialog), key, cssFile, false);
				}
			}

			return cssFile;
		}


		/// <summary>
		/// Registers the client script.
		/// </summary>
		internal string RegisterClientScript()
		{
			// Builds markup for two script tags, first the shared script and then the dialog
			// script. The dialog script is resolved from JS_ResourcePath together with a path that
			// stays empty unless JavaScriptDirectory is set.
			string strResourcePath = "";
			
			strResourcePath = JS_ResourcePath; 

			System.Text.StringBuilder sb = new System.Text.StringBuilder();
			sb.Append("<script src='");

			string strFullPath = "";

			// With JavaScriptDirectory "/js/", the path becomes "/js/ig_shared.js"; the file name
			// is appended without inserting a separator.
			if (JavaScriptDirectory != null && JavaScriptDirectory.Length > 0)
				strFullPath = JavaScriptDirectory + JS_CommonFileName;

			// An empty path leaves the choice of location to RegisterCommonScriptResource.
			sb.Append(Infragistics.WebUI.Shared.Util.ClientScript.RegisterCommonScriptResource(this, this.Page, strFullPath));

			sb.Append("' type='text/javascript'></script> <script src='");
			strFullPath = "";

			if (JavaScriptDirectory != null && JavaScriptDirectory.Length > 0)
				strFullPath = JavaScriptDirectory + JS_FileName;

			sb.Append(Infragistics.WebUI.Shared.Util.ClientScript.ResolveAndRegisterClientScriptInclude("",
				strResourcePath,
				strFullPath,
				JS_FileName,
				this,
				this.GetType().Name,
				typeof(WebSpellCheckerDialog)));

			sb.Append("' type='text/javascript'></script>");
			return sb.ToString();
		}

		#region WebSpellCheckerDialogRenderer

		/// <summary>
		/// Created by EnsureRenderer and used by Render and GetStyleString.
		/// </summary>
		WebSpellCheckerDialogRenderer renderer = null;

		/// <summary>
		/// Creates the renderer if it does not exist yet.
		/// </summary>
		protected void EnsureRenderer()
		{
			// Creates the renderer at most once per control instance; later calls keep the first
			// one.
			if (this.renderer == null)
				this.renderer = new WebSpellCheckerDialogRenderer(this);
		}

		/// <summary>
		/// Render method.
		/// </summary>
		/// <param name="writer">Html text writer object.</param>
		protected override void Render(System.Web.UI.HtmlTextWriter writer)
		{
			// Child controls must exist before EnsureControlsExist and base.Render work on them.
			this.EnsureChildControls();
			
			if (!this.IsDesignMode)
			{
				this.EnsureRenderer();
				// The spell check runs here at render time, after CreateChildControls has read
				// every posted option and the text into the engine.
				this.GetBadWords();

                // start the rendering tree
				writer = WebAgent.HandleInitRender(writer);

				// start app styling rednering.
				this.WebAgent.HandleAppStylingRender(writer);

				// Outside design mode this condition always holds, so template and default
				// controls are reconciled on every live render.
				if (this.Template != null || !this.IsDesignMode)
				{
					this.EnsureControlsExist();
				}

				// Child markup is written inside the app-styling pass that is opened above and
				// closed by HandlePostRender; the creation string follows after it.
				base.Render(writer);

				// end the rendering tree
				this.WebAgent.HandlePostRender();
							
				writer.Write(renderer.RenderControlCreateString("WebSpellCheckerDialog"));
			}
			else
			{
				// In design mode the controls are reconciled only when a template is set;
				// otherwise the default structure is rendered as built.
				if (this.Template != null || !this.IsDesignMode)
				{
					this.EnsureControlsExist();
				}

				base.Render(writer);
			}
		}
		#endregion WebSpellCheckerDialogRenderer

		
		#region CreateChildControls

		/// <summary>
		/// Assigns CSS classes to all twelve child controls: from WebAgent.GetStyleClassString
		/// indexes when app styling is on, otherwise from fixed igspell_ names.
		/// </summary>
		private void EnsureClassNames()
		{
			if ( this.WebAgent.EnableAppStylingResolved )
			{
				this._wrapperDiv.Attributes.Add("class", this.WebAgent.GetStyleClassString(0));
				// Each button combines the class at index 2 with one index of its own, the same
				// two-class pattern that igspell_button plus a button-specific name follows below.
				this._addButton.Attributes.Add("class", this.WebAgent.GetStyleClassString(2) +" "+ this.WebAgent.GetStyleClassString(8));
				this._changeButton.Attributes.Add("class", this.WebAgent.GetStyleClassString(2) +" "+ this.WebAgent.GetStyleClassString(5) );
				this._changeAllButton.Attributes.Add("class", this.WebAgent.GetStyleClassString(2) +" "+ this.WebAgent.GetStyleClassString(6));
				this._ignoreButton.Attributes.Add("class", this.WebAgent.GetStyleClassString(2) +" "+ this.WebAgent.GetStyleClassString(3));
				this._ignoreAllButton.Attributes.Add("class", this.WebAgent.GetStyleClassString(2) +" "+ this.WebAgent.GetStyleClassString(4));
				this._finishButton.Attributes.Add("class", this.WebAgent.GetStyleClassString(2) +" "+ this.WebAgent.GetStyleClassString(7));
				this._suggestionsBox.Attributes.Add("class", this.WebAgent.GetStyleClassString(10) );
				this._suggestionsLabel.Attributes.Add("class", this.WebAgent.GetStyleClassString(11) + " " + this.WebAgent.GetStyleClassString(13));
				this._changeToLabel.Attributes.Add("class", this.WebAgent.GetStyleClassString(11) + " " + this.WebAgent.GetStyleClassString(12));
				this._changeToBox.Attributes.Add("class", this.WebAgent.GetStyleClassString(9));
				this._documentTextPanel.Attributes.Add("class", this.WebAgent.GetStyleClassString(1));

				// Returning here keeps the fixed class names from also being added when app
				// styling is on.
				return;
			}

			this._wrapperDiv.Attributes.Add("class", "igspell_Wrapper");
			this._addButton.Attributes.Add("class", "igspell_button igspell_addButton");			
			this._changeButton.Attributes.Add("class", "igspell_button igspell_changeButton");			
			this._changeAllButton.Attributes.Add("class", "igspell_button igspell_changeAllButton");
			this._ignoreButton.Attributes.Add("class", "igspell_button igspell_ignoreButton");
			this._ignoreAllButton.Attributes.Add("class", "igspell_button igspell_ignoreAllButton");
			this._finishButton.Attributes.Add("class", "igspell_button igspell_finishButton");
			this._suggestionsBox.Attributes.Add("class", "igspell_suggestions");
			this._suggestionsLabel.Attributes.Add("class", "igspell_label igspell_suggestionsLabel");
			this._changeToLabel.Attributes.Add("class", "igspell_label igspell_changeToLabel");
			this._changeToBox.Attributes.Add("class", "igspell_changeToBox");
			this._documentTextPanel.Attributes.Add("class", "igspell_documentTextPanel");
		}

		/// <summary>
		/// Create the default control structure
		/// </summary>
		private void CreateDefaultStructure()
		{
			// The order of adding sets the order of the elements inside the wrapper div in the
			// output.
			this._wrapperDiv.Controls.Add(this._documentTextPanel); 
			this._wrapperDiv.Controls.Add(this._changeToLabel); 
			this._wrapperDiv.Controls.Add(this._changeToBox); 
			this._wrapperDiv.Controls.Add(this._suggestionsBox); 
			this._wrapperDiv.Controls.Add(this._suggestionsLabel); 
			this._wrapperDiv.Controls.Add(this._ignoreButton); 
			this._wrapperDiv.Controls.Add(this._ignoreAllButton); 
			this._wrapperDiv.Controls.Add(this._addButton); 
			// Use the function which sets required style attributes
			this.ResolveShowAddButton(this._addButton);
			this._wrapperDiv.Controls.Add(this._changeButton);
			this._wrapperDiv.Controls.Add(this._changeAllButton); 
			this._wrapperDiv.Controls.Add(this._finishButton);
			this.Controls.Add(this._wrapperDiv);

			// Classes are set last, once every default control is in place.
			this.EnsureClassNames();
		}

		/// <summary>
		/// Check the children of any user defined template
		/// and delcare the subcontrol variables
		/// </summary>
		private void EnsureControlsExist()
		{
			// Classes are applied both before and after the lookups; the second pass covers
			// template controls that replace the default fields below.
			this.EnsureClassNames();

			Control c = null;

			// Each child is looked up by its fixed ID. A control found in the template replaces
			// the default field; otherwise the default instance is added directly to this control.
			// The wrapper also accepts a control with ID "Div1".
			if ( (c = this.FindControl( this.wrapperId )) == null )
			{
				if ( (c = this.FindControl( "Div1" )) == null )
				{
					this.Controls.Add(this._wrapperDiv);
				}
				else
				{
					this._wrapperDiv = (HtmlGenericControl)c;
				}
			}
			else
			{
				this._wrapperDiv = (HtmlGenericControl)c; 
			}
			
			if ( (c = this.FindControl( this.changeAllButtonId )) == null )
			{
				this.Controls.Add(this._changeAllButton);
			}
			else
			{
				this._changeAllButton = (HtmlButton)c;
			}
			
			if ( (c = this.FindControl( this.changeButtonId )) == null )
			{
				this.Controls.Add(this._changeButton);
			}
			else
			{
				this._changeButton = (HtmlButton)c;
			}

			if ( (c = this.FindControl( this.changeToBoxId )) == null )
			{
				this.Controls.Add(this._changeToBox);
			}
			else
			{
				this._changeToBox = (HtmlInputText)c;
			}

			if ( (c = this.FindControl( this.documentTextPanelId )) == null )
			{
				this.Controls.Add(this._documentTextPanel);
			}
			else
			{
				this._documentTextPanel = (HtmlGenericControl)c;
			}

			if ( (c = this.FindControl( this.ignoreButtonId )) == null )
			{
				this.Controls.Add(this._ignoreButton);
			}
			else
			{
				this._ignoreButton = (HtmlButton)c;
			}
			
			if ( (c = this.FindControl( this.ignoreAllButtonId )) == null )
			{
				this.Controls.Add(this._ignoreAllButton);
			}
			else
			{
				this._ignoreAllButton = (HtmlButton)c;
			}

			if ( (c = this.FindControl( this.suggestionsBoxId )) == null )
			{
				this.Controls.Add(this._suggestionsBox);
			}
			else
			{
				this._suggestionsBox = (HtmlSelect)c;
			}

			if ( (c = this.FindControl( this.finishButtonId )) == null )
			{
				this.Controls.Add(this._finishButton);
			}
			else
			{
				this._finishButton = (HtmlButton)c;
			}

			// The two labels are taken from the template when present, but are never added when
			// missing.
			if ( (c = this.FindControl( this.changeToLabelId )) != null )
			{
				this._changeToLabel = (HtmlGenericControl)c;
			}

			if ( (c = this.FindControl( this.suggestionsLabelId )) != null )
			{
				this._suggestionsLabel = (HtmlGenericControl)c;
			}

			// A template Add button always receives its visibility styles; without one, the
			// default button is added only when ResolveShowAddButton returns true.
			if ( (c = this.FindControl( this.addButtonId )) != null )
			{
				this.ResolveShowAddButton((HtmlButton)c);
			}
			else if ( this.ResolveShowAddButton() )
			{
				this.Controls.Add(this._addButton);
			}

			
			this.EnsureClassNames();

		}
		// Extracted the code into a new function
		internal void ResolveShowAddButton(HtmlButton c)
		{
			// first set the plblic member
			this._addButton = c;

			// now resolve the visibility based on set properties
			if ( false == this.ResolveShowAddButton())
			{
				// Hidden keeps the button's space with visibility:hidden, and None removes it from
				// layout with display:none. NotSet reaches this branch only outside design mode
				// without a user dictionary file, and gets both styles.
				if ( ShowButton.Hidden == this.ShowAddButton )
					c.Style.Add("visibility", "hidden");
				else if (ShowButton.None == this.ShowAddButton)					
					c.Style.Add("display", "none");
				else
				{
					c.Style.Add("display", "none");
					c.Style.Add("visibility", "hidden");
				}
			}
			else
			{
				// Empty values clear any earlier hiding styles, so the button shows.
				c.Style.Add("visibility", "");
				c.Style.Add("display", "");
			}
		}

		/// <summary>
		/// Returns false for None or Hidden and true for Visible; for NotSet it returns true only
		/// in design mode or when userDictionaryFile is non-empty.
		/// </summary>
		internal bool ResolveShowAddButton()
		{
			if ( this.ShowAddButton == ShowButton.None || this.ShowAddButton == ShowButton.Hidden )
				return false;

			// resolve visibility based on the usr dictionary file - 
			// i.e. If the user dictionary is set then show it otherwise don't as the user
			// cannot save anything
			if ( this.ShowAddButton == ShowButton.Visible ||
				( this.IsDesignMode || (this.userDictionaryFile != null && this.userDictionaryFile.Length > 0 ) ) )
				return true;

			return false;
		}
		#region CreateChildControls

		/// <summary>
		/// Create child controls.
		/// </summary>
		protected override void CreateChildControls()
		{
			// Posted options and text are read before the children are built, so
			// userDictionaryFile is already known when the Add button's visibility is resolved.
			if ( !this.IsDesignMode )
				this.RequestValues();

			if ( this.Template == null )
			{
				// Existing children are cleared so that a repeated call does not add the default
				// structure twice.
				if (this.Controls.Count > 0)
					this.Controls.Clear();

				this.CreateDefaultStructure();
			}
			else
			{
				// With a template, its controls are kept and only the missing pieces are supplied.
				this.EnsureControlsExist();
			}
		
			base.CreateChildControls();
	
		}


		#endregion CreateChildControls

		#endregion CreateChildControls


		#region RequestValues

		/// <summary>
		/// Requests the Query String Data.
		/// </summary>
		private void RequestValues()
		{
			// Every option follows one pattern: a posted form field overrides the SpellOptions
			// value, then the resulting value, posted or default, is pushed into the engine.
			// Boolean fields count as true only when they equal "true" ignoring case; any other
			// posted value gives false.
			if  (this.Page.Request.Form.Get("SuggestionsMethod") != null) 
			{
				// Enum.Parse ignores case here; an unknown name throws ArgumentException.
				this.SpellOptions.SuggestionsMethod = (SuggestionsMethod)System.Enum.Parse(typeof(SuggestionsMethod), 
					this.Page.Request.Form.Get("SuggestionsMethod"), true);
			} 
			// Pushed even when nothing was posted, so the engine always receives the current
			// SpellOptions value.
			this.CheckerEngine.SetSuggestionsMethod(this.SpellOptions.SuggestionsMethod);

			if (this.Page.Request.Form.Get("AllowCapitalizedWords") != null) 
			{
				this.SpellOptions.PerformanceOptions.AllowCapitalizedWords = (this.Page.Request.Form.Get("AllowCapitalizedWords").ToLower().Equals("true"));
			} 
			this.CheckerEngine.SetAllowCapitalizedWords(this.SpellOptions.PerformanceOptions.AllowCapitalizedWords);

			if  (this.Page.Request.Form.Get("AllowXML") != null) 
			{
				this.SpellOptions.AllowXML = (this.Page.Request.Form.Get("AllowXML").ToLower().Equals("true"));
			} 
			// Set before the text is read below, so the Text getter already converts HTML entities
			// when AllowXML is true.
			this.CheckerEngine.AllowXML = this.SpellOptions.AllowXML;

			if (this.Page.Request.Form.Get("CheckHyphenatedText") != null) 
			{
				this.SpellOptions.CheckHyphenatedText = (this.Page.Request.Form.Get("CheckHyphenatedText").ToLower().Equals("true"));
			} 
			this.CheckerEngine.CheckHyphenatedText = this.SpellOptions.CheckHyphenatedText;

			if  ((this.Page.Request.Form.Get("LanguageParser") != null) 
				&& !this.Page.Request.Form.Get("LanguageParser").Equals("")) 
			{
				// This parse is case-sensitive, unlike the SuggestionsMethod parse, and an empty
				// field keeps the current parser.
				this.SpellOptions.LanguageParser = (LanguageType)Enum.Parse(LanguageType.English.GetType(), this.Page.Request.Form.Get("LanguageParser"));
			} 
			this.CheckerEngine.LanguageParser = this.SpellOptions.LanguageParser;

			if (this.Page.Request.Form.Get("ConsiderationRange") != null) 
			{
				// Int32.Parse throws FormatException for a non-numeric value. The range reaches
				// the engine only when greater than 1, so 0 or 1 leaves the engine's own setting
				// in place.
				this.SpellOptions.PerformanceOptions.ConsiderationRange = Int32.Parse(this.Page.Request.Form.Get("ConsiderationRange"));
			} 
			if (this.SpellOptions.PerformanceOptions.ConsiderationRange > 1) 
			{
				this.CheckerEngine.SetConsiderationRange(this.SpellOptions.PerformanceOptions.ConsiderationRange);
			}

			if  (this.Page.Request.Form.Get("SeparateHyphenWords") != null) 
			{
				this.SpellOptions.SeparateHyphenWords = (this.Page.Request.Form.Get("SeparateHyphenWords").ToLower().Equals("true"));
			} 
			this.CheckerEngine.SetSeparateHyphenWords(this.SpellOptions.SeparateHyphenWords);

			if  (this.Page.Request.Form.Get("SuggestSplitWords") != null) 
			{
				this.SpellOptions.PerformanceOptions.SuggestSplitWords = (this.Page.Request.Form.Get("SuggestSplitWords").ToLower().Equals("true"));
			} 
			this.CheckerEngine.SuggestSplitWords = this.SpellOptions.PerformanceOptions.SuggestSplitWords;

			if  (this.Page.Request.Form.Get("CheckCompoundWords") != null) 
			{
				this.SpellOptions.PerformanceOptions.CheckCompoundWords = (this.Page.Request.Form.Get("CheckCompoundWords").ToLower().Equals("true"));
			} 
			this.CheckerEngine.CheckCompoundWords = this.SpellOptions.PerformanceOptions.CheckCompoundWords;

			if  (this.Page.Request.Form.Get("AllowWordsWithDigits") != null) 
			{
				this.SpellOptions.AllowWordsWithDigits = (this.Page.Request.Form.Get("AllowWordsWithDigits").ToLower().Equals("true"));
			} 
			this.CheckerEngine.AllowWordsWithDigits = this.SpellOptions.AllowWordsWithDigits;

			if  (this.Page.Request.Form.Get("AllowMixedCase") != null) 
			{
				this.SpellOptions.AllowMixedCase = (this.Page.Request.Form.Get("AllowMixedCase").ToLower().Equals("true"));
			} 
			this.CheckerEngine.AllowMixedCase = this.SpellOptions.AllowMixedCase;

			if  (this.Page.Request.Form.Get("AllowCaseInsensitiveSuggestions") != null) 
			{
				this.SpellOptions.AllowCaseInsensitiveSuggestions = (this.Page.Request.Form.Get("AllowCaseInsensitiveSuggestions").ToLower().Equals("true"));
			} 
			this.CheckerEngine.AllowCaseInsensitiveSuggestions = this.SpellOptions.AllowCaseInsensitiveSuggestions;
			
			if  (this.Page.Request.Form.Get("IncludeUserDictionaryInSuggestions") != null) 
			{
				this.SpellOptions.IncludeUserDictionaryInSuggestions = (this.Page.Request.Form.Get("IncludeUserDictionaryInSuggestions").ToLower().Equals("true"));
			} 
			this.CheckerEngine.SetIncludeUserDictionaryInSuggestions(this.SpellOptions.IncludeUserDictionaryInSuggestions);


			if ((this.Page.Request.Form.Get("SplitWordThreshold") != null)) 
			{
				// Unlike ConsiderationRange, this value is passed to the engine with no range
				// check.
				this.SpellOptions.PerformanceOptions.SplitWordThreshold = Int32.Parse(this.Page.Request.Form.Get("SplitWordThreshold"));
			} 
			this.CheckerEngine.SplitWordThreshold = this.SpellOptions.PerformanceOptions.SplitWordThreshold;

			// The form value is URL-decoded a second time and trimmed, and HttpUtility.UrlDecode
			// turns a bare "+" into a space. For example, a form value "C%252B" decodes to "C%2B",
			// which GetBadWords checks as "C+".
			this.Text = this.Page.Request.Form.Get("textToCheck");
			this.Text = HttpUtility.UrlDecode(this.Text, System.Text.Encoding.Default).Trim();
			// fix for plusses - reverts %252B to %2B
			this.Text = this.Text.Replace("%252B", "%2B");        

			// Both dictionary paths come from the form, so each is kept only when it resolves
			// inside the application folder; otherwise PathInsideApplication returns "" and the
			// dictionary is not set.
			this.UserDictionaryFile = this.PathInsideApplication(this.Page.Request.Form.Get("UserDictionaryFile"));

			// A missing field becomes empty, so the Equals call below is never made on null.
			if (this.UserDictionaryFile == null)
				this.userDictionaryFile = "";

			if (!this.UserDictionaryFile.Equals(""))
			{
				this.CheckerEngine.SetUserDictionary(this.UserDictionaryFile);
			}

			// An assigned UserDictionary object is applied after the file path, and only when
			// IsValid reports true.
			if (this.UserDictionary != null && this.UserDictionary.IsValid())
			{
				this.CheckerEngine.SetUserDictionary(this.UserDictionary);
			}

			if ((this.Page.Request.Form.Get("WebSpellCheckerId") != null) && !this.Page.Request.Form.Get("WebSpellCheckerId").Equals(""))
			{
				// Otherwise the id set earlier on the control is kept.
				this.webSpellCheckerId = this.Page.Request.Form.Get("WebSpellCheckerId");
			}

			// Unlike WebSpellCheckerId, this is overwritten on every request and becomes null when
			// the field is absent.
			this.TextComponentId = this.Page.Request.Form.Get("TextComponentId");



			// The OverrideDictionary property wins; the posted Dictionary field is used only when
			// the property is empty.
			string overrideDictionary = this.OverrideDictionary;

			if (overrideDictionary == null || overrideDictionary.Length == 0)
			{
				overrideDictionary = this.PathInsideApplication(this.Page.Request.Form.Get("Dictionary"));
			}

			// When no dictionary was set or posted, processing ends here and userDictionaryFile is
			// cleared. An empty string, such as from a path outside the application, keeps the
			// engine's current dictionary.
			if (overrideDictionary == null)
			{
				this.userDictionaryFile = "";
				return;
			}
                    
			if (!overrideDictionary.Equals(""))
			{
				// A new DictFile replaces the engine's dictionary for this request.
				CheckerEngine.DictFile = new DictFile(overrideDictionary);
			}
		}

		/// <summary>
		/// Returns a posted server file path when it lies inside the application's folder,
		/// an empty string when it leaves it, and null when nothing was posted.
		/// </summary>
		private string PathInsideApplication(string postedPath)
		{
			// Null and empty values are returned as given.
			if (postedPath == null || postedPath.Length == 0)
				return postedPath;

			string appFolder = Path.GetFullPath(this.Page.Request.PhysicalApplicationPath);
			// The trailing separator keeps sibling folders from matching the prefix. For an
			// application at C:\site the folder becomes C:\site\, so C:\site2\words.dic does not
			// pass.
			if (!appFolder.EndsWith(Path.DirectorySeparatorChar.ToString()))
				appFolder += Path.DirectorySeparatorChar;

			// Path.GetFullPath resolves relative parts such as ".." before the case-insensitive
			// comparison; a relative posted path is resolved against the process's current
			// directory.
			if (!Path.GetFullPath(postedPath).StartsWith(appFolder, StringComparison.OrdinalIgnoreCase))
				return "";

			// The posted string itself is returned, not its full form.
			return postedPath;
		}


		#endregion RequestValues

		/// <summary>
		/// Gets the bad words.
		/// </summary>
		private void GetBadWords()
		{
			// Remaining "%2B" sequences become plus signs before checking.
			string _text = this.Text.Replace("%2B","+");

			CheckerEngine.Check(_text);

			BadWord badWord = null;

			// The engine is read with NextBadWord until it returns null. FindSuggestions takes no
			// argument and is called right after each NextBadWord, so the two calls must stay
			// paired in this order.
			while ((badWord = CheckerEngine.NextBadWord()) != null)
			{
				badWord.Suggestions = CheckerEngine.FindSuggestions();
				this.BadWords.Add(badWord);
			}
			
		}

		/// <summary>
		/// Releases the license and the resources of the control.
		/// </summary>
		public override void Dispose()
		{
			// The license is disposed and the field cleared, so a second Dispose call skips it.
			if (this.license != null)
				this.license.Dispose();

			this.license = null;
			base.Dispose();
		}

		#region Child Controls

		#region Private Vars

		/// <summary>
		/// Fixed IDs assigned to the default controls in the constructor and used by
		/// EnsureControlsExist to find matching controls in a user template.
		/// </summary>
		internal String addButtonId = "addButton";
		internal String ignoreButtonId = "ignoreButton";
		internal String ignoreAllButtonId = "ignoreAllButton";
		internal String changeButtonId = "changeButton";
		internal String changeAllButtonId = "changeAllButton";
		internal String finishButtonId = "finishButton";
		internal String changeToLabelId = "changeToLabel";
		internal String suggestionsLabelId = "suggestionsLabel";
		internal String changeToBoxId = "changeToBox";
		internal String documentTextPanelId = "documentTextPanel";
		internal String suggestionsBoxId = "suggestions";
		internal String wrapperId = "wrapper";

		/// <summary>
		/// Default child instances; EnsureControlsExist swaps in template controls that carry the
		/// same IDs.
		/// </summary>
		internal HtmlButton _ignoreAllButton = new HtmlButton();
		internal HtmlButton _ignoreButton = new HtmlButton();
		internal HtmlButton _changeButton = new HtmlButton();
		internal HtmlButton _changeAllButton = new HtmlButton();
		internal HtmlButton _finishButton = new HtmlButton();
		internal HtmlButton _addButton = new HtmlButton();
		internal HtmlGenericControl _changeToLabel = new HtmlGenericControl("span");
		internal HtmlGenericControl _suggestionsLabel = new HtmlGenericControl("span");
		internal HtmlInputText _changeToBox = new HtmlInputText();
		internal HtmlSelect _suggestionsBox = new HtmlSelect();
		internal HtmlGenericControl _documentTextPanel = new HtmlGenericControl("div");
		internal HtmlGenericControl _wrapperDiv = new HtmlGenericControl("div");

		#endregion Private Vars

		private void updateUIText()
		{
		}

		#region Construction

		/// <summary>
		/// Creates the dialog with its default child controls.
		/// </summary>
		public WebSpellCheckerDialog()
		{
			// Button and label captions come from the localized string resources.
			this._changeToLabel.InnerHtml  = SR.GetString("WebSpellCheckerDialog_ChangeToLabel");
			this._suggestionsLabel.InnerHtml = SR.GetString("WebSpellCheckerDialog_SuggestionsLabel");
			this._addButton.InnerHtml      = SR.GetString("WebSpellCheckerDialog_AddButton");
			this._ignoreButton.InnerHtml   = SR.GetString("WebSpellCheckerDialog_IgnoreButton");
			this._ignoreAllButton.InnerHtml = SR.GetString("WebSpellCheckerDialog_IgnoreAllButton");
			this._changeButton.InnerHtml   = SR.GetString("WebSpellCheckerDialog_ChangeButton");
			this._changeAllButton.InnerHtml = SR.GetString("WebSpellCheckerDialog_ChangeAllButton");
			this._finishButton.InnerHtml   = SR.GetString("WebSpellCheckerDialog_FinishButton");

			// The suggestions list is a single-selection list box six rows tall.
			this._suggestionsBox.Multiple = false;
			this._suggestionsBox.Size = 6;

			// The IDs match the id fields, so the template lookups in EnsureControlsExist find the
			// same names.
			this._addButton.ID = this.addButtonId;
			this._ignoreButton.ID = this.ignoreButtonId;
			this._ignoreAllButton.ID = this.ignoreAllButtonId;
			this._changeButton.ID = this.changeButtonId;
			this._changeAllButton.ID = this.changeAllButtonId;
			this._finishButton.ID = this.finishButtonId;
			this._changeToLabel.ID = this.changeToLabelId;
			this._suggestionsLabel.ID = this.suggestionsLabelId;
			this._changeToBox.ID = this.changeToBoxId;
			this._documentTextPanel.ID = this.documentTextPanelId;
			this._suggestionsBox.ID = this.suggestionsBoxId; 
			this._wrapperDiv.ID = this.wrapperId; 

			// the dafult values for the control
			this.Width		 = 360;  
			this.Height		 = 400;

			// licensing
			license = System.ComponentModel.LicenseManager.Validate(typeof(WebSpellCheckerDialog), this) as Shared.UltraLicense;			
		}
		
		#endregion Construction

		#endregion Child Controls

		#endregion METHODS
	}
	#endregion WebSpellCheckerDialog
}
