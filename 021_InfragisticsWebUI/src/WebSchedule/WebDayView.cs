using System.ComponentModel;
using System.Drawing;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web;
using System.Collections;
using System;
using Infragistics.WebUI;
using Infragistics.WebUI.Shared;
using Infragistics.WebUI.WebSchedule;
using System.Diagnostics;
using System.Data;

namespace Infragistics.WebUI.WebSchedule
{
	/// <summary>
	/// Displays a list of times vertically down the control, and supports the display of appointments/reminders for
	/// only a single (or a small linear range of) day.
	/// </summary>
	[LicenseProvider(typeof(UltraLicenseProvider))]
	[DefaultEvent("")]
	[ParseChildren(true)]	
	[Designer("Infragistics.WebUI.WebSchedule.Design.WebDayViewDesigner,Infragistics45.WebUI.WebSchedule.v13.1.Design, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb")]
	[ToolboxData("<{0}:WebDayView runat=server></{0}:WebDayView>")]
	[ToolboxBitmap(typeof(WebDayView), "WebDayView.png")]
	[UltraLicense("WebDayView")]
	[DefaultProperty("WebScheduleInfoID")]
	public class WebDayView : WebScheduleViewBase, ISmartCallbackRender
	{
		#region Consts

		private const string DefaultJavaScriptFileName = "";
		private const string DefaultStyleSheetFileName = "";

		/// <summary>
		/// Property ID strings are the keys under which values are stored. Renaming a key loses
		/// values already saved under it.
		/// </summary>
		private const string TimeSlotIntervalId = "TimeSlotInterval";
		private const string DayHeaderFormatStringId = "DayHeaderFormatString";
		private const string CaptionHeaderTextId = "CaptionHeaderText";
		private const string VisibleDaysId = "VisibleDays";
		private const string ActivityWidthMinimumId = "ActivityWidthMinimum";
		private const string ActivityHeightMinimumId = "ActivityHeightMinimum";
		private const string TimeSlotLabelTypeId = "TimeSlotLabelType";
		private const string EnableInPlaceActivityEditingId = "EnableInPlaceActivityEditing";
		private const string EnableActivityResizingId = "EnableActivityResizing";
		private const string EnableActivityMovingId = "EnableActivityMoving";
		private const string TimeSlotLabelAreaVisibleId = "TimeSlotLabelAreaVisible";
		private const string ScrollPositionId = "ScrollPosition";
		private const string TimeDisplayFormatId = "TimeDisplayFormat";

		/// <summary>
		/// These three IDs are short, fixed keys. Changing one orphans any values already stored
		/// under the old key.
		/// </summary>
		private const string EnableMultiResourceCaptionId = "EMRCDV9.2";
		private const string MultiDayEventFromArrowCaptionId = "MDEFACDV9.2";
		private const string MultiDayEventToArrowCaptionId = "MDETACDV9.2";
		

		private const TimeSlotInterval DefaultTimeSlotInterval = TimeSlotInterval.ThirtyMinutes;
		private const string DefaultDayHeaderFormatString = "";
		private const string DefaultCaptionHeaderText = "";
		private const int DefaultVisibleDays = 1;
		private const int DefaultActivityHeightMinimum = 0;
		private const int DefaultActivityWidthMinimum = 15;
		private const TimeSlotLabelType DefaultTimeSlotLabelType = TimeSlotLabelType.Default;
		
		private const bool DefaultCaptionHeaderVisible = true;

		private const bool DefaultEnableAutoActivityDialog = true;
		private const bool DefaultEnableInPlaceActivityEditing = false;
		private const bool DefaultEnableActivityResizing = true;
		private const bool DefaultEnableActivityMoving = true;
		private const bool DefaultTimeSlotLabelAreaVisible = true;


		internal const int DefaultHeightForPercentInNotIE = 300;
		internal const int DefaultWidthPerDay = 360;

		/// <summary>
		/// MaximumNumberOfDays is the upper clamp for VisibleDays and also the number of days the
		/// frame interval reaches back before the active day.
		/// </summary>
		internal const int MaximumNumberOfDays = 14;

		private const string StylePrefix = "igdv_";
		private const TimeDisplayFormat DefaultTimeDisplayFormat = TimeDisplayFormat.Default;
		private const string DefaultAppointmentFormatString = "<REMINDER_IMAGE>&nbsp;<RECURRENCE_IMAGE>&nbsp;<VARIANCE_IMAGE>&nbsp;<SUBJECT> (<LOCATION>)";


		#endregion 

		#region Client Attributes

		/// <summary>
		/// The client attribute and element ID strings are read by the client script, so they must
		/// stay in step with it.
		/// </summary>
		internal const string ClientAttrDayID = "day";
		internal const string ClientAttrID = "uie";

		internal const string ClientMain = "MAIN";
		internal const string ClientMainFullHeight = "FULL";
		internal const string ClientTopPart0 = "MRC";
		internal const string ClientTopPart1 = "TOP1";
		internal const string ClientTopPart2 = "TOP2";
		internal const string ClientBottomPart = "BOTT";
		internal const string ClientScrollDIV = "SCRL";
		internal const string ClientBottomPartScrollDIV = "SCRL1";
		internal const string ClientRowsTABLE = "ROWS";
		internal const string ClientCaptionTD = "CAPT";
		internal const string ClientAllDayEventApp = "_ADE";
		internal const string ClientAllDayEventArea = "_ADA";
		internal const string ClientSlot = "SLOT";
		internal const string ClientSlotLabel = "LABL";

		internal const string ClientButton1 = "BUT1";
		internal const string ClientButton2 = "BUT2";

		internal const string ClientFixWidthForScrollbar0 = "FIX0";
		internal const string ClientFixWidthForScrollbar1 = "FIX1";

		internal const string ClientAppAttrKey = "key";
		internal const string ClientAppTABLE = "ATBL";
		internal const string ClientAppTD = "A_TD";
		internal const string ClientAppDIV = "ADIV";
		internal const string ClientAppTextTD = "ATXT";
		internal const string ClientAppImageRemindIMG = "AIMA";
		internal const string ClientAppImageCancelIMG = "AIMC";
		internal const string ClientAppImageRecurIMG = "AIMR";
		internal const string ClientAppImageVarianceIMG = "AIMV";

		internal const string ClientAppLeftTD = "ALEF";
		internal const string ClientAppTopTD = "ATOP";
		internal const string ClientAppBottomTD = "ABOT";
		
		#endregion //Client Attributes

		#region Style Id Constants
		/// <summary>
		/// The style ID strings key both the sub-object store and InitializeStyle. They must match
		/// the names used in CreateSubObject.
		/// </summary>
		private const string CaptionHeaderStyleId = "CaptionHeaderStyle";
		private const string DayHeaderStyleId = "DayHeaderStyle";
		private const string WorkingTimeSlotStyleId = "WorkingTimeSlotStyle";
		private const string NonWorkingTimeSlotStyleId = "NonWorkingTimeSlotStyle";
		private const string TodayHeaderStyleId = "TodayHeaderStyle";
		private const string TimeSlotLabelStyleId = "TimeSlotLabelStyle";
		private const string TimeSlotLabelMinutesStyleId = "TimeSlotLabelMinutesStyle";
		private const string AllDayEventAreaStyleId = "AllDayEventAreaStyle";
		private const string AllDayEventAreaSelectedStyleId = "AllDayEventAreaSelectedStyle";
		private const string AllDayEventStyleId = "AllDayEventStyle";
		private const string AllDayEventSelectedStyleId = "AllDayEventSelectedStyle";
		private const string ActivityEdgeStyleId = "ActivityEdgeStyle";
		private const string ActivityEdgeLeftStyleId = "ActivityEdgeLeftStyle";
		private const string ActivityHoverStyleId = "ActivityHoverStyle";
		private const string ActivityEdgeBusyStyleId = "ActivityEdgeBusyStyle";
		private const string ActivityEdgeTentativeStyleId = "ActivityEdgeTentativeStyle";
		private const string ActivityEdgeOutofOfficeStyleId = "ActivityEdgeOutofOfficeStyle";
		private const string ActivityEdgeFreeStyleId = "ActivityEdgeFreeStyle";
		private const string MultiDayEventArrowLeftStyleId = "MultiDayEventArrowLeft";
		private const string MultiDayEventArrowRightStyleId = "MultiDayEventArrowRight";

		#endregion // Style Id Constants

		internal bool twoDigitHour;
		/// <summary>
		/// Times default to twelve-hour labels.
		/// </summary>
		internal bool twelveHours = true;

		#region Constructor

        /// <summary>
        /// Instantiates a <see cref="WebDayView"/> control.
        /// </summary>
		public WebDayView() : base()
		{
			// The register key and the embedded resource name tie the client script to this
			// control type. The resource path is built from the namespace, so a namespace rename
			// changes it.
			this.clientScriptRegisterKey = "ig_webdayview";
			this.defaultJavaScriptFileName = DefaultJavaScriptFileName;
			this.defaultStyleSheetFileName = DefaultStyleSheetFileName;
			this.styleInfoName = Infragistics.WebUI.Shared.AppStyling.StyleInfoNames.WebDayView;
			this.javaScriptFile = "ig_webdayview.js";
			this.resourceJavaScript = typeof(WebDayView).Namespace + ".js.ig_webdayview.js";
		}
		#endregion

		#region Subobjects

		/// <summary>
		/// Returns a default style for the <see cref="WebDayView"/> control.
		/// </summary>
		/// <returns></returns>
		protected override System.Web.UI.WebControls.Style CreateControlStyle()
		{
			// The style is given the current tracking state so that settings made after view state
			// tracking begins are saved.
			Infragistics.WebUI.Shared.Style style = new Infragistics.WebUI.Shared.Style(this.IsTrackingViewState);

			// The frame class name is passed as the style key and is built from StylePrefix.
			InitializeStyle("Control igdv_DayViewFrame", style);

			return style;
		}


		/// <summary>
		/// Creates a <see cref="StateManagedObject"/> object that will be associated with the specified subobject type.
		/// </summary>
		/// <param name="id">An ID constant that corresponds to the subobject.</param>
		/// <returns>A <see cref="StateManagedObject"/> object that must be associated with the specified subobject type; otherwise, an exception is thrown.</returns>
		protected override IStateManager CreateSubObject(string id)
		{
			// Each style ID returns its lazily created property, so the view state restores into
			// the same instance the property hands out. An unknown ID falls through to the base.
			if (id == CaptionHeaderStyleId) { return this.CaptionHeaderStyle; }
			if (id == DayHeaderStyleId) { return this.DayHeaderStyle; }
			if (id == WorkingTimeSlotStyleId) { return this.WorkingTimeSlotStyle; }
			if (id == NonWorkingTimeSlotStyleId) { return this.NonWorkingTimeSlotStyle; }
			if (id == TodayHeaderStyleId) { return this.TodayHeaderStyle; }
			if (id == TimeSlotLabelStyleId) { return this.TimeSlotLabelStyle; }
			if (id == TimeSlotLabelMinutesStyleId) { return this.TimeSlotLabelMinutesStyle; }
			if (id == AllDayEventAreaStyleId) { return this.AllDayEventAreaStyle; }
			if (id == AllDayEventAreaSelectedStyleId) { return this.AllDayEventAreaSelectedStyle; }
			if (id == AllDayEventStyleId) { return this.AllDayEventStyle; }
			if (id == AllDayEventSelectedStyleId) { return this.AllDayEventSelectedStyle; }
			if (id == ActivityEdgeStyleId) { return this.ActivityEdgeStyle; }
			if (id == ActivityEdgeLeftStyleId) { return this.ActivityEdgeLeftStyle; }
			if (id == ActivityHoverStyleId) { return this.ActivityHoverStyle; }
			if (id == ActivityEdgeBusyStyleId) { return this.ActivityEdgeBusyStyle; }
			if (id == ActivityEdgeTentativeStyleId) { return this.ActivityEdgeTentativeStyle; }
			if (id == ActivityEdgeOutofOfficeStyleId) { return this.ActivityEdgeOutofOfficeStyle; }
			if (id == ActivityEdgeFreeStyleId) { return this.ActivityEdgeFreeStyle; }
			if (id == MultiDayEventArrowLeftStyleId) { return this.MultiDayEventArrowLeftStyle; }
			if (id == MultiDayEventArrowRightStyleId) { return this.MultiDayEventArrowRightStyle; }
			// "ClientEvents" is a literal here and in the ClientEvents getter. The two must match
			// for its state to be restored.
			if (id == "ClientEvents") { return this.ClientEvents; }

			return base.CreateSubObject(id);
		}
		#endregion
		/// <summary>
		/// Called before the custom control is rendered.
		/// </summary>
		/// <param name="e"></param>
		protected override void OnPreRender(EventArgs e)
		{
			// The counter is bumped before the callback check, so it also counts during callbacks,
			// when the rest of pre-render is skipped.
			this.WebScheduleInfo._scriptManagerCountrolCount++;
			// On a callback the base pre-render work is skipped; Render prepares what it needs
			// itself.
			if (this.WebScheduleInfo.IsCallBack)
				return;

			base.OnPreRender(e);
		}

		/// <summary>
		/// Creates the <see cref="SmartRenderer"/> object used to render the control.
		/// </summary>
		/// <returns></returns>
		protected override Infragistics.WebUI.WebControls.SmartRenderer CreateRenderer()
		{
			return new WebDayViewRenderer(this, this.WebAgent);
		}

		/// <summary>
		/// Renders the custom control.
		/// </summary>
		/// <param name="writer"></param>
		protected override void RenderContents(HtmlTextWriter writer)
		{
			// The renderer is created on demand, because the script and body calls below cast it
			// to WebDayViewRenderer.
			this.EnsureRenderer();
            
			if (!IsDesignMode)
			{
				// The script block and post data field are written ahead of the body and only
				// outside design mode, so the designer surface gets markup without client script.
				this.WebScheduleInfo.RegisterScriptBlock(((WebDayViewRenderer)renderer).RenderControlScript("WebDayView").ToString(), false, writer);
				((WebDayViewRenderer)renderer).RenderPostDataField(writer);
			}
            
			// The body is rendered last, after the script and data field that it follows in the
			// page.
			renderer.RenderContents(writer);
		}

		/// <summary>
		/// Initializes the styles.
		/// </summary>
		protected override void InitializeStyles()
		{
			// Explicit design-time style defaults are applied only in the designer when app
			// styling is not resolved. At run time only the base initialization runs.
			if (!this.WebAgent.EnableAppStylingResolved && (this.WebAgent.IsDesignMode))
			{
				InitializeStyle("Control", this.ControlStyle as Infragistics.WebUI.Shared.Style);

				InitializeStyle(CaptionHeaderStyleId, this.CaptionHeaderStyle);
				InitializeStyle(DayHeaderStyleId, this.DayHeaderStyle);
				InitializeStyle(WorkingTimeSlotStyleId, this.WorkingTimeSlotStyle);
				InitializeStyle(NonWorkingTimeSlotStyleId, this.NonWorkingTimeSlotStyle);
				InitializeStyle(TodayHeaderStyleId, this.TodayHeaderStyle);
				InitializeStyle(TimeSlotLabelStyleId, this.TimeSlotLabelStyle);
				InitializeStyle(TimeSlotLabelMinutesStyleId, this.TimeSlotLabelMinutesStyle);
				InitializeStyle(AllDayEventAreaStyleId, this.AllDayEventAreaStyle);
				InitializeStyle(AllDayEventAreaSelectedStyleId, this.AllDayEventAreaSelectedStyle);
				InitializeStyle(AllDayEventStyleId, this.AllDayEventStyle);
				InitializeStyle(AllDayEventSelectedStyleId, this.AllDayEventSelectedStyle);
				InitializeStyle(ActivityEdgeStyleId, this.ActivityEdgeStyle);
				InitializeStyle(ActivityEdgeLeftStyleId, this.ActivityEdgeLeftStyle);
				InitializeStyle(ActivityHoverStyleId, this.ActivityHoverStyle);
				InitializeStyle(ActivityEdgeBusyStyleId, this.ActivityEdgeBusyStyle);
				InitializeStyle(ActivityEdgeTentativeStyleId, this.ActivityEdgeTentativeStyle);
				InitializeStyle(ActivityEdgeOutofOfficeStyleId, this.ActivityEdgeOutofOfficeStyle);
				InitializeStyle(ActivityEdgeFreeStyleId, this.ActivityEdgeFreeStyle);
				InitializeStyle(MultiDayEventArrowLeftStyleId, this.MultiDayEventArrowLeftStyle);
				InitializeStyle(MultiDayEventArrowRightStyleId, this.MultiDayEventArrowRightStyle);

			}
			
			base.InitializeStyles();
		}

		#region Properties

		#region Base member overrides

		/// <summary>
		/// Gets/sets the name of the custom style sheet file that should be attached to the <see cref="WebDayView"/> 
		/// control when the page is rendered.
		/// </summary>
		/// <remarks>
		/// <p class="body"> The name cannot include a directory path. The style sheet should be placed in a single, well-defined directory, such as the
		/// <b>IGControls</b> directory. To set the directory in which to find this file, use the <b>StyleSheetDirectory</b> property of the <see cref="WebSchedule"/> object. </p> 
		/// </remarks>
		[System.ComponentModel.DefaultValue(DefaultStyleSheetFileName)]
		public override string StyleSheetFileName
		{
			get
			{
				string baseValue = base.StyleSheetFileName;
				// A null base value is reported as the default name, so callers never see null.
				return (baseValue != null) ? baseValue : DefaultStyleSheetFileName;
			}

			set
			{
				base.StyleSheetFileName = value;
			}
		}
					
		/// <summary>
		/// Gets/sets the name of the file containing the client-side script to render with the page.
		/// </summary>
		/// <remarks>
		/// <p class="body"> The JavaScript file is an optional piece to the <see cref="WebDayView"/> object.<b>EnableClientEvents</b> must be set to <b>True</b> to use client-side scripting.  For more information about client-side scripting, please see the Using Client-Side Scripting Topics.</p>
		/// </remarks>
		[System.ComponentModel.DefaultValue(DefaultJavaScriptFileName)]
		public override string JavaScriptFileName 
		{
			get
			{
				return base.JavaScriptFileName;
			}

			set
			{
				base.JavaScriptFileName = value;
			}
		}

		/// <summary>
		/// Gets/sets the format to apply to the text in the header region of the <see cref="WebDayView"/> object. (Not Supported)
		/// </summary>
		/// <remarks>
		/// <p class="note"><b>Note:</b> This property is not supported on this object.  Use the <see cref="WebDayView.Caption"/> property to customize the text in the caption header.</p>
		/// </remarks>
		[Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
		public override string CaptionFormatString 
		{
			get
			{
				return base.CaptionFormatString;
			}

			set
			{
				base.CaptionFormatString = value;
			}
		}


		/// <summary>
		/// Gets or sets the accelerator key that causes the control to receive the focus
		/// </summary>
		[Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
		public override string AccessKey
		{
			get
			{
				return base.AccessKey;
			}
			set
			{
				base.AccessKey = value;
			}
		}
		#endregion 

		/// <summary>
		/// Gets/sets the interval by which time slots are created in the <see cref="WebDayView"/> object.
		/// </summary>
		/// <remarks>
		/// <p class="body">The <b>Interval</b> property determines how the time slots are generated in the control. For example, if it is set to <b>ThirtyMinutes</b>, then the time slots rendered in the control begin at the start and the end of every hour beginning at 12:00 am and ending at 11:30 pm.</p>
		/// <p class="body"><b>NOTE</b> If you set this property, it will only create TimeSlots in the WebDayView for the times between WorkingTimeStart and WorkingTimeEnd of the WebScheduleInfo control</p>
		/// </remarks>
		[LocalizedCategory("LC_Appearance"), LocalizedDescription("LC_WebDayView_P_TimeSlotInterval")]
		[System.ComponentModel.DefaultValue(DefaultTimeSlotInterval)]
		public TimeSlotInterval TimeSlotInterval
		{
			get
			{
				// The fallback matches DefaultTimeSlotInterval (ThirtyMinutes), which the
				// DefaultValue attribute also declares.
				return (TimeSlotInterval)this.GetValue(TimeSlotIntervalId, TimeSlotInterval.ThirtyMinutes);
			}

			set
			{
				this.SetValue(TimeSlotIntervalId, value);
			}
		}

		/// <summary>
		/// Gets/sets the date string to display in the header of each day column.
		/// </summary>
		/// <remarks>
		/// <p class="body">The following format specifiers may be used to indicate where to display the corresponding data. </p>
		/// 
		/// <table border="1" width="100%">
		/// <tr>
		/// <th>
		/// Value
		/// </th>
		/// <th>
		/// Description
		/// </th>
		/// </tr>
		/// <tr>
		/// <td>
		/// &lt;D-MMM&gt;&lt;NEW_LINE&gt;&lt;DAY_NAME&gt;
		/// </td>
		/// <td>
		/// The dayheader will display a short date on the first line followed by a line break and the short day name. (i.e. "6-Dec<br/>Sun")
		/// </td>
		/// </tr>
		/// <tr>
		/// <td>
		/// &lt;SHORT_DATE&gt;
		/// </td>
		/// <td>
		/// The dayheader will display a short date with the date reversed so that the day will precede the month.  (i.e. 6/7/2004 is
		/// displayed as 7/6/2004)
		/// </td>
		/// </tr>
		/// <tr>
		/// <td>
		/// &lt;SHORT_DAY_NAME&gt;
		/// </td>
		/// <td>
		/// The dayheader will display the short day name.  (i.e. "Mon")
		/// </td>
		/// </tr>
		/// <tr>
		/// <td>
		/// &lt;DAY_NAME&gt;
		/// </td>
		/// <td>
		/// The dayheader will display the long day name.  (i.e. "Monday")
		/// </td>
		/// </tr>
		/// <tr>
		/// <td>
		/// &lt;DAY_TIMEZONE&gt;
		/// </td>
		/// <td>
		/// The dayheader will display the local timezone.  (i.e. "Mouintain Standard Time")
		/// </td>
		/// </tr>
		/// <tr>
		/// <td>
		/// &lt;NEW_LINE&gt;"
		/// </td>
		/// <td>
		/// The dayheader will display a line break (&lt;BR A=&gt;"). It is only necessary to use the
		/// &lt;NEW_LINE&gt; format specifier.  All other characters contained in the string will appear as entered.
		/// </td>
		/// </tr>
		/// </table>
		/// </remarks>
		[System.ComponentModel.DefaultValue(DefaultDayHeaderFormatString)]
		[LocalizedCategory("LC_Appearance"), LocalizedDescription("LC_WebDayView_P_DayHeaderFormatString")]
		public String DayHeaderFormatString
		{
			get
			{
				return this.GetValue(DayHeaderFormatStringId, DefaultDayHeaderFormatString);
			}

			set
			{
				this.SetValue(DayHeaderFormatStringId, value);
			}
		}


		/// <summary>
		/// Gets/sets the text to display in the header region of the <see cref="WebDayView"/> control.
		/// </summary>
		/// <remarks>
		/// <p class="body">The caption header is only displayed if the control is set to show multiple days.</p>
		/// </remarks>
		[System.ComponentModel.DefaultValue(DefaultCaptionHeaderText)]
		[LocalizedCategory("LC_Appearance"), LocalizedDescription("LC_WebDayView_P_CaptionHeaderText")]
		public string CaptionHeaderText
		{
			get
			{
				return this.GetValue(CaptionHeaderTextId, DefaultCaptionHeaderText);
			}

			set
			{
				this.SetValue(CaptionHeaderTextId, value);
			}
		}


		/// <summary>
		/// Gets/sets the number of consecutive days to display in the <see cref="WebDayView"/> control.
		/// </summary>
		/// <remarks>
		/// <p class="body"><b>NOTE</b> If you set this property you must set the <b>SwitchViewTypeOnDayDoubleClick</b> to False</p>
		/// </remarks>
		[System.ComponentModel.DefaultValue(DefaultVisibleDays)]
		[LocalizedCategory("LC_Appearance"), LocalizedDescription("LC_WebDayView_P_VisibleDays")]
		public int VisibleDays 
		{
			get
			{
				return this.GetValue(VisibleDaysId, DefaultVisibleDays);
			}

			set
			{
				// VisibleDays is clamped to 1..MaximumNumberOfDays. For example, 0 is stored as 1
				// and 20 is stored as 14, so no error is raised.
				if(value < 1)
					value = 1;
				if(value > MaximumNumberOfDays)
					value = MaximumNumberOfDays;
				this.SetValue(VisibleDaysId, value);
			}
		}


		/// <summary>
		/// Gets/sets the minimum height, in pixels, of an activity displayed in the <see cref="WebDayView"/> control.
		/// </summary>
		[System.ComponentModel.DefaultValue(DefaultActivityHeightMinimum)]
		[LocalizedCategory("LC_Behavior"), LocalizedDescription("LC_WebDayView_P_ActivityHeightMinimum")]
		public int ActivityHeightMinimum 
		{
			get
			{
				return this.GetValue(ActivityHeightMinimumId, DefaultActivityHeightMinimum);
			}

			set
			{
				// Negative heights are stored as 0. The default is also 0.
				if(value < 0)
					value = 0;
				this.SetValue(ActivityHeightMinimumId, value);
			}
		}


		/// <summary>
		/// Gets/sets the minimum width, in pixels, of an activity displayed in the <see cref="WebDayView"/> control.
		/// </summary>
		/// <remarks>
		/// <p class="body">To indicate that each activity should occupy the full width of each 
		/// day column, set <b>ActivityWidthMinimum</b> to 0.</p>
		/// </remarks>
		[System.ComponentModel.DefaultValue(DefaultActivityWidthMinimum)]
		[LocalizedCategory("LC_Behavior"), LocalizedDescription("LC_WebDayView_P_ActivityWidthMinimum")]
		public int ActivityWidthMinimum
		{
			get
			{
				return this.GetValue(ActivityWidthMinimumId, DefaultActivityWidthMinimum);
			}

			set
			{
				// Negative widths are stored as 0. Per the remarks, 0 means each activity fills
				// the whole day column.
				if(value < 0)
					value = 0;
				this.SetValue(ActivityWidthMinimumId, value);
			}
		}


		/// <summary>
		/// Gets/sets the type of time slot header to display in the <see cref="WebDayView"/> control.
		/// </summary>
		[System.ComponentModel.DefaultValue(DefaultTimeSlotLabelType)]
		[LocalizedCategory("LC_Appearance"), LocalizedDescription("LC_WebDayView_P_TimeSlotLabelType")]
		public TimeSlotLabelType TimeSlotLabelType
		{
			get
			{
				return (TimeSlotLabelType)this.GetValue(TimeSlotLabelTypeId, TimeSlotLabelType.Default);
			}

			set
			{
				this.SetValue(TimeSlotLabelTypeId, value);
			}
		}


		/// <summary>
		/// Gets/sets how far down the time slots are initially scrolled.
		/// </summary>
		[System.ComponentModel.DefaultValue(-1)]
		[LocalizedCategory("LC_Behavior"), LocalizedDescription("LC_WebDayView_P_ScrollPosition")]
		public int ScrollPosition
		{
			get
			{
				// -1 is the unset value and matches the DefaultValue attribute.
				return this.GetValue(ScrollPositionId, -1);
			}

			set
			{
				this.SetValue(ScrollPositionId, value);
			}
		}


		/// <summary>
		/// Gets/sets the format of the time values in the slots and labels of the calendar. (Not Supported in the WebDayView)
		/// </summary>
		/// <remarks>
		/// <p class="note"><b>Note:</b>This property is not supported in the WebDayView.  All times rendered within the calendar are in the format
		/// that is specified by the regional settings of the Web User, whereas the Web Author can specify either a 12 or 24 hour format for all times.</p>
		/// </remarks>
		[LocalizedCategory("LC_Appearance")]
		[System.ComponentModel.DefaultValue(DefaultTimeDisplayFormat)]
		[LocalizedDescription("LD_WebScheduleViewBase_P_TimeDisplayFormat")]
		public TimeDisplayFormat TimeDisplayFormat
		{
			get
			{
				object tdFormat = this.GetValue (TimeDisplayFormatId, (object)DefaultTimeDisplayFormat);
				// A stored value of any other type, for example one restored under a different
				// type, falls back to the default and does not throw on the cast.
				if( !( tdFormat is TimeDisplayFormat  ))
					return DefaultTimeDisplayFormat;
				else
					return (TimeDisplayFormat)tdFormat;
			}

			set
			{
				this.SetValue (TimeDisplayFormatId, value);
			}
		}

		/// <summary>
		/// Gets/sets the format string used to specify what information gets displayed in each <see cref="Activity"/> object.
		/// </summary>
		/// <remarks>
		/// <p class="body">The format specifier is the same format that is used in the <see cref="WebMonthView"/> final pass component.</p>
		/// </remarks>
		[System.ComponentModel.DefaultValue(DefaultAppointmentFormatString)]
		[LocalizedCategory("LC_Behavior")]
		[LocalizedDescription("LC_WebScheduleView_P_AppointmentFormatString")]
		public String AppointmentFormatString
		{
			get
			{
				return this.GetValue(AppointmentFormatStringId, DefaultAppointmentFormatString);
			}

			set
			{
				this.SetValue(AppointmentFormatStringId, value);
			}
		}
		/// <summary>
		/// Gets/sets the format string used to specify what information gets displayed in the tooltip of each <see cref="Activity"/> object.
		/// </summary>
		/// <remarks>
		/// <p class="body">The format specifier is the same format that is used in the <see cref="WebMonthView"/> final pass component.</p>
		/// </remarks>
		[System.ComponentModel.DefaultValue(DefaultAppointmentTooltipFormatString)]
		[LocalizedCategory("LC_Behavior")]
		[LocalizedDescription("LC_WebScheduleView_P_AppointmentTooltipFormatString")]
		public String AppointmentTooltipFormatString
		{
			get
			{
				return this.GetValue(AppointmentTooltipFormatStringId, DefaultAppointmentTooltipFormatString);
			}

			set
			{
				this.SetValue(AppointmentTooltipFormatStringId, value);
			}
		}

		/// <summary>
		/// Specifies whether the display text in an <see cref="Activity"/> within the <see cref="WebDayView"/> control can be edited in the display.
		/// </summary>
		/// <remarks>
		/// <p class="body">When a user double-clicks on an activity and <b>EnableInPlaceActivityEditing</b> is <b>True</b >, the display text becomes an editable
		/// textbox that can be changed by the user. When the user moves off the text box, the text within the activity box is updated to match the new text.</p>
		/// <p class="note">Note: You cannot use this functionality with multi-line labels.</p>
		/// </remarks>
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		[System.ComponentModel.DefaultValue(DefaultEnableInPlaceActivityEditing)]
		[LocalizedCategory("LC_Behavior"), LocalizedDescription("LC_WebDayView_P_EnableInPlaceActivityEditing")]
		public bool EnableInPlaceActivityEditing 
		{
			get
			{
				return this.GetValue(EnableInPlaceActivityEditingId, DefaultEnableInPlaceActivityEditing);
			}

			set
			{
				this.SetValue(EnableInPlaceActivityEditingId, value);
			}
		}


		/// <summary>
		/// Specifies whether a user can resize the height of an <see cref="Activity"/> object in the <see cref="WebDayView"/> control.
		/// </summary>
		/// <remarks>
		/// <p class="body">This property is set to <b>True</b> for the <see cref="WebDayView"/> control since the <b>DragMode</b> is set to Resizing by default.<b>NOTE</b> Iframe's must be rendered with a defined height in order for the Resizing of the dates within the ClientRowTable to scroll correctly.  If you would like to see an example of what needs to be defined, please the Outlook and Daterangepicker demos.</p>
		/// </remarks>
		[System.ComponentModel.DefaultValue(DefaultEnableActivityResizing)]
		[LocalizedCategory("LC_Behavior"), LocalizedDescription("LC_WebDayView_P_EnableActivityResizing")]
		public bool EnableActivityResizing
		{
			get
			{
				return this.GetValue(EnableActivityResizingId, DefaultEnableActivityResizing);
			}

			set
			{
				this.SetValue(EnableActivityResizingId, value);
			}
		}

		/// <summary>
		/// Specifies whether a user can move <see cref="ActivityGroup"/> objects within the <see cref="WebDayView"/> control.
		/// </summary>
		/// <remarks>
		/// <p class="body">The <b>EnableActivityMoving</b> property is used to indicate whether you would like a user to be able to move an activity using drag and drop.  Setting 
		/// this to true allows the user to select an activity, display the appropriate cursor and allow them to dragrop the appointment as desired. If this value is false, then the user will not be
		/// allowed to move the activity. <b>WARNING</b> The activity movement is unidirectional, and when an item is moved down from is's original position, all subsequent appointments will be moved down sequentially. After the last appoinment is marked for moving, the dragged activity is moved to it's new position and all the other appointments are moved also.</p>
		/// </remarks>
		[System.ComponentModel.DefaultValue(DefaultEnableActivityMoving)]
		[LocalizedCategory("LC_Behavior"), LocalizedDescription("LC_WebDayView_P_EnableActivityMoving")]
		public bool EnableActivityMoving 
		{
			get
			{
				return this.GetValue(EnableActivityMovingId, DefaultEnableActivityMoving);
			}				

			set
			{
				this.SetValue(EnableActivityMovingId, value);
			}
		}

		/// <summary>
		/// Specifies whether the time slot header labels are visible.
		/// </summary>
		/// <remarks>
		/// <p class="body">Setting the <b>TimeSlotLabelAreaVisible</b> property to <b>False</b> will make the time slots 
		/// on the left side of the <see cref="WebDayView"/> not visible. The default is set to True.</p>
		/// </remarks>
		[System.ComponentModel.DefaultValue(DefaultTimeSlotLabelAreaVisible)]
		[LocalizedCategory("LC_Appearance"), LocalizedDescription("LC_WebDayView_P_TimeSlotLabelAreaVisible")]
		public bool TimeSlotLabelAreaVisible 
		{
			get
			{
				return this.GetValue(TimeSlotLabelAreaVisibleId, DefaultTimeSlotLabelAreaVisible);
			}

			set
			{
				this.SetValue(TimeSlotLabelAreaVisibleId, value);
			}
		}

		/// <summary>
		/// Gets or sets the way the caption is displayed when diffferent resource's are being displayed.
		/// </summary>
		/// <remarks>
		/// <p class="body">When this property is set to <b>true</b>, and there are differnent calendars being rendered in the DayView, then the ResourceCaption will be displayed only in the Header of the DAy View.<br/>When this property is set to <b>false</b>, the ResourceCaptions for the different resources will be displayed in the DayView just above where the appoinments are rendered for that ResourceCaption. </p>
		/// <p class="note"><b>Note:</b>Setting this property to <b>True</b> might cause the control to become unstable and may cause your webpage to crash.  This is an experimental property, and we would enjoy hearing any feedback that you may have concerning it's behavior. </p>
		/// </remarks>
		[LocalizedCategory("LC_Behavior"),
		LocalizedDescription("LD_WebDayView_P_EnableMultiResourceCaption")
		,System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible),
		EditorBrowsable(EditorBrowsableState.Always)
		]
		public bool EnableMultiResourceCaption 
		{
			get
			{
				// When nothing is set locally, the value follows the WebScheduleInfo setting. That
				// means the getter needs WebScheduleInfo to be available.
				return this.GetValue (EnableMultiResourceCaptionId, this.WebScheduleInfo.EnableMultiResourceCaption);
			}

			set
			{
				this.SetValue (EnableMultiResourceCaptionId, value);
			}
		}

		/// <summary>
		/// This Property determines what string is displayed at the Left Arrow, when A Multi day event is displayed 
		/// </summary>
		/// <remarks>
		/// <p class="body">The MultiDayEventFromArrowCaption and MultiDayEventToArrowCaption properties are used to determine the text that displays when multi-day event arrows are displayed in the WebDayView control.This allows the web author to specify what direction the event is coming from and going to.<br/>If there is to be no display of text next to these images, they will need to be set to String.Empty.</p>
		/// <p class="note"><b>Note:</b>This value must be set in order for the image to be displayed.</p>
		/// </remarks>
		[LocalizedDescription("LD_WebDayView_P_MultiDayEventFromArrowCaption")
		,LocalizedCategory("LC_Behavior"),
		System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible),
		EditorBrowsable(EditorBrowsableState.Always)]
		public string MultiDayEventFromArrowCaption
		{
			get
			{
				// The empty string is returned when no caption is set. The remarks say the arrow
				// image shows only when a caption is set.
				return this.GetValue(MultiDayEventFromArrowCaptionId, "");
			}
			set
			{
				this.SetValue(MultiDayEventFromArrowCaptionId, value);
			}
		}

		/// <summary>
		/// This Property determines what string is displayed at the Right Arrow, when A Multi day event is displayed 
		/// </summary>
		/// <remarks>
		/// <p class="body">The MultiDayEventFromArrowCaption and MultiDayEventToArrowCaption properties are used to determine the text that displays when multi-day event arrows are displayed in the WebDayView control.This allows the web author to specify what direction the event is coming from and going to.<br/>If there is to be no display of text next to these images, they will need to be set to String.Empty.</p>
		/// <p class="note"><b>Note:</b>This value must be set in order for the image to be displayed.</p>
		/// </remarks>
		[LocalizedDescription("LD_WebDayView_P_MultiDayEventToArrowCaption"),
		LocalizedCategory("LC_Behavior"),
		System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible),
		EditorBrowsable(EditorBrowsableState.Always)]
		public string MultiDayEventToArrowCaption
		{
			get
			{
				return this.GetValue(MultiDayEventToArrowCaptionId, "");
			}
			set
			{
				this.SetValue(MultiDayEventToArrowCaptionId, value);
			}
		}

		#endregion 

		#region Style Properties

		/// <summary>
		/// Gets a reference to the <see cref="Style"/> object for the column headers.
		/// </summary>
		/// <remarks>
		/// <p class="body">This style governs the appearance of the column headers of a multi-day range.Where possible, the background color of the column header takes on the color of the associated activity group.Also, please see the <see cref="DayHeaderStyle"/> and <see cref="TodayHeaderStyle"/> Style properties.</p>
		/// </remarks>
		/// <value>A reference to a <see cref="Style"/> object describing the style to apply to the column headers.</value>
		[TypeConverter(typeof(ExpandableObjectConverter))]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[LocalizedCategory("LC_Appearance"), LocalizedDescription("LC_WebDayView_P_CaptionHeaderStyle")]
		public Infragistics.WebUI.Shared.Style CaptionHeaderStyle 
		{
			get
			{
				// The style is created on first access, initialized, and stored as a sub-object.
				// Later reads, and view state restored through CreateSubObject, then use this one
				// instance.
				Infragistics.WebUI.Shared.Style style = this.GetSubObject(CaptionHeaderStyleId) as Infragistics.WebUI.Shared.Style;

				if (style == null)
				{
					style = new Infragistics.WebUI.Shared.Style();

					InitializeStyle(CaptionHeaderStyleId, style);

					SetSubObject(CaptionHeaderStyleId, style);
				}

				return style;
			}
		}
		
		/// <summary>
		/// Indicates whether the properties of the <see cref="CaptionHeaderStyle"/> object should be persisted.
		/// </summary>
		/// <returns><b>True</b> if the properties of the <see cref="CaptionHeaderStyle"/> object should be persisted, or <b>False</b> otherwise.</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected bool ShouldSerializeCaptionHeaderStyle() 
		{
			// Only a style that exists and holds data is persisted. A never-created style counts
			// as nothing to persist.
			return Infragistics.WebUI.Shared.Style.HasData(this.GetSubObject(CaptionHeaderStyleId) as Infragistics.WebUI.Shared.Style);
		}

		/// <summary>
		/// Resets the properties of the <see cref="CaptionHeaderStyle"/> object to their default values.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetCaptionHeaderStyle() 
		{
			// Reset does nothing if the style was never created, so it does not create a style
			// just to clear it.
			Infragistics.WebUI.Shared.Style style = this.GetSubObject(CaptionHeaderStyleId) as Infragistics.WebUI.Shared.Style;

			if (style == null)
				return;

			style.Reset();

			// Update the changes made to the style in the WYSIWYG Editor.
			UpdateDesigner(CaptionHeaderStyleId);
		}


		/// <summary>
		/// Gets/sets a reference to the <see cref="Style"/> object for the day headers.The <see cref="DayHeaderStyle"/> is used to set the following schedule columns:
		/// <p class="body">
		/// -Day Headers 
		/// -Column headers "00:00" 
		/// -Below work hours
		/// </p>
		/// </summary>
		/// <value>A reference to a <see cref="Style"/> object describing the style to apply to the day headers.</value>
		[TypeConverter(typeof(ExpandableObjectConverter))]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[LocalizedCategory("LC_Appearance"), LocalizedDescription("LC_WebDayView_P_DayHeaderStyle")]
		public Infragistics.WebUI.Shared.Style DayHeaderStyle 
		{
			get
			{
				Infragistics.WebUI.Shared.Style style = this.GetSubObject(DayHeaderStyleId) as Infragistics.WebUI.Shared.Style;

				if (style == null)
				{
					style = new Infragistics.WebUI.Shared.Style();

					InitializeStyle(DayHeaderStyleId, style);

					SetSubObject(DayHeaderStyleId, style);
				}

				return style;
			}
		}
		
		/// <summary>
		/// Indicates whether the properties of the <see cref="DayHeaderStyle"/> object should be persisted.
		/// </summary>
		/// <returns><b>True</b> if the properties of the <see cref="DayHeaderStyle"/> object should be persisted, or <b>False</b> otherwise.</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected bool ShouldSerializeDayHeaderStyle() 
		{
			return Infragistics.WebUI.Shared.Style.HasData(this.GetSubObject(DayHeaderStyleId) as Infragistics.WebUI.Shared.Style);
		}
		/// <summary>
		/// Resets the properties of the <see cref="DayHeaderStyle"/> object to their default values.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetDayHeaderStyle() 
		{
			Infragistics.WebUI.Shared.Style style = this.GetSubObject(DayHeaderStyleId) as Infragistics.WebUI.Shared.Style;

			if (style == null)
				return;

			style.Reset();

			// Update the changes made to the style in the WYSIWYG Editor.
			UpdateDesigner(DayHeaderStyleId);
		}


		/// <summary>
		/// Gets/sets a reference to the <see cref="Style"/> object for the time slots that 
		/// fall within the business hours of the <see cref="WebDayView"/> control.
		/// </summary>
		/// <remarks>
		/// <p class="body">This style governs the appearance of the area of the calendar between 
		/// the <b>WorkingTimeStart</b> and <b>WorkingTimeEnd</b> properties.</p>
		/// </remarks>
		/// <value>A reference to a <see cref="Style"/> object describing the style to apply to the time slots within the business hours of the calendar.</value>
		[TypeConverter(typeof(ExpandableObjectConverter))]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[LocalizedCategory("LC_Appearance"), LocalizedDescription("LC_WebDayView_P_WorkingTimeSlotStyle")]
		public Infragistics.WebUI.Shared.Style WorkingTimeSlotStyle 
		{
			get
			{
				Infragistics.WebUI.Shared.Style style = this.GetSubObject(WorkingTimeSlotStyleId) as Infragistics.WebUI.Shared.Style;

				if (style == null)
				{
					style = new Infragistics.WebUI.Shared.Style();

					InitializeStyle(WorkingTimeSlotStyleId, style);

					SetSubObject(WorkingTimeSlotStyleId, style);
				}

				return style;
			}
		}
		
		/// <summary>
		/// Indicates whether the properties of the <see cref="WorkingTimeSlotStyle"/> object should be persisted.
		/// </summary>
		/// <returns><b>True</b> if the properties of the <see cref="WorkingTimeSlotStyle"/> object should be persisted, or <b>False</b> otherwise.</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected bool ShouldSerializeWorkingTimeSlotStyle() 
		{
			return Infragistics.WebUI.Shared.Style.HasData(this.GetSubObject(WorkingTimeSlotStyleId) as Infragistics.WebUI.Shared.Style);
		}
		/// <summary>
		/// Resets the properties of the <see cref="WorkingTimeSlotStyle"/> object to their default values.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetWorkingTimeSlotStyle() 
		{
			Infragistics.WebUI.Shared.Style style = this.GetSubObject(WorkingTimeSlotStyleId) as Infragistics.WebUI.Shared.Style;

			if (style == null)
				return;

			style.Reset();

			// Update the changes made to the style in the WYSIWYG Editor.
			UpdateDesigner(WorkingTimeSlotStyleId);
		}

		/// <summary>
		/// Gets/sets a reference to the <see cref="Style"/> object for hours that fall outside the 
		/// business hours of the <see cref="WebDayView"/> control.
		/// </summary>
		/// <remarks>
		/// <p class="body">This style governs the appearance of the area of the calendar that 
		/// falls outside of the viewing area. Use this property to set the appearance of hours that do 
		/// fall inside the values of the  <b>WorkingTimeStart</b> and 
		/// <b>WorkingTimeEnd</b> properties.</p>
		/// </remarks>
		/// <value>A reference to a <see cref="Style"/> object describing the style to 
		/// apply to the days in the calendar that do not fall within the business hours of the control.</value>
		[TypeConverter(typeof(ExpandableObjectConverter))]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[LocalizedCategory("LC_Appearance"), LocalizedDescription("LC_WebDayView_P_NonWorkingTimeSlotStyle")]
		public Infragistics.WebUI.Shared.Style NonWorkingTimeSlotStyle 
		{
			get
			{
				Infragistics.WebUI.Shared.Style style = this.GetSubObject(NonWorkingTimeSlotStyleId) as Infragistics.WebUI.Shared.Style;

				if (style == null)
				{
					style = new Infragistics.WebUI.Shared.Style();

					InitializeStyle(NonWorkingTimeSlotStyleId, style);

					SetSubObject(NonWorkingTimeSlotStyleId, style);
				}

				return style;
			}
		}
		
		/// <summary>
		/// Indicates whether the properties of the <see cref="NonWorkingTimeSlotStyle"/> object should be persisted.
		/// </summary>
		/// <returns><b>True</b> if the properties of the <see cref="NonWorkingTimeSlotStyle"/> object should be persisted, or <b>False</b> otherwise.</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected bool ShouldSerializeNonWorkingTimeSlotStyle() 
		{
			return Infragistics.WebUI.Shared.Style.HasData(this.GetSubObject(NonWorkingTimeSlotStyleId) as Infragistics.WebUI.Shared.Style);
		}
		/// <summary>
		/// Resets the properties of the <see cref="NonWorkingTimeSlotStyle"/> object to their default values.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetNonWorkingTimeSlotStyle() 
		{
			Infragistics.WebUI.Shared.Style style = this.GetSubObject(NonWorkingTimeSlotStyleId) as Infragistics.WebUI.Shared.Style;

			if (style == null)
				return;

			style.Reset();

			// Update the changes made to the style in the WYSIWYG Editor.
			UpdateDesigner(NonWorkingTimeSlotStyleId);
		}


		/// <summary>
		/// Gets/sets a reference to the <see cref="Style"/> object for the column header 
		/// that represents the current day, irrespective of whether it is within the currently 
		/// displayed date range.
		/// </summary>
		/// <remarks>
		/// <p class="body"> The <see cref="TodayHeaderStyle"/> is used to set the following items in the WebDayView:
		/// header display area for Date
		/// 
		/// </p>
		/// </remarks>
		/// <value>A reference to a <see cref="Style"/> object describing the style to apply to the current day header or associated cell.</value>
		[TypeConverter(typeof(ExpandableObjectConverter))]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[LocalizedCategory("LC_Appearance"), LocalizedDescription("LC_WebDayView_P_TodayHeaderStyle")]
		public Infragistics.WebUI.Shared.Style TodayHeaderStyle 
		{
			get
			{
				Infragistics.WebUI.Shared.Style style = this.GetSubObject(TodayHeaderStyleId) as Infragistics.WebUI.Shared.Style;

				if (style == null)
				{
					style = new Infragistics.WebUI.Shared.Style();

					InitializeStyle(TodayHeaderStyleId, style);

					SetSubObject(TodayHeaderStyleId, style);
				}

				return style;
			}
		}
		
		/// <summary>
		/// Indicates whether the properties of the <see cref="TodayHeaderStyle"/> object should be persisted.
		/// </summary>
		/// <returns><b>True</b> if the properties of the <see cref="TodayHeaderStyle"/> object should be persisted, or <b>False</b> otherwise.</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected bool ShouldSerializeTodayHeaderStyle() 
		{
			return Infragistics.WebUI.Shared.Style.HasData(this.GetSubObject(TodayHeaderStyleId) as Infragistics.WebUI.Shared.Style);
		}
		/// <summary>
		/// Resets the properties of the <see cref="TodayHeaderStyle"/> object to their default values.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetTodayHeaderStyle() 
		{
			Infragistics.WebUI.Shared.Style style = this.GetSubObject(TodayHeaderStyleId) as Infragistics.WebUI.Shared.Style;

			if (style == null)
				return;

			style.Reset();

			// Update the changes made to the style in the WYSIWYG Editor.
			UpdateDesigner(TodayHeaderStyleId);
		}


		/// <summary>
		/// Gets/sets a reference to the <see cref="Style"/> object for the time slot labels in the column headers.
		/// </summary>
		/// <remarks>
		/// <p class="body">The <b>TimeSlotLabelStyle</b> is used to set the properties of the time slot labels ("00", "Noon", etc.).</p>
		/// </remarks>
		/// <value>A reference to a <see cref="Style"/> object describing the style to apply to the hour section of time slot labels for the time slots.</value>
		[TypeConverter(typeof(ExpandableObjectConverter))]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[LocalizedCategory("LC_Appearance"), LocalizedDescription("LC_WebDayView_P_TimeSlotLabelStyle")]
		public Infragistics.WebUI.Shared.Style TimeSlotLabelStyle 
		{
			get
			{
				Infragistics.WebUI.Shared.Style style = this.GetSubObject(TimeSlotLabelStyleId) as Infragistics.WebUI.Shared.Style;

				if (style == null)
				{
					style = new Infragistics.WebUI.Shared.Style();

					InitializeStyle(TimeSlotLabelStyleId, style);

					SetSubObject(TimeSlotLabelStyleId, style);
				}

				return style;
			}
		}
		
		/// <summary>
		/// Indicates whether the properties of the <see cref="TimeSlotLabelStyle"/> object should be persisted.
		/// </summary>
		/// <returns><b>True</b> if the properties of the <see cref="TimeSlotLabelStyle"/> object should be persisted, or <b>False</b> otherwise.</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected bool ShouldSerializeTimeSlotLabelStyle() 
		{
			return Infragistics.WebUI.Shared.Style.HasData(this.GetSubObject(TimeSlotLabelStyleId) as Infragistics.WebUI.Shared.Style);
		}
		/// <summary>
		/// Resets the properties of the <see cref="TimeSlotLabelStyle"/> object to their default values.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetTimeSlotLabelStyle() 
		{
			Infragistics.WebUI.Shared.Style style = this.GetSubObject(TimeSlotLabelStyleId) as Infragistics.WebUI.Shared.Style;

			if (style == null)
				return;

			style.Reset();

			// Update the changes made to the style in the WYSIWYG Editor.
			UpdateDesigner(TimeSlotLabelStyleId);
		}


		/// <summary>
		/// Gets/sets a reference to the <see cref="Style"/> object for the time slot minutes in the column headers.
		/// </summary>
		/// <remarks>
		/// <p class="body">The <b>TimeSlotLabelMinutesStyle</b> governs the appearance of the minutes section of the 
		/// time slot labels that span columns. Use the TimeSlotLabelStyle to set the front, background color and height of the columns. See also <see cref="TimeSlotLabelStyle"/>.</p>
		/// </remarks>
		/// <value>A reference to a <see cref="Style"/> object describing the style to apply to the minutes section of 
		/// time slot labels for the time slots spanning columns.</value>
		[TypeConverter(typeof(ExpandableObjectConverter))]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[LocalizedCategory("LC_Appearance"), LocalizedDescription("LC_WebDayView_P_TimeSlotLabelMinutesStyle")]
		public Infragistics.WebUI.Shared.Style TimeSlotLabelMinutesStyle 
		{
			get
			{
				Infragistics.WebUI.Shared.Style style = this.GetSubObject(TimeSlotLabelMinutesStyleId) as Infragistics.WebUI.Shared.Style;

				if (style == null)
				{
					style = new Infragistics.WebUI.Shared.Style();

					InitializeStyle(TimeSlotLabelMinutesStyleId, style);

					SetSubObject(TimeSlotLabelMinutesStyleId, style);
				}

				return style;
			}
		}
		
		/// <summary>
		/// Indicates whether the properties of the <see cref="TimeSlotLabelMinutesStyle"/> object should be persisted.
		/// </summary>
		/// <returns><b>True</b> if the properties of the <see cref="TimeSlotLabelMinutesStyle"/> object should be persisted, or <b>False</b> otherwise.</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected bool ShouldSerializeTimeSlotLabelMinutesStyle() 
		{
			return Infragistics.WebUI.Shared.Style.HasData(this.GetSubObject(TimeSlotLabelMinutesStyleId) as Infragistics.WebUI.Shared.Style);
		}
		/// <summary>
		/// Resets the properties of the <see cref="TimeSlotLabelMinutesStyle"/> object to their default values.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetTimeSlotLabelMinutesStyle() 
		{
			Infragistics.WebUI.Shared.Style style = this.GetSubObject(TimeSlotLabelMinutesStyleId) as Infragistics.WebUI.Shared.Style;

			if (style == null)
				return;

			style.Reset();

			// Update the changes made to the style in the WYSIWYG Editor.
			UpdateDesigner(TimeSlotLabelMinutesStyleId);
		}


		/// <summary>
		/// Gets/sets a reference to the <see cref="Style"/> object for the all-day event area.
		/// </summary>
		/// <remarks>
		/// <p class="body">This style governs the appearance of the area below the day headers in the 
		/// <see cref="WebDayView"/> control, where all-day events are displayed.</p>
		/// </remarks>
		/// <value>A reference to a <see cref="Style"/> object describing the style to apply to the all-day event area.</value>
		[TypeConverter(typeof(ExpandableObjectConverter))]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[LocalizedCategory("LC_Appearance"), LocalizedDescription("LC_WebDayView_P_AllDayEventAreaStyle")]
		public Infragistics.WebUI.Shared.Style AllDayEventAreaStyle 
		{
			get
			{
				Infragistics.WebUI.Shared.Style style = this.GetSubObject(AllDayEventAreaStyleId) as Infragistics.WebUI.Shared.Style;

				if (style == null)
				{
					style = new Infragistics.WebUI.Shared.Style();

					InitializeStyle(AllDayEventAreaStyleId, style);

					SetSubObject(AllDayEventAreaStyleId, style);
				}

				return style;
			}
		}
		
		/// <summary>
		/// Indicates whether the properties of the <see cref="AllDayEventAreaStyle"/> object should be persisted.
		/// </summary>
		/// <returns><b>True</b> if the properties of the <see cref="AllDayEventAreaStyle"/> object should be persisted, or <b>False</b> otherwise.</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected bool ShouldSerializeAllDayEventAreaStyle() 
		{
			return Infragistics.WebUI.Shared.Style.HasData(this.GetSubObject(AllDayEventAreaStyleId) as Infragistics.WebUI.Shared.Style);
		}
		/// <summary>
		/// Resets the properties of the <see cref="AllDayEventAreaStyle"/> object to their default values.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetAllDayEventAreaStyle() 
		{
			Infragistics.WebUI.Shared.Style style = this.GetSubObject(AllDayEventAreaStyleId) as Infragistics.WebUI.Shared.Style;

			if (style == null)
				return;

			style.Reset();

			// Update the changes made to the style in the WYSIWYG Editor.
			UpdateDesigner(AllDayEventAreaStyleId);
		}


		/// <summary>
		/// Gets/sets a reference to the <see cref="Style"/> object for the selected state of the all-day event area.
		/// </summary>
		/// <remarks>
		/// <p class="body">This style governs the appearance of the area below the day headers in the <see cref="WebDayView"/> control when all-day events are displayed.</p>
		/// </remarks>
		/// <value>A reference to a <see cref="Style"/> object describing the style to apply to the all-day event area when it is in the selected state.</value>
		[TypeConverter(typeof(ExpandableObjectConverter))]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[LocalizedCategory("LC_Appearance"), LocalizedDescription("LC_WebDayView_P_AllDayEventAreaSelectedStyle")]
		public Infragistics.WebUI.Shared.Style AllDayEventAreaSelectedStyle 
		{
			get
			{
				Infragistics.WebUI.Shared.Style style = this.GetSubObject(AllDayEventAreaSelectedStyleId) as Infragistics.WebUI.Shared.Style;

				if (style == null)
				{
					style = new Infragistics.WebUI.Shared.Style();

					InitializeStyle(AllDayEventAreaSelectedStyleId, style);

					SetSubObject(AllDayEventAreaSelectedStyleId, style);
				}

				return style;
			}
		}
		
		/// <summary>
		/// Indicates whether the properties of the <see cref="AllDayEventAreaSelectedStyle"/> object should be persisted.
		/// </summary>
		/// <returns><b>True</b> if the properties of the <see cref="AllDayEventAreaSelectedStyle"/> object should be persisted, or <b>False</b> otherwise.</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected bool ShouldSerializeAllDayEventAreaSelectedStyle() 
		{
			return Infragistics.WebUI.Shared.Style.HasData(this.GetSubObject(AllDayEventAreaSelectedStyleId) as Infragistics.WebUI.Shared.Style);
		}
		/// <summary>
		/// Resets the properties of the <see cref="AllDayEventAreaSelectedStyle"/> object to their default values.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetAllDayEventAreaSelectedStyle() 
		{
			Infragistics.WebUI.Shared.Style style = this.GetSubObject(AllDayEventAreaSelectedStyleId) as Infragistics.WebUI.Shared.Style;

			if (style == null)
				return;

			style.Reset();

			// Update the changes made to the style in the WYSIWYG Editor.
			UpdateDesigner(AllDayEventAreaSelectedStyleId);
		}


		/// <summary>
		/// Gets/sets a reference to the <see cref="Style"/> object for all-day events that do not fall within 
		/// the currently displayed date range.
		/// </summary>
		/// <remarks>
		/// <p class="body">This style governs the appearance of all-day events that fall outside the 
		/// visible date range.</p>
		/// </remarks>
		/// <value>A reference to a <see cref="Style"/> object describing the style to apply to all-day events outside the visible date range.</value>
		[TypeConverter(typeof(ExpandableObjectConverter))]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[LocalizedCategory("LC_Appearance"), LocalizedDescription("LC_WebDayView_P_AllDayEventStyle")]
		public Infragistics.WebUI.Shared.Style AllDayEventStyle 
		{
			get
			{
				Infragistics.WebUI.Shared.Style style = this.GetSubObject(AllDayEventStyleId) as Infragistics.WebUI.Shared.Style;

				if (style == null)
				{
					style = new Infragistics.WebUI.Shared.Style();

					InitializeStyle(AllDayEventStyleId, style);

					SetSubObject(AllDayEventStyleId, style);
				}

				return style;
			}
		}
		
		/// <summary>
		/// Indicates whether the properties of the <see cref="AllDayEventStyle"/> object should be persisted.
		/// </summary>
		/// <returns><b>True</b> if the properties of the <see cref="AllDayEventStyle"/> object should be persisted, or <b>False</b> otherwise.</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected bool ShouldSerializeAllDayEventStyle() 
		{
			return Infragistics.WebUI.Shared.Style.HasData(this.GetSubObject(AllDayEventStyleId) as Infragistics.WebUI.Shared.Style);
		}
		/// <summary>
		/// Resets the properties of the <see cref="AllDayEventStyle"/> object to their default values.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetAllDayEventStyle() 
		{
			Infragistics.WebUI.Shared.Style style = this.GetSubObject(AllDayEventStyleId) as Infragistics.WebUI.Shared.Style;

			if (style == null)
				return;

			style.Reset();

			// Update the changes made to the style in the WYSIWYG Editor.
			UpdateDesigner(AllDayEventStyleId);
		}


		/// <summary>
		/// Gets/sets a reference to the <see cref="Style"/> object for selected all-day events.
		/// </summary>
		/// <remarks>
		/// <p class="body">This style governs the appearance of selected all-day events.</p>
		/// </remarks>
		/// <value>A reference to a <see cref="Style"/> object describing the style to apply to all-day events in the selected state.</value>
		[TypeConverter(typeof(ExpandableObjectConverter))]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[LocalizedCategory("LC_Appearance"), LocalizedDescription("LC_WebDayView_P_AllDayEventSelectedStyle")]
		public Infragistics.WebUI.Shared.Style AllDayEventSelectedStyle 
		{
			get
			{
				Infragistics.WebUI.Shared.Style style = this.GetSubObject(AllDayEventSelectedStyleId) as Infragistics.WebUI.Shared.Style;

				if (style == null)
				{
					style = new Infragistics.WebUI.Shared.Style();

					InitializeStyle(AllDayEventSelectedStyleId, style);

					SetSubObject(AllDayEventSelectedStyleId, style);
				}

				return style;
			}
		}
		
		/// <summary>
		/// Indicates whether the properties of the <see cref="AllDayEventSelectedStyle"/> object should be persisted.
		/// </summary>
		/// <returns><b>True</b> if the properties of the <see cref="AllDayEventSelectedStyle"/> object should be persisted, or <b>False</b> otherwise.</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected bool ShouldSerializeAllDayEventSelectedStyle() 
		{
			return Infragistics.WebUI.Shared.Style.HasData(this.GetSubObject(AllDayEventSelectedStyleId) as Infragistics.WebUI.Shared.Style);
		}
		/// <summary>
		/// Resets the properties of the <see cref="AllDayEventSelectedStyle"/> object to their default values.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetAllDayEventSelectedStyle() 
		{
			Infragistics.WebUI.Shared.Style style = this.GetSubObject(AllDayEventSelectedStyleId) as Infragistics.WebUI.Shared.Style;

			if (style == null)
				return;

			style.Reset();

			// Update the changes made to the style in the WYSIWYG Editor.
			UpdateDesigner(AllDayEventSelectedStyleId);
		}


		/// <summary>
		/// Gets/sets a reference to the <see cref="Style"/> object for the edge of the activity.
		/// </summary>
		/// <remarks>
		/// <p class="body">This style governs the appearance of the area outside the edge of the 
		/// activity hotspot.</p>
		/// </remarks>
		/// <value>A reference to a <see cref="Style"/> object describing the style to apply to the edge of the activity.</value>
		[TypeConverter(typeof(ExpandableObjectConverter))]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[LocalizedCategory("LC_Appearance"), LocalizedDescription("LC_WebDayView_P_ActivityEdgeStyle")]
		public Infragistics.WebUI.Shared.Style ActivityEdgeStyle
		{
			get
			{
				Infragistics.WebUI.Shared.Style style = this.GetSubObject(ActivityEdgeStyleId) as Infragistics.WebUI.Shared.Style;

				if (style == null)
				{
					style = new Infragistics.WebUI.Shared.Style();

					InitializeStyle(ActivityEdgeStyleId, style);

					SetSubObject(ActivityEdgeStyleId, style);
				}

				return style;
			}
		}
		
		/// <summary>
		/// Indicates whether the properties of the <see cref="ActivityEdgeStyle"/> object should be persisted.
		/// </summary>
		/// <returns><b>True</b> if the properties of the <see cref="ActivityEdgeStyle"/> object should be persisted, or <b>False</b> otherwise.</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected bool ShouldSerializeActivityEdgeStyle() 
		{
			return Infragistics.WebUI.Shared.Style.HasData(this.GetSubObject(ActivityEdgeStyleId) as Infragistics.WebUI.Shared.Style);
		}
		/// <summary>
		/// Resets the properties of the <see cref="ActivityEdgeStyle"/> object to their default values.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetActivityEdgeStyle() 
		{
			Infragistics.WebUI.Shared.Style style = this.GetSubObject(ActivityEdgeStyleId) as Infragistics.WebUI.Shared.Style;

			if (style == null)
				return;

			style.Reset();

			// Update the changes made to the style in the WYSIWYG Editor.
			UpdateDesigner(ActivityEdgeStyleId);
		}


		/// <summary>
		/// Gets/sets a reference to the <see cref="Style"/> object for the left edge of the activity.
		/// </summary>
		/// <remarks>
		/// <p class="body">This style determines the appearance of the area just inside the left edge of the activity.</p>
		/// </remarks>
		/// <value>A reference to a <see cref="Style"/> object describing the style to apply to the left edge of the activity.</value>
		[TypeConverter(typeof(ExpandableObjectConverter))]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[LocalizedCategory("LC_Appearance"), LocalizedDescription("LC_WebDayView_P_ActivityEdgeLeftStyle")]
		public Infragistics.WebUI.Shared.Style ActivityEdgeLeftStyle 
		{
			get
			{
				Infragistics.WebUI.Shared.Style style = this.GetSubObject(ActivityEdgeLeftStyleId) as Infragistics.WebUI.Shared.Style;

				if (style == null)
				{
					style = new Infragistics.WebUI.Shared.Style();

					InitializeStyle(ActivityEdgeLeftStyleId, style);

					SetSubObject(ActivityEdgeLeftStyleId, style);
				}

				return style;
			}
		}
		
		/// <summary>
		/// Indicates whether the properties of the <see cref="ActivityEdgeLeftStyle"/> object should be persisted.
		/// </summary>
		/// <returns><b>True</b> if the properties of the <see cref="ActivityEdgeLeftStyle"/> object should be persisted, or <b>False</b> otherwise.</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected bool ShouldSerializeActivityEdgeLeftStyle() 
		{
			return Infragistics.WebUI.Shared.Style.HasData(this.GetSubObject(ActivityEdgeLeftStyleId) as Infragistics.WebUI.Shared.Style);
		}
		/// <summary>
		/// Resets the properties of the <see cref="ActivityEdgeLeftStyle"/> object to their default values.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetActivityEdgeLeftStyle() 
		{
			Infragistics.WebUI.Shared.Style style = this.GetSubObject(ActivityEdgeLeftStyleId) as Infragistics.WebUI.Shared.Style;

			if (style == null)
				return;

			style.Reset();

			// Update the changes made to the style in the WYSIWYG Editor.
			UpdateDesigner(ActivityEdgeLeftStyleId);
		}

		/// <summary>
		/// Gets/sets a reference to the <see cref="Style"/> object for an activity that is in a hover state.
		/// </summary>
		/// <remarks>
		/// <p class="body">This style is used for all <see cref="Activity"/> object that are in the hover state. This can be overridden by several properties in the underlying <see cref="ActivityGroup"/> object. See the <see cref="ActivityGroup"/> documentation for more information.</p>
		/// </remarks>
		/// <value>A reference to a <see cref="Style"/> object describing the style to apply to an activity in the hover state.</value>
		[TypeConverter(typeof(ExpandableObjectConverter))]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[LocalizedCategory("LC_Appearance"), LocalizedDescription("LC_WebDayView_P_ActivityHoverStyle")]
		public Infragistics.WebUI.Shared.Style ActivityHoverStyle 
		{
			get
			{
				Infragistics.WebUI.Shared.Style style = this.GetSubObject(ActivityHoverStyleId) as Infragistics.WebUI.Shared.Style;

				if (style == null)
				{
					style = new Infragistics.WebUI.Shared.Style();

					InitializeStyle(ActivityHoverStyleId, style);

					SetSubObject(ActivityHoverStyleId, style);
				}

				return style;
			}
		}
		
		/// <summary>
		/// Indicates whether the properties of the <see cref="ActivityHoverStyle"/> object should be persisted.
		/// </summary>
		/// <returns><b>True</b> if the properties of the <see cref="ActivityHoverStyle"/> object should be persisted, or <b>False</b> otherwise.</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected bool ShouldSerializeActivityHoverStyle() 
		{
			return Infragistics.WebUI.Shared.Style.HasData(this.GetSubObject(ActivityHoverStyleId) as Infragistics.WebUI.Shared.Style);
		}
		/// <summary>
		/// Resets the properties of the <see cref="ActivityHoverStyle"/> object to their default values.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetActivityHoverStyle() 
		{
			Infragistics.WebUI.Shared.Style style = this.GetSubObject(ActivityHoverStyleId) as Infragistics.WebUI.Shared.Style;

			if (style == null)
				return;

			style.Reset();

			// Update the changes made to the style in the WYSIWYG Editor.
			UpdateDesigner(ActivityHoverStyleId);
		}


		/// <summary>
		/// Gets/sets a reference to the <see cref="Style"/> object for the edge of an activity that is in the busy status state.
		/// </summary>
		/// <remarks>
		/// <p class="body">This style governs the edge appearance overlay for the busy status type of activity.  The Web Author can override how this displays on a per activity basis by setting the <see cref="Activity.StatusType"/> property.</p>
		/// </remarks>
		/// <value>A reference to a <see cref="Style"/> object describing the style to apply to edge of an activity in the free state.</value>
		[TypeConverter(typeof(ExpandableObjectConverter))]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[LocalizedCategory("LC_Appearance"), LocalizedDescription("LC_WebDayView_P_ActivityEdgeBusyStyle")]
		public Infragistics.WebUI.Shared.Style ActivityEdgeBusyStyle 
		{
			get
			{
				Infragistics.WebUI.Shared.Style style = this.GetSubObject(ActivityEdgeBusyStyleId) as Infragistics.WebUI.Shared.Style;

				if (style == null)
				{
					style = new Infragistics.WebUI.Shared.Style();

					InitializeStyle(ActivityEdgeBusyStyleId, style);

					SetSubObject(ActivityEdgeBusyStyleId, style);
				}

				return style;
			}
		}
		
		/// <summary>
		/// Indicates whether the properties of the <see cref="ActivityEdgeBusyStyle"/> object should be persisted.
		/// </summary>
		/// <returns><b>True</b> if the properties of the <see cref="ActivityEdgeBusyStyle"/> object should be persisted, or <b>False</b> otherwise.</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected bool ShouldSerializeActivityEdgeBusyStyle() 
		{
			return Infragistics.WebUI.Shared.Style.HasData(this.GetSubObject(ActivityEdgeBusyStyleId) as Infragistics.WebUI.Shared.Style);
		}
		/// <summary>
		/// Resets the properties of the <see cref="ActivityEdgeBusyStyle"/> object to their default values.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetActivityEdgeBusyStyle() 
		{
			Infragistics.WebUI.Shared.Style style = this.GetSubObject(ActivityEdgeBusyStyleId) as Infragistics.WebUI.Shared.Style;

			if (style == null)
				return;

			style.Reset();

			// Update the changes made to the style in the WYSIWYG Editor.
			UpdateDesigner(ActivityEdgeBusyStyleId);
		}


		/// <summary>
		/// Gets/sets a reference to the <see cref="Style"/> object for the edge of an activity that is in the tentative status state.
		/// </summary>
		/// <remarks>
		/// <p class="body">This style governs the edge appearance overlay for the tentative status type of activity.  The Web Author can override how this displays on a per activity basis by setting the <see cref="Activity.StatusType"/> property.</p>
		/// </remarks>
		/// <value>A reference to a <see cref="Style"/> object describing the style to apply to edge of an activity in the tentative state.</value>
		[TypeConverter(typeof(ExpandableObjectConverter))]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[LocalizedCategory("LC_Appearance"), LocalizedDescription("LC_WebDayView_P_ActivityEdgeTentativeStyle")]
		public Infragistics.WebUI.Shared.Style ActivityEdgeTentativeStyle 
		{
			get
			{
				Infragistics.WebUI.Shared.Style style = this.GetSubObject(ActivityEdgeTentativeStyleId) as Infragistics.WebUI.Shared.Style;

				if (style == null)
				{
					style = new Infragistics.WebUI.Shared.Style();

					InitializeStyle(ActivityEdgeTentativeStyleId, style);

					SetSubObject(ActivityEdgeTentativeStyleId, style);
				}

				return style;
			}
		}
		
		/// <summary>
		/// Indicates whether the properties of the <see cref="ActivityEdgeTentativeStyle"/> object should be persisted.
		/// </summary>
		/// <returns><b>True</b> if the properties of the <see cref="ActivityEdgeTentativeStyle"/> object should be persisted, or <b>False</b> otherwise.</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected bool ShouldSerializeActivityEdgeTentativeStyle() 
		{
			return Infragistics.WebUI.Shared.Style.HasData(this.GetSubObject(ActivityEdgeTentativeStyleId) as Infragistics.WebUI.Shared.Style);
		}
		/// <summary>
		/// Resets the properties of the <see cref="ActivityEdgeTentativeStyle"/> object to their default values.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetActivityEdgeTentativeStyle() 
		{
			Infragistics.WebUI.Shared.Style style = this.GetSubObject(ActivityEdgeTentativeStyleId) as Infragistics.WebUI.Shared.Style;

			if (style == null)
				return;

			style.Reset();

			// Update the changes made to the style in the WYSIWYG Editor.
			UpdateDesigner(ActivityEdgeTentativeStyleId);
		}


		/// <summary>
		/// Gets/sets a reference to the <see cref="Style"/> object for the edge of an activity that is in the out of office status state.
		/// </summary>
		/// <remarks>
		///  <p class="body">This style governs the edge appearance overlay for the out-of-office status type of activity.  The Web Author can override how this displays on a per activity basis by setting the <see cref="Activity.StatusType"/> property.</p>
		///  <p class="note"> Note:    See the Microsoft Documentation for more information as it is outside the scope of this documentation.</p>
		/// </remarks>
		/// <value>A reference to a <see cref="Style"/> object describing the style to apply to edge of an activity in the out of office state.</value>
		[TypeConverter(typeof(ExpandableObjectConverter))]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[LocalizedCategory("LC_Appearance"), LocalizedDescription("LC_WebDayView_P_ActivityEdgeOutofOfficeStyle")]
		public Infragistics.WebUI.Shared.Style ActivityEdgeOutofOfficeStyle 
		{
			get
			{
				Infragistics.WebUI.Shared.Style style = this.GetSubObject(ActivityEdgeOutofOfficeStyleId) as Infragistics.WebUI.Shared.Style;

				if (style == null)
				{
					style = new Infragistics.WebUI.Shared.Style();

					InitializeStyle(ActivityEdgeOutofOfficeStyleId, style);

					SetSubObject(ActivityEdgeOutofOfficeStyleId, style);
				}

				return style;
			}
		}
		
		/// <summary>
		/// Indicates whether the properties of the <see cref="ActivityEdgeOutofOfficeStyle"/> object should be persisted.
		/// </summary>
		/// <returns><b>True</b> if the properties of the <see cref="ActivityEdgeOutofOfficeStyle"/> object should be persisted, or <b>False</b> otherwise.</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected bool ShouldSerializeActivityEdgeOutofOfficeStyle() 
		{
			return Infragistics.WebUI.Shared.Style.HasData(this.GetSubObject(ActivityEdgeOutofOfficeStyleId) as Infragistics.WebUI.Shared.Style);
		}
		/// <summary>
		/// Resets the properties of the <see cref="ActivityEdgeOutofOfficeStyle"/> object to their default values.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetActivityEdgeOutofOfficeStyle() 
		{
			Infragistics.WebUI.Shared.Style style = this.GetSubObject(ActivityEdgeOutofOfficeStyleId) as Infragistics.WebUI.Shared.Style;

			if (style == null)
				return;

			style.Reset();

			// Update the changes made to the style in the WYSIWYG Editor.
			UpdateDesigner(ActivityEdgeOutofOfficeStyleId);
		}


		/// <summary>
		/// Gets/sets a reference to the <see cref="Style"/> object for the edge of an activity that is in the free status state.
		/// </summary>
		/// <remarks>
		/// <p class="body">This style governs the edge appearance overlay for the free status type of activity.  The Web Author can override how this displays on a per activity basis by setting the <see cref="Activity.StatusType"/> property.</p>
		/// </remarks>
		/// <value>A reference to a <see cref="Style"/> object describing the style to apply to edge of an activity in the free state.</value>
		[TypeConverter(typeof(ExpandableObjectConverter))]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[LocalizedCategory("LC_Appearance"), LocalizedDescription("LC_WebDayView_P_ActivityEdgeFreeStyle")]
		public Infragistics.WebUI.Shared.Style ActivityEdgeFreeStyle 
		{
			get
			{
				Infragistics.WebUI.Shared.Style style = this.GetSubObject(ActivityEdgeFreeStyleId) as Infragistics.WebUI.Shared.Style;

				if (style == null)
				{
					style = new Infragistics.WebUI.Shared.Style();

					InitializeStyle(ActivityEdgeFreeStyleId, style);

					SetSubObject(ActivityEdgeFreeStyleId, style);
				}

				return style;
			}
		}
		
		/// <summary>
		/// Indicates whether the properties of the <see cref="ActivityEdgeFreeStyle"/> object should be persisted.
		/// </summary>
		/// <returns><b>True</b> if the properties of the <see cref="ActivityEdgeFreeStyle"/> object should be persisted, or <b>False</b> otherwise.</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected bool ShouldSerializeActivityEdgeFreeStyle() 
		{
			return Infragistics.WebUI.Shared.Style.HasData(this.GetSubObject(ActivityEdgeFreeStyleId) as Infragistics.WebUI.Shared.Style);
		}
		/// <summary>
		/// Resets the properties of the <see cref="ActivityEdgeFreeStyle"/> object to their default values.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetActivityEdgeFreeStyle() 
		{
			Infragistics.WebUI.Shared.Style style = this.GetSubObject(ActivityEdgeFreeStyleId) as Infragistics.WebUI.Shared.Style;

			if (style == null)
				return;

			style.Reset();

			// Update the changes made to the style in the WYSIWYG Editor.
			UpdateDesigner(ActivityEdgeFreeStyleId);
		}

		/// <summary>
		/// Gets/sets a reference to the <see cref="Style"/> object for the left arrow of a multi-day event.
		/// </summary>
		[TypeConverter(typeof(ExpandableObjectConverter))]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[LocalizedCategory("LC_Appearance"), LocalizedDescription("LC_WebDayView_P_MultiDayEventArrowLeftStyle")]
		public Infragistics.WebUI.Shared.Style MultiDayEventArrowLeftStyle
		{
			get
			{
				Infragistics.WebUI.Shared.Style style = this.GetSubObject(MultiDayEventArrowLeftStyleId) as Infragistics.WebUI.Shared.Style;

				if (style == null)
				{
					style = new Infragistics.WebUI.Shared.Style();

					InitializeStyle(MultiDayEventArrowLeftStyleId, style);

					SetSubObject(MultiDayEventArrowLeftStyleId, style);
				}

				return style;
			}
		}
		
		/// <summary>
		/// Indicates whether the properties of the <see cref="MultiDayEventArrowLeftStyle"/> object should be persisted.
		/// </summary>
		/// <returns><b>True</b> if the properties of the <see cref="MultiDayEventArrowLeftStyle"/> object should be persisted, or <b>False</b> otherwise.</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected bool ShouldSerializeMultiDayEventArrowLeftStyle() 
		{
			return Infragistics.WebUI.Shared.Style.HasData(this.GetSubObject(MultiDayEventArrowLeftStyleId) as Infragistics.WebUI.Shared.Style);
		}
		/// <summary>
		/// Resets the properties of the <see cref="MultiDayEventArrowLeftStyle"/> object to their default values.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetMultiDayEventArrowLeftStyle() 
		{
			Infragistics.WebUI.Shared.Style style = this.GetSubObject(MultiDayEventArrowLeftStyleId) as Infragistics.WebUI.Shared.Style;

			if (style == null)
				return;

			style.Reset();

			// Update the changes made to the style in the WYSIWYG Editor.
			UpdateDesigner("MultiDayEventArrowLeftStyle");
		}

		/// <summary>
		/// Gets/sets a reference to the <see cref="Style"/> object for the right arrow of a multi-day event.
		/// </summary>
		[TypeConverter(typeof(ExpandableObjectConverter))]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[LocalizedCategory("LC_Appearance"), LocalizedDescription("LC_WebDayView_P_MultiDayEventArrowRightStyle")]
		public Infragistics.WebUI.Shared.Style MultiDayEventArrowRightStyle
		{
			get
			{
				Infragistics.WebUI.Shared.Style style = this.GetSubObject(MultiDayEventArrowRightStyleId) as Infragistics.WebUI.Shared.Style;

				if (style == null)
				{
					style = new Infragistics.WebUI.Shared.Style();

					InitializeStyle(MultiDayEventArrowRightStyleId, style);

					SetSubObject(MultiDayEventArrowRightStyleId, style);
				}

				return style;
			}
		}
		
		/// <summary>
		/// Indicates whether the properties of the <see cref="MultiDayEventArrowRightStyle"/> object should be persisted.
		/// </summary>
		/// <returns><b>True</b> if the properties of the <see cref="MultiDayEventArrowRightStyle"/> object should be persisted, or <b>False</b> otherwise.</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected bool ShouldSerializeMultiDayEventArrowRightStyle() 
		{
			return Infragistics.WebUI.Shared.Style.HasData(this.GetSubObject(MultiDayEventArrowRightStyleId) as Infragistics.WebUI.Shared.Style);
		}
		/// <summary>
		/// Resets the properties of the <see cref="MultiDayEventArrowRightStyle"/> object to their default values.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetMultiDayEventArrowRightStyle() 
		{
			Infragistics.WebUI.Shared.Style style = this.GetSubObject(MultiDayEventArrowRightStyleId) as Infragistics.WebUI.Shared.Style;

			if (style == null)
				return;

			style.Reset();

			// Update the changes made to the style in the WYSIWYG Editor.
			UpdateDesigner("MultiDayEventArrowRightStyle");
		}
		#endregion

		/// <summary>
		/// Indicates which client methods will be called when events occur.
		/// </summary>
		/// <remarks>
		/// <p class="body">This property reveals the most commonly used client
		/// events for the <see cref="WebDayView"/> control. Setting the handler
		/// properties is the easiest way to associate a client event with a javascript function.</p>
		/// </remarks>
		[LocalizedCategory("LC_Behavior"), LocalizedDescription("LC_WebDayView_P_ClientEvents")]
		[PersistenceMode(PersistenceMode.InnerProperty),TypeConverter(typeof(ExpandableObjectConverter))]
		public WebDayViewClientEvents ClientEvents
		{
			get
			{
				// ClientEvents is created lazily like the styles. It is given the current tracking
				// state so changes made after tracking starts reach view state.
				WebDayViewClientEvents events = this.GetSubObject("ClientEvents") as WebDayViewClientEvents;

				if (events == null)
				{
					events = new WebDayViewClientEvents(this, this.IsTrackingViewState);
					SetSubObject("ClientEvents", events);
				}

				return events;
			}
		}

		#region ControlPrefix

		/// <summary>
		/// Get the Prefix that is used as the unique ID for the Control.
		/// </summary>
		protected override string ControlPrefix
		{
			get
			{
				// The "igdv_" prefix is what the class names of this control begin with, for
				// example "igdv_DayViewFrame".
				return StylePrefix;
			}
		}
		#endregion

		/// <summary>
		/// Set more of the FrameInterval properties.
		/// </summary>
		/// <param name="frameInterval"></param>
		/// <returns></returns>
		protected override bool SetFrameInterval(FrameInterval frameInterval) 
		{
			// The frame starts MaximumNumberOfDays (14) before the active day, whatever
			// VisibleDays is, and ends VisibleDays after it. For example, with active day the 20th
			// and 3 visible days, the frame runs from the 6th to the 23rd. Both ends are in UTC.
			frameInterval.StartDateUTC =  this.WebScheduleInfo.ActiveDayUtc.AddDays(-MaximumNumberOfDays);
			frameInterval.EndDateUTC =  this.WebScheduleInfo.ActiveDayUtc.AddDays(VisibleDays);
			// Returning true reports that this view has filled in the frame interval itself.
			return true;
		}
		
		/// <summary>
		/// Gets/sets a value indicating whether the Web server control is enabled.
		/// </summary>
		/// <remarks>
		/// <p class="body">If this property is set to <b>false</b>, the <see cref="WebDayView"/> control will not be visible, since it will not be rendered out on the page.</p>
		/// <p class="note"><b>Note:</b> This property has been hidden from the <see cref="WebDayView"/> control, since the functionality is not available. Use handlers in if you would like to prevent the rendering of the control.</p>
		/// </remarks>
		[EditorBrowsable(EditorBrowsableState.Never), Browsable(false)]
		public override bool Enabled
		{
			get
			{
				return base.Enabled;
			}
			set
			{
				base.Enabled = value;
			}
		}

		#region Style Resources

		/// <summary>
		/// Gets the name of the resource file for the common css classes used.
		/// </summary>
		/// <param name="cssStyleSheetName">Name of the css style sheet.</param>
		/// <returns>The file name of the resource cascading style sheet.</returns>
		protected override string GetResourceCss(string cssStyleSheetName)
		{
			// An empty name, or exactly this control's embedded sheet name, yields the embedded
			// default sheet. Any other name yields null.
			if (cssStyleSheetName.Length > 0 && !(typeof(WebDayView).Namespace + ".ResCss.Default.ig_webdayview.css").Equals(cssStyleSheetName))
				return null;

			return typeof(WebDayView).Namespace + ".ResCss.Default.ig_webdayview.css";
		}
		#endregion

        #region ISmartCallbackRender Members

		/// <summary>
		/// Returns the type of the control (i.e. SettingsFileTool, WebSchedule, ...) 
		/// </summary>
		/// <returns></returns>
		public override Type GetControlType()
		{
			return typeof(WebDayView);			
		}

        /// <summary>
        /// Callback entry point. The context carries "operation" and "requestType". The reply is an
        /// HTML fragment, JSON control properties or a styles array, depending on those keys.
        /// </summary>
        public System.IO.StringWriter Render(System.Collections.Hashtable context)
        {
            string userOperation = (string)context["operation"];
            System.IO.StringWriter output = new System.IO.StringWriter();

            string requestType = (string)context["requestType"];
            // A "styles" request is answered before the operation is looked at, so it returns the
            // style array whatever operation is named.
            if (requestType == "styles")
            {
                return SmartCallback.GetStylesArray(this, this.WebAgent);
            }

			// Only these four operations produce a body. Any other operation returns an empty
			// writer, and so does a request type other than "html" or "json".
			switch (userOperation)
			{
				case "Navigate":
				case "ActiveDaySync":
				case "ActivityUpdate":
				case "SetActiveResource":
					{
						if (requestType == "html")
						{
							HtmlTextWriter htmlWriter = new System.Web.UI.HtmlTextWriter(output);
							this.EnsureRenderer();
							// Fixed image names and styles are set up here because a callback
							// skips OnPreRender, where page rendering would otherwise prepare
							// them.
							SetupFixedImageNames();
							((WebDayViewRenderer)renderer).initStyles(WebAgent);
							renderer.RenderContents(htmlWriter);
							string result = output.ToString();
							// The writer is replaced so the reply holds only the edited markup and
							// not the raw render that was just captured.
							output = new System.IO.StringWriter();
							int div = result.ToLower().IndexOf("div");
							int table = result.ToLower().IndexOf("table");
							// The outer element is stripped only when a "div" occurs before the
							// first "table" in the lower-cased markup. For example, "<div
							// id=a><table>…</table></div>" becomes "<table>…</table>". The cut
							// runs from the first ">" and from the last "<".
							if (div < table)
							{
								// strip the outer element so only its inner markup is returned
								int ind = result.IndexOf(">");
								result = result.Remove(0, ind + 1);
								int lastInd = result.LastIndexOf("<");
								result = result.Remove(lastInd, result.Length - lastInd);
							}
							output.Write(result);
						}
						else if (requestType == "json")
						{
							output.Write(((WebDayViewRenderer)renderer).GetControlProps());
						}
						break;
					}

				default:

					break;
			}
            return output;
        }

        #endregion
    }
}
