using System;

namespace Infragistics.Web.UI.EditorControls
{
	using System.ComponentModel;
	using System.Reflection;
	using System.Web.UI;
	
	using Infragistics.Web.UI;
	using Infragistics.Web.UI.Framework;
	
	
	/// <summary>
	/// CSS classes used by the file upload control on the client.
	/// </summary>
	public class FileUploadCSS : ClientObjectBase
	{
		#region Private Members
		/// <summary>
		/// Each of these strings is the key passed to GetValue and SetValue for one property. They
		/// must stay distinct, or two properties would read and write the same value.
		/// </summary>
		private string clearClass_PROP = "fc0";
		private string startupBrowseButtonClasses_PROP = "fc1";
		private string baseClass_PROP = "fc2";
		private string fileUploadClasses_PROP = "fc3";
		private string multipleDialogClasses_PROP = "fc4";
		private string singleDialogClass_PROP = "fc5";
		private string browseButtonClass_PROP = "fc6";
		private string containerClass_PROP = "fc7";

		private string uploadProgressClass_PROP = "fc8";
		private string progressBarUploadClass_PROP = "fc9";
		private string summaryProgressBarClass_PROP = "fca";
		private string summaryProgressContainerClass_PROP = "fcb";
		private string summaryProgressbarLabelClass_PROP = "fcc";
		private string progressBarFileNameClass_PROP = "fcd";
		private string progressBarFileSizeClass_PROP = "fce";
		private string progressBarInnerHTMLContainerClass_PROP = "fcf";

		private string summaryInformationContainerClass_PROP = "fcg";
		private string summaryUploadedFilesLabelClass_PROP = "fch";
		private string summaryShowHideDetailsButtonClass_PROP = "fci";

		private string hiddenClass_PROP = "fcj";

		#endregion //Private Members

		/// <summary>
		/// Gets or sets the CSS class used to clear floating elements
		/// </summary>
		[LocalizedDescription("LD_P_UF_CC_")]
		[DefaultValue("")]
		[NotifyParentProperty( true )]
		public string ClearClass 
		{
			// Returns "" when unset, which matches the DefaultValue("") attribute, so a value of
			// "" is treated as the default.
			get
			{
				return GetValue( clearClass_PROP, "" );
			}
			set
			{
				SetValue( clearClass_PROP, value);
			}
		}	

		/// <summary>
		/// Gets or sets the CSS class used for hidden elements
		/// </summary>
		[LocalizedDescription("LD_P_UF_CC_")]
		[DefaultValue("")]
		[NotifyParentProperty( true )]
		public string HiddenClass 
		{
			get
			{
				return GetValue( hiddenClass_PROP, "" );
			}
			set
			{
				SetValue( hiddenClass_PROP, value);
			}
		}	

		/// <summary>
		/// Gets or sets the CSS classes of the startup browse button
		/// </summary>
		[LocalizedDescription("LD_P_UF_CC_")]
		[DefaultValue("")]
		[NotifyParentProperty( true )]
		public string StartupBrowseButtonClasses 
		{
			get
			{
				return GetValue( startupBrowseButtonClasses_PROP, "" );
			}
			set
			{
				SetValue( startupBrowseButtonClasses_PROP, value);
			}
		}	

		/// <summary>
		/// Gets or sets the base CSS class of the control
		/// </summary>
		[LocalizedDescription("LD_P_UF_CC_")]
		[DefaultValue("")]
		[NotifyParentProperty( true )]
		public string BaseClass 
		{
			get
			{
				return GetValue( baseClass_PROP, "" );
			}
			set
			{
				SetValue( baseClass_PROP, value);
			}
		}	

		/// <summary>
		/// Gets or sets the CSS classes of the file upload element
		/// </summary>
		[LocalizedDescription("LD_P_UF_CC_")]
		[DefaultValue("")]
		[NotifyParentProperty( true )]
		public string FileUploadClasses 
		{
			get
			{
				return GetValue( fileUploadClasses_PROP, "" );
			}
			set
			{
				SetValue( fileUploadClasses_PROP, value);
			}
		}

		/// <summary>
		/// Gets or sets the CSS classes of the multiple upload dialog
		/// </summary>
		[LocalizedDescription("LD_P_UF_CC_")]
		[DefaultValue("")]
		[NotifyParentProperty( true )]
		public string MultipleDialogClasses 
		{
			get
			{
				return GetValue( multipleDialogClasses_PROP, "" );
			}
			set
			{
				SetValue( multipleDialogClasses_PROP, value);
			}
		}

		/// <summary>
		/// Gets or sets the CSS class of the single upload dialog
		/// </summary>
		[LocalizedDescription("LD_P_UF_CC_")]
		[DefaultValue("")]
		[NotifyParentProperty( true )]
		public string SingleDialogClass 
		{
			get
			{
				return GetValue( singleDialogClass_PROP, "" );
			}
			set
			{
				SetValue( singleDialogClass_PROP, value);
			}
		}
		
		/// <summary>
		/// Gets or sets the CSS class of the browse button
		/// </summary>
		[LocalizedDescription("LD_P_UF_CC_")]
		[DefaultValue("")]
		[NotifyParentProperty( true )]
		public string BrowseButtonClass 
		{
			get
			{
				return GetValue( browseButtonClass_PROP, "" );
			}
			set
			{
				SetValue( browseButtonClass_PROP, value);
			}
		}	

		/// <summary>
		/// Gets or sets the CSS class of the container
		/// </summary>
		[LocalizedDescription("LD_P_UF_CC_")]
		[DefaultValue("")]
		[NotifyParentProperty( true )]
		public string ContainerClass 
		{
			get
			{
				return GetValue( containerClass_PROP, "" );
			}
			set
			{
				SetValue( containerClass_PROP, value);
			}
		}

		/// <summary>
		/// Gets or sets the CSS class of the upload progress area
		/// </summary>
		[LocalizedDescription("LD_P_UF_CC_")]
		[DefaultValue("")]
		[NotifyParentProperty( true )]
		public string UploadProgressClass 
		{
			get
			{
				return GetValue( uploadProgressClass_PROP, "" );
			}
			set
			{
				SetValue( uploadProgressClass_PROP, value);
			}
		}	

		/// <summary>
		/// Gets or sets the CSS class of the upload progress bar
		/// </summary>
		[LocalizedDescription("LD_P_UF_CC_")]
		[DefaultValue("")]
		[NotifyParentProperty( true )]
		public string ProgressBarUploadClass 
		{
			get
			{
				return GetValue( progressBarUploadClass_PROP, "" );
			}
			set
			{
				SetValue( progressBarUploadClass_PROP, value);
			}
		}

		/// <summary>
		/// Gets or sets the CSS class of the summary progress bar
		/// </summary>
		[LocalizedDescription("LD_P_UF_CC_")]
		[DefaultValue("")]
		[NotifyParentProperty( true )]
		public string SummaryProgressBarClass 
		{
			get
			{
				return GetValue( summaryProgressBarClass_PROP, "" );
			}
			set
			{
				SetValue( summaryProgressBarClass_PROP, value);
			}
		}

		/// <summary>
		/// Gets or sets the CSS class of the summary progress container
		/// </summary>
		[LocalizedDescription("LD_P_UF_CC_")]
		[DefaultValue("")]
		[NotifyParentProperty( true )]
		public string SummaryProgressContainerClass 
		{
			get
			{
				return GetValue( summaryProgressContainerClass_PROP, "" );
			}
			set
			{
				SetValue( summaryProgressContainerClass_PROP, value);
			}
		}	

		/// <summary>
		/// Gets or sets the CSS class of the summary progress bar label
		/// </summary>
		[LocalizedDescription("LD_P_UF_CC_")]
		[DefaultValue("")]
		[NotifyParentProperty( true )]
		public string SummaryProgressbarLabelClass 
		{
			get
			{
				return GetValue( summaryProgressbarLabelClass_PROP, "" );
			}
			set
			{
				SetValue( summaryProgressbarLabelClass_PROP, value);
			}
		}

		/// <summary>
		/// Gets or sets the CSS class of the file name in the progress bar
		/// </summary>
		[LocalizedDescription("LD_P_UF_CC_")]
		[DefaultValue("")]
		[NotifyParentProperty( true )]
		public string ProgressBarFileNameClass 
		{
			get
			{
				return GetValue( progressBarFileNameClass_PROP, "" );
			}
			set
			{
				SetValue( progressBarFileNameClass_PROP, value);
			}
		}

		/// <summary>
		/// Gets or sets the CSS class of the file size in the progress bar
		/// </summary>
		[LocalizedDescription("LD_P_UF_CC_")]
		[DefaultValue("")]
		[NotifyParentProperty( true )]
		public string ProgressBarFileSizeClass 
		{
			get
			{
				return GetValue( progressBarFileSizeClass_PROP, "" );
			}
			set
			{
				SetValue( progressBarFileSizeClass_PROP, value);
			}
		}	

		/// <summary>
		/// Gets or sets the CSS class of the progress bar inner HTML container
		/// </summary>
		[LocalizedDescription("LD_P_UF_CC_")]
		[DefaultValue("")]
		[NotifyParentProperty( true )]
		public string ProgressBarInnerHTMLContainerClass 
		{
			get
			{
				return GetValue( progressBarInnerHTMLContainerClass_PROP, "" );
			}
			set
			{
				SetValue( progressBarInnerHTMLContainerClass_PROP, value);
			}
		}

		/// <summary>
		/// Gets or sets the CSS class of the summary information container
		/// </summary>
		[LocalizedDescription("LD_P_UF_CC_")]
		[DefaultValue("")]
		[NotifyParentProperty( true )]
		public string SummaryInformationContainerClass 
		{
			get
			{
				return GetValue( summaryInformationContainerClass_PROP, "" );
			}
			set
			{
				SetValue( summaryInformationContainerClass_PROP, value);
			}
		}	

		/// <summary>
		/// Gets or sets the CSS class of the uploaded files label in the summary
		/// </summary>
		[LocalizedDescription("LD_P_UF_CC_")]
		[DefaultValue("")]
		[NotifyParentProperty( true )]
		public string SummaryUploadedFilesLabelClass 
		{
			get
			{
				return GetValue( summaryUploadedFilesLabelClass_PROP, "" );
			}
			set
			{
				SetValue( summaryUploadedFilesLabelClass_PROP, value);
			}
		}

		/// <summary>
		/// Gets or sets the CSS class of the show/hide details button in the summary
		/// </summary>
		[LocalizedDescription("LD_P_UF_CC_")]
		[DefaultValue("")]
		[NotifyParentProperty( true )]
		public string SummaryShowHideDetailsButtonClass 
		{
			get
			{
				return GetValue( summaryShowHideDetailsButtonClass_PROP, "" );
			}
			set
			{
				SetValue( summaryShowHideDetailsButtonClass_PROP, value);
			}
		}

		/// <summary>
		/// Builds the "css" option for the client script from every public property with a
		/// non-empty value, so a class set to "" is left out and the client keeps its own default.
		/// Without view state the result is "", not "css:{}".
		/// </summary>
		protected override string ToOption()
		{
			string json = "";
			if ( this.HasViewState )
			{
				json += "css:" + "{";

				// Reflection picks up any public property added to this class, inherited ones
				// included, so a new property is emitted without being listed here. GetProperties
				// does not promise an order, so the client must read entries by name.
				Type type = this.GetType();
				System.Reflection.PropertyInfo[] pi = type.GetProperties( );

				// Tracks whether a comma is needed, so separators go only between emitted entries
				// and never before the first or after the last.
				bool isFirstProp = true;
				foreach ( PropertyInfo info in pi	)
				{
					object value = info.GetValue( this, null );

					// Null and empty values are both skipped, matching the "" default the getters
					// return.
					if ( value != null && value.ToString() != string.Empty )
					{
						if (!isFirstProp	)
						{
							json += ",";
						}

						// Lower-cases only the first letter of the property name, e.g. BaseClass
						// set to "a" gives baseClass:'a', and two set values give
						// css:{baseClass:'a',hiddenClass:'b'}. The value is placed between single
						// quotes as it is.
						json += info.Name.Substring( 0, 1).ToLowerInvariant( ) + info.Name.Substring( 1) + ":" + "'" + value.ToString() + "'";

						isFirstProp = false;
					}
				}
				
				json += "}";
			}

			return json;
		}

		/// <summary>
		/// Reflects whether the CSS Properties are at their default
		/// </summary>
		[Browsable( false )]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override bool IsEmpty
		{
			// True when no view state exists or every entry in it is null or "", so values that
			// were set back to "" still count as empty.
			get
			{
				if ( !this.HasViewState )
				{
					return true;
				}

				foreach ( string key in this.ViewState.Keys )
				{
					// Every view state entry is cast to string, so only string values may be
					// stored under this object's keys; any other type makes the cast throw.
					if ( this.ViewState[ key ] != null && (string)this.ViewState[key] != string.Empty )
					{
						return false;
					}
				}

				return true;
			}
		}

		/// <summary>
		/// Returns a string representation of the CSS Properties
		/// </summary>
		public override string ToString()
		{
			// Shows nothing for an empty object and a short marker otherwise, instead of listing
			// the values.
			if (this.IsEmpty)
				return string.Empty;
			string hasData = SR.GetString("LD_HasData");
			// Falls back to a fixed English text when the resource lookup returns null or "".
			return string.IsNullOrEmpty(hasData) ? "(Has Data)" : hasData;
		}
	}
}
