/*
 * Turns a WebDayView into markup and client data. InitializeStyles assigns every view style either
 * an app-styling role or a calendar CSS class; RenderControlProperties passes view settings to the
 * base as an ordered, unnamed list; and RenderContents builds a DayViewFrameUie tree from a
 * DayViewRenderContext and writes it. The context is created lazily through the Context property
 * and shared by property serialization and content rendering. GetControlProps and initStyles let
 * other classes in the assembly reach the protected steps.
 */
using System;
using System.Collections;
using System.Text;
using Infragistics.WebUI.Shared;
using Infragistics.WebUI.WebControls;
using Infragistics.WebUI.Shared.Render;
using System.Web.UI;

namespace Infragistics.WebUI.WebSchedule
{
	/// <summary>
    /// Renders the WebDayView control.
	/// </summary>
	public class WebDayViewRenderer : SmartRenderer
    {
        /// <summary>
        /// Cached render context; read only through Context, which creates it on demand.
        /// </summary>
        DayViewRenderContext context;
        /// <summary>
        /// Set to true by RenderContents; nothing in this class sets it back, so after the first
        /// render each read of Context builds a new DayViewRenderContext.
        /// </summary>
        bool resetContext = false;

        /// <summary>
        /// The view is handed to the base, which keeps it as the control this renderer draws.
        /// </summary>
        public WebDayViewRenderer(WebDayView view, WebAgent webAgent):base(view, webAgent)
        {
        }

        /// <summary>
        /// The base stores the control as SmartWebControl; since the constructor accepts only a
        /// WebDayView, this cast gets it back.
        /// </summary>
        private WebDayView View { get { return smartWebControl as WebDayView; } }

        private DayViewRenderContext Context 
        {
            get
            {
                // The context is built from the current view and this renderer; reads before any
                // render reuse the first one.
                if ( context == null || resetContext )
                {
                    context = new DayViewRenderContext(View, this);
                }

                return context;
            }
        }
        

        #region Base Class Overrides

        protected override void InitializeStyles(WebAgent webAgent)
        {
            WebDayView view = View;

            // App styling gives each style a named role from StyleUtils. Otherwise each style
            // falls back to a generic calendar class, and several styles share one class; for
            // example, TodayHeaderStyle, TimeSlotLabelStyle and ActivityHoverStyle all use
            // TodayCss.
            if (webAgent.EnableAppStylingResolved)
            {
                webAgent.InitializeStyleRole(view.ControlStyle as Style, StyleUtils.WebScheduleStrings.WebDayView.ControlStyle);
                webAgent.InitializeStyleRole(view.CaptionHeaderStyle, StyleUtils.WebScheduleStrings.WebDayView.CaptionHeaderStyle);
                webAgent.InitializeStyleRole(view.DayHeaderStyle, StyleUtils.WebScheduleStrings.WebDayView.DayHeaderStyle);
                webAgent.InitializeStyleRole(view.WorkingTimeSlotStyle, StyleUtils.WebScheduleStrings.WebDayView.WorkingTimeSlotStyle);
                webAgent.InitializeStyleRole(view.NonWorkingTimeSlotStyle, StyleUtils.WebScheduleStrings.WebDayView.NonWorkingTimeSlotStyle);
                webAgent.InitializeStyleRole(view.TodayHeaderStyle, StyleUtils.WebScheduleStrings.WebDayView.TodayHeaderStyle);
                webAgent.InitializeStyleRole(view.TimeSlotLabelStyle, StyleUtils.WebScheduleStrings.WebDayView.TimeSlotLabelStyle);
                webAgent.InitializeStyleRole(view.TimeSlotLabelMinutesStyle, StyleUtils.WebScheduleStrings.WebDayView.TimeSlotLabelMinutesStyle);
                webAgent.InitializeStyleRole(view.AllDayEventAreaStyle, StyleUtils.WebScheduleStrings.WebDayView.AllDayEventAreaStyle);
                webAgent.InitializeStyleRole(view.AllDayEventAreaSelectedStyle, StyleUtils.WebScheduleStrings.WebDayView.AllDayEventAreaSelectedStyle);
                webAgent.InitializeStyleRole(view.AllDayEventStyle, StyleUtils.WebScheduleStrings.WebDayView.AllDayEventStyle);
                webAgent.InitializeStyleRole(view.AllDayEventSelectedStyle, StyleUtils.WebScheduleStrings.WebDayView.AllDayEventSelectedStyle);
                webAgent.InitializeStyleRole(view.AppointmentStyle, StyleUtils.WebScheduleStrings.WebDayView.AppointmentStyle);
                webAgent.InitializeStyleRole(view.ActivityEdgeStyle, StyleUtils.WebScheduleStrings.WebDayView.ActivityEdgeStyle);
                webAgent.InitializeStyleRole(view.ActivityEdgeLeftStyle, StyleUtils.WebScheduleStrings.WebDayView.ActivityEdgeLeftStyle);
                webAgent.InitializeStyleRole(view.ActivityHoverStyle, StyleUtils.WebScheduleStrings.WebDayView.ActivityHoverStyle);
                webAgent.InitializeStyleRole(view.SelectedAppointmentStyle, StyleUtils.WebScheduleStrings.WebDayView.SelectedAppointmentStyle);
                webAgent.InitializeStyleRole(view.ActivityEdgeBusyStyle, StyleUtils.WebScheduleStrings.WebDayView.ActivityEdgeBusyStyle);
                webAgent.InitializeStyleRole(view.ActivityEdgeTentativeStyle, StyleUtils.WebScheduleStrings.WebDayView.ActivityEdgeTentativeStyle);
                webAgent.InitializeStyleRole(view.ActivityEdgeOutofOfficeStyle, StyleUtils.WebScheduleStrings.WebDayView.ActivityEdgeOutofOfficeStyle);
                webAgent.InitializeStyleRole(view.ActivityEdgeFreeStyle, StyleUtils.WebScheduleStrings.WebDayView.ActivityEdgeFreeStyle);
                webAgent.InitializeStyleRole(view.NavigationButtonStyle, StyleUtils.WebScheduleStrings.WebDayView.NavigationButtonStyle);
                webAgent.InitializeStyleRole(view.FadedAppointmentStyle, StyleUtils.WebScheduleStrings.WebDayView.FadedAppointmentStyle);
                webAgent.InitializeStyleRole(view.ResourceButtonStyle, StyleUtils.WebScheduleStrings.WebDayView.ResourceButtonStyle);
                webAgent.InitializeStyleRole(view.ResourceButtonActiveStyle, StyleUtils.WebScheduleStrings.WebDayView.ResourceButtonActiveStyle);
                // The unassigned resource style is set up only in this branch; the calendar branch
                // below leaves it as is.
                webAgent.InitializeStyleRole(view.WebScheduleInfo.VisibleResources.UnassignedResource.Style, StyleUtils.WebScheduleStrings.WebScheduleResource.UnassignedStyle);
                webAgent.InitializeStyleRole(view.MultiDayEventArrowLeftStyle, StyleUtils.WebScheduleStrings.WebDayView.MultiDayEventArrowLeftStyle);
                webAgent.InitializeStyleRole(view.MultiDayEventArrowRightStyle, StyleUtils.WebScheduleStrings.WebDayView.MultiDayEventArrowRightStyle);
            }
            else
            {
                // These are the calendar classes used when app styling is off; the multi-day
                // arrow, faded appointment and resource button styles all get EventCss.
                webAgent.InitializeStyle(view.ControlStyle as Style, StyleUtils.CalendarStr.Calendar);
                webAgent.InitializeStyle(view.CaptionHeaderStyle, StyleUtils.CalendarStr.Calendar);
                webAgent.InitializeStyle(view.DayHeaderStyle, StyleUtils.CalendarStr.Calendar);
                webAgent.InitializeStyle(view.WorkingTimeSlotStyle, StyleUtils.CalendarStr.DayCss );
                webAgent.InitializeStyle(view.NonWorkingTimeSlotStyle, StyleUtils.CalendarStr.Calendar );
                webAgent.InitializeStyle(view.TodayHeaderStyle, StyleUtils.CalendarStr.TodayCss );
                webAgent.InitializeStyle(view.TimeSlotLabelStyle, StyleUtils.CalendarStr.TodayCss ); 
                webAgent.InitializeStyle(view.TimeSlotLabelMinutesStyle, StyleUtils.CalendarStr.TodayCss );
                webAgent.InitializeStyle(view.AllDayEventAreaStyle, StyleUtils.CalendarStr.EventCss );
                webAgent.InitializeStyle(view.AllDayEventAreaSelectedStyle, StyleUtils.CalendarStr.TodayCss );
                webAgent.InitializeStyle(view.AllDayEventStyle, StyleUtils.CalendarStr.EventCss );
                webAgent.InitializeStyle(view.AllDayEventSelectedStyle, StyleUtils.CalendarStr.TodayCss );
                webAgent.InitializeStyle(view.AppointmentStyle, StyleUtils.CalendarStr.EventCss );
                webAgent.InitializeStyle(view.ActivityEdgeStyle, StyleUtils.CalendarStr.EventCss );
                webAgent.InitializeStyle(view.ActivityEdgeLeftStyle, StyleUtils.CalendarStr.EventCss );
                webAgent.InitializeStyle(view.ActivityHoverStyle, StyleUtils.CalendarStr.TodayCss );
                webAgent.InitializeStyle(view.SelectedAppointmentStyle, StyleUtils.CalendarStr.SelectedEventCss );
                webAgent.InitializeStyle(view.ActivityEdgeBusyStyle, StyleUtils.CalendarStr.ButtonCss );
                webAgent.InitializeStyle(view.ActivityEdgeTentativeStyle, StyleUtils.CalendarStr.ButtonCss );
                webAgent.InitializeStyle(view.ActivityEdgeOutofOfficeStyle, StyleUtils.CalendarStr.ButtonCss );
                webAgent.InitializeStyle(view.ActivityEdgeFreeStyle, StyleUtils.CalendarStr.ButtonCss );
                webAgent.InitializeStyle(view.NavigationButtonStyle, StyleUtils.CalendarStr.ButtonCss );
                webAgent.InitializeStyle(view.MultiDayEventArrowLeftStyle, StyleUtils.CalendarStr.EventCss );
                webAgent.InitializeStyle(view.MultiDayEventArrowRightStyle, StyleUtils.CalendarStr.EventCss );
                webAgent.InitializeStyle(view.FadedAppointmentStyle, StyleUtils.CalendarStr.EventCss );
                webAgent.InitializeStyle(view.ResourceButtonStyle, StyleUtils.CalendarStr.EventCss);
                webAgent.InitializeStyle(view.ResourceButtonActiveStyle, StyleUtils.CalendarStr.EventCss);
            }

            // The base runs last, after every view style above has been given its role or class.
            base.InitializeStyles(webAgent);
        }

        /// <summary>
        /// Serializes all non-string properties of the control
        /// into a StringBuilder buffer that the Xml render will send to the 
        /// Script Engine
        /// </summary>
        /// <param name="propertyList">ArrayList into which to serialize the properties.</param>
        /// <param name="buffer">StringBuilder into which to serialize them.</param>
        protected override void RenderControlProperties( ArrayList propertyList, StringBuilder buffer)
        {
            // Entries carry no names, so their position identifies them; inserting, removing or
            // reordering an Add shifts every value after it.
            WebDayView webDayView = View;
            // The first entry is the client ID of the view's WebScheduleInfo.
            propertyList.Add(webDayView.WebScheduleInfo.ClientID);

            StringBuilder visibleDays = new StringBuilder();
            // Each visible day is written as year, month minus one, and day, with dashes both
            // inside a date and between dates. For 24 and 25 September 1971 the string is
            // 1971-8-24-1971-8-25, so its parts come in threes.
            for(int i = 0; i < Context.VisibleDays.Length; i++ )
            {
                SmartDate day = Context.VisibleDays[i];

                if ( i > 0 )
                    visibleDays.Append("-");

                // ig_webdatepicker expects: 1971-9-24 (from TDLib), but Date is 0-based januaery
                visibleDays.Append( day.Year ).Append("-").Append( day.Month - 1 ).Append("-").Append( day.Day );  
            }

            propertyList.Add( visibleDays.ToString() );

            propertyList.Add( webDayView.ActivityHeightMinimum );
            propertyList.Add( webDayView.ActivityWidthMinimum );
            // The interval enum is sent as its numeric value, not its name.
            propertyList.Add( (int)webDayView.TimeSlotInterval );
            propertyList.Add( this.Context.ChildSlots );
            propertyList.Add( this.Context.View.ScrollPosition );
            // When swapTimeSlots is set on the context, 0 is sent instead of the first working
            // slot.
            propertyList.Add( this.Context.swapTimeSlots ? 0 : this.Context.StartWorkingSlot );
            propertyList.Add( this.Context.View.Section508Compliant );
			propertyList.Add( this.Context.View.EnableKeyboardNavigation );
            // Two fixed numbers follow in their own positions; they do not depend on the view.
            propertyList.Add( 0 );
            propertyList.Add( 86400000 );
            propertyList.Add( webDayView.EnableActivityMoving );
            propertyList.Add( webDayView.EnableActivityResizing );
            // Add properties for auto activity dialog activation and in-place editing.
            propertyList.Add( webDayView.EnableAutoActivityDialog );
            propertyList.Add( webDayView.EnableInPlaceActivityEditing );
            propertyList.Add( webDayView.Enabled );
            // Style objects go into the list as objects, unlike the strings and numbers before
            // them.
            propertyList.Add( webDayView.ActivityHoverStyle );
            propertyList.Add( webDayView.AllDayEventAreaSelectedStyle );
            propertyList.Add( webDayView.AllDayEventSelectedStyle );
            propertyList.Add( webDayView.ActivityEdgeBusyStyle );
            propertyList.Add( webDayView.ActivityEdgeTentativeStyle );
            propertyList.Add( webDayView.ActivityEdgeOutofOfficeStyle );
            propertyList.Add( webDayView.ActivityEdgeFreeStyle );
            propertyList.Add( webDayView.SelectedAppointmentStyle );
            propertyList.Add( webDayView.CaptionHeaderVisible );
            // NavigationAnimation is read through the WebScheduleViewBase type and sent as an int.
            propertyList.Add( (int)((WebScheduleViewBase)this.smartWebControl).NavigationAnimation );
            // Fading feature
            propertyList.Add( webDayView.FadedAppointmentStyle );            

            // The base is called only once the list holds every view entry.
            base.RenderControlProperties( propertyList, buffer);
        }

        /// <summary>
        /// Runs RenderControlProperties into a new list and buffer and returns the buffer text
        /// minus its last comma, so a buffer of a,b, gives a,b.
        /// </summary>
        internal string GetControlProps()
        {
            ArrayList al = new ArrayList();
            StringBuilder sb = new StringBuilder();

            // The buffer must hold at least one comma afterwards; with none, LastIndexOf returns
            // -1 and Remove throws ArgumentOutOfRangeException. The comma removed is the last one
            // anywhere in the text.
            RenderControlProperties(al, sb);

            // remove last comma
            sb.Remove(sb.ToString().LastIndexOf(","),1);

            return sb.ToString();

        }

        /// <summary>
        /// Lets other classes in the assembly run the protected InitializeStyles for a given agent.
        /// </summary>
        internal void initStyles(WebAgent webAgent)
        {
            InitializeStyles(webAgent);
        }

		/// <summary>
		/// Renders the contents of the control (not including the containing div).
		/// </summary>
		/// <param name="writer"></param>
        public override void RenderContents(HtmlTextWriter writer)
        {
            // The frame constructor fills uiHierarchy through its out parameter; this method does
            // not use it afterwards.
            IUIHierarchyNode uiHierarchy = null;
            // The frame is built from Context before resetContext is set, so it uses the context
            // that was current for this render.
            DayViewFrameUie frame = new DayViewFrameUie( this.Context, null, out uiHierarchy );

            // must do this after each time building the hierarchy
            this.resetContext = true;

            // The frame's markup is written after the flag is set, so the next read of Context
            // builds a new context.
            frame.Render(writer);
        }

        #endregion

    }
}
