#region Using directives


using System;
using System.Web.UI;
using System.ComponentModel;
using System.Drawing.Design;
using System.Web.UI.WebControls;

using Infragistics.WebUI.Shared;
using Infragistics.WebUI.Design;
using Infragistics.WebUI.WebCalendar;

using Infrag = Infragistics.WebUI.WebDropDown;

#endregion Using directives

namespace Infragistics.WebUI.WebSchedule
{
    /// <summary>
    ///	A class that encapsulates all client-side event handlers.
    /// </summary>
	public class WebDateChooserClientSideEvents : Infrag.ClientSideEvents
	{
		/// <summary>
		/// The editor is named by an assembly-qualified string, so the design assembly is loaded
		/// only when a designer asks for it.
		/// </summary>
		private const string ClientSideEventEditor	= "Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";

        private WebDateChooser dateChooser;


        /// <summary>
        /// Constructor.
        /// </summary>
		public WebDateChooserClientSideEvents(WebDateChooser dateChooser)
		{
			// This owner is used to reach the drop-down calendar's events and the calendar's
			// presence during save and tracking.
			this.dateChooser = dateChooser;
		}

        /// <summary>
        /// The Calendar* handler properties below keep nothing in this object's ViewState. They
        /// read and write the drop-down calendar's own event object, which is why it is saved in a
        /// separate slot.
        /// </summary>
        private CalendarClientSideEvents CalendarEvents
        {
            get { return this.dateChooser.Calendar.ClientSideEvents; }
        }

        #region Initialize
		/// <summary>
        /// Fires when the DateChooserClient object is created. 
		/// Use to set up the object before is used.
		/// </summary>
		[ DefaultValue("") ]
		[ NotifyParentProperty(true) ]
		[ ClientSideEventArguments("oDateChooser") ]
		[ LocalizedDescription("LD_WebDateChooserClientSideEvents_P_InitializeDateChooser") ]
        [Editor(ClientSideEventEditor, typeof(UITypeEditor))]
        public string InitializeDateChooser
		{
			get 
			{
				// An unset handler reads as "", matching DefaultValue(""), so the designer does
				// not persist it.
				object oValue = this.ViewState["InitializeDateChooser"];

				if(null != oValue)
					return (string)oValue;
			
				return "";
			}
			set
			{
				this.ViewState["InitializeDateChooser"] = value;
			}
		}
		#endregion Initialize

		#region OnBlur
		/// <summary>
		/// Fires when the dateChooser loses focus
		/// </summary>
		/// <remarks>
		/// <p>If the DateChooser has a post back method associated with it then it will post back to the server
		/// after the OnBlur event is fired.</p>
		/// <p>Event handler has 3 parameters passed in:</p>
		/// <ol>
		/// <li>The DateChooser object that fired the event.</li>
		/// <li>null</li>
		/// <li>JScript Event object that contains information about the event.</li>
		/// </ol>
		/// </remarks>
		[ DefaultValue("") ]
		[ ClientSideEventArguments("oDateChooser, dummy, oEvent") ]
		[ NotifyParentProperty(true) ]
		[ LocalizedDescription("LD_WebDateChooserClientSideEvents_P_OnBlur") ]
        [Editor(ClientSideEventEditor, typeof(UITypeEditor))]
        public string OnBlur
		{
			get 
			{
				// An unset handler reads as "", matching DefaultValue("").
				object oValue = this.ViewState["OnBlur"];

				if(null != oValue)
					return (string)oValue;
			
				return "";
			}
			set
			{
				this.ViewState["OnBlur"] = value;
			}
		}
		#endregion OnBlur

		#region InvalidDateEntered
		/// <summary>
		/// Fires when an invalid (out of range) date has been entered into the DateChooser
		/// </summary>
		/// <remarks>
		/// <p>Event handler has 3 parameters passed in:</p>
		/// <ol>
		/// <li>The DateChooser object that fired the event.</li>
		/// <li>The InvalidDateEnteredEventArgs argument, contains the cached value</li>
		/// <li>JScript Event object that contains information about the event.</li>
		/// </ol>
		/// </remarks>
		/// <seealso cref="WebDateChooser.MaxDate"/>
		/// <seealso cref="WebDateChooser.MinDate"/>
		/// <seealso cref="WebDateChooser.EditAreaDateTimeRangeMaxMin"/>
		/// <seealso cref="WebDateChooser.DropDownCalendarDateTimeRangeMaxMin"/>
		[ DefaultValue("") ]
		[ NotifyParentProperty(true) ]
		[ ClientSideEventArguments("oDateChooser,oInvalidEventArgs,oEvent") ]
		[ LocalizedDescription("LD_WebDateChooserClientSideEvents_P_InvalidDateEntered") ]
        [Editor(ClientSideEventEditor, typeof(UITypeEditor))]
        public string InvalidDateEntered
		{
			get 
			{
                // An unset handler reads as "", matching DefaultValue("").
                object oValue = this.ViewState["InvalidDateEntered"];

				if(null != oValue)
					return (string)oValue;
			
				return "";
			}
			set
			{
                this.ViewState["InvalidDateEntered"] = value;
			}
		}
		#endregion InvalidDateEntered

        #region DateClicked

        /// <summary>
        /// Fires when a date is clicked.
        /// </summary>
        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [ClientSideEventArguments("oCalendar, oDate, oEvent")]
        [LocalizedDescription("LD_WebDateChooserClientSideEvents_P_CalendarDateClicked")]
        [Editor(ClientSideEventEditor, typeof(UITypeEditor))]
        public string CalendarDateClicked
        {
            get
            {
                return this.CalendarEvents.DateClicked;
            }
            set
            {
                this.CalendarEvents.DateClicked = value;
            }
        }

        #endregion DateClicked
        
        #region MonthChanged

        /// <summary>
        /// Fires when the visible month has been changed.
        /// </summary>
        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [ClientSideEventArguments("oCalendar, oDate, oEvent")]
        [LocalizedDescription("LD_WebDateChooserClientSideEvents_P_CalendarMonthChanged")]
        [Editor(ClientSideEventEditor, typeof(UITypeEditor))]
        public string CalendarMonthChanged
        {
            get
            {
                return this.CalendarEvents.MonthChanged;
            }
            set
            {
                this.CalendarEvents.MonthChanged = value;
            }
        }

        #endregion MonthChanged
       
        #region MonthChanging

        /// <summary>
        /// Fires when the visible month is changing.
        /// </summary>
        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [ClientSideEventArguments("oCalendar, oDate, oEvent")]
        [LocalizedDescription("LD_WebDateChooserClientSideEvents_P_CalendarMonthChanging")]
        [Editor(ClientSideEventEditor, typeof(UITypeEditor))]
        public string CalendarMonthChanging
        {
            get
            {
                return this.CalendarEvents.MonthChanging;
            }
            set
            {
                this.CalendarEvents.MonthChanging = value;
            }
        }

        #endregion MonthChanging

        #region ValueChanged
        
        /// <summary>
        /// Fires after the selected date(s) has been changed.
        /// </summary>
        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [ClientSideEventArguments("oCalendar, oDate, oEvent")]
        [LocalizedDescription("LD_WebDateChooserClientSideEvents_P_CalendarValueChanged")]
        [Editor(ClientSideEventEditor, typeof(UITypeEditor))]
        public string CalendarValueChanged
        {
            get
            {
                return this.CalendarEvents.ValueChanged;
            }
            set
            {
                this.CalendarEvents.ValueChanged = value;
            }
        }

        #endregion ValueChanged
       
        #region ValueChanging
        
        /// <summary>
        /// Fires before the selected date(s) are changed.
        /// </summary>
        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [ClientSideEventArguments("oCalendar, oDate, oEvent")]
        [LocalizedDescription("LD_WebDateChooserClientSideEvents_P_CalendarValueChanging")]
        [Editor(ClientSideEventEditor, typeof(UITypeEditor))]
        public string CalendarValueChanging
        {
            get
            {
                return this.CalendarEvents.ValueChanging;
            }
            set
            {
                this.CalendarEvents.ValueChanging = value;
            }
        }

        #endregion ValueChanging

        #region DayRender

        /// <summary>
        /// Fires each time a day is rendered
        /// </summary>
        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [ClientSideEventArguments("oCalendar, oDay, oEvent")]
        [LocalizedDescription("LD_WebDateChooserClientSideEvents_P_CalendarRenderDay")]
        [Editor(ClientSideEventEditor, typeof(UITypeEditor))]
        public string CalendarRenderDay
        {
            get
            {
                return this.CalendarEvents.RenderDay;
            }
            set
            {
                this.CalendarEvents.RenderDay = value;
            }
        }

        #endregion DayRender

        #region Misc

        /// <summary>
        /// Used by the IDE Property's HTML/RTF Editor to display a differentiated name for changed properties.
        /// </summary>
        public override string ToString()
        {
            string sToBeReturned = string.Empty;
            // This text is non-empty only when HasData is true. It lets the property grid tell a
            // changed object from an untouched one.
            if (this.HasData())
            {
                try
                {
                    // If the resource is missing, the empty string stands instead of an exception.
                    sToBeReturned = SR.GetString("ToString_HasData");
                }
                catch (System.Resources.MissingManifestResourceException) { }
            }
            return sToBeReturned;
        }

        internal bool HasData()
        {
            // Nothing counts as set when IsDataPossible rejects this object, whatever the handler
            // strings hold.
            if (false == IsDataPossible(this))
                return false;
            
            // Only the handlers listed here make the object report data. The Calendar* handlers,
            // OnBlur and InvalidDateEntered do not take part in this check.
            return this.AfterCloseUp.Length > 0 ||
                   this.AfterDropDown.Length > 0 ||
                   this.BeforeDropDown.Length > 0 ||
                   this.EditKeyDown.Length > 0 ||
                   this.EditKeyUp.Length > 0 ||
                   this.InitializeDateChooser.Length > 0 ||
                   this.TextChanged.Length > 0 ||
                   this.ValueChanged.Length > 0;
        }

        #endregion Misc

        #region View State Management
        /// <summary>
        /// Restores the view state of this object and of the calendar's client-side events.
        /// </summary>
        [ EditorBrowsable(EditorBrowsableState.Never) ]
		public override void LoadViewState(object savedState)
		{
			// Only the object[] shape written by SaveViewState is restored. Any other value is
			// ignored, and so is an empty array. A one-element array restores this object's own
			// state and leaves the calendar untouched.
			if ( savedState is object[] )
			{
				object[] savedData = (object[])savedState;

				if ( savedData.Length > 0 )
				{
					base.LoadViewState( savedData[0] );

                    // The second slot is passed on as it stands, even when SaveViewState stored
                    // null there.
                    if (savedData.Length > 1)
                        ((IStateManager)CalendarEvents).LoadViewState(savedData[1]);
				}
            }


        }
		/// <summary>
		/// Returns an object which contains both the modified properties (by the TrackViewState method) and their values.
		/// </summary>
        [ EditorBrowsable(EditorBrowsableState.Never) ]
		public override object SaveViewState()
        {
            // The layout is fixed at two slots: [0] holds this object's own state and [1] holds
            // the calendar events' state. LoadViewState reads them back in the same order, so both
            // methods must change together.
            object[] savedData = new object[2];
  		
            savedData[0] = base.SaveViewState();
            // The calendar's handlers go into the second slot only when the calendar already
            // exists and has handlers set. Otherwise the slot stays null. The calendar is reached
            // through the field here, not the Calendar property, so a missing calendar skips this
            // step instead of being touched.
            savedData [1] = (this.dateChooser != null && this.dateChooser.calendar != null && this.dateChooser.calendar.ClientSideEvents.HasData()) ?
                     ((IStateManager)this.CalendarEvents).SaveViewState() :
                     null;

            return savedData;
		}

		/// <summary>
		/// Instructs this object to track changes made to its view state.
		/// </summary>
        [ EditorBrowsable(EditorBrowsableState.Never) ]
		public override void TrackViewState()
		{
			base.TrackViewState();

            // Calendar tracking starts only under the same guard SaveViewState uses. A calendar
            // without handlers is left untracked, matching the null it gets on save.
            if (this.dateChooser != null && this.dateChooser.calendar != null && this.dateChooser.calendar.ClientSideEvents.HasData())
                ((IStateManager)this.CalendarEvents).TrackViewState();        
        }
		#endregion View State Management

	}

	/// <summary>
	/// Controls the PostBack parameters made by the dateChooser.
	/// </summary>
	/// <remarks>
	/// <p>Use this class to control the properties dealing with the post back operations
	/// made by the dateChooser.</p>
	/// </remarks>
    public class WebDateChooserAutoPostBack : IStateManager
    {
        private bool isTrackingViewState = false;
        private StateBag _viewState;
        private WebDateChooser dateChooser;

        /// <summary>
        /// Constructor.
        /// </summary>
        public WebDateChooserAutoPostBack()
        {
        }
        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="dateChooser">The date chooser that owns this object.</param>
        public WebDateChooserAutoPostBack(WebDateChooser dateChooser)
        {
            // CalendarMonthChanged reads and writes through this owner's calendar.
            this.dateChooser = dateChooser;
        }

        /// <summary>
        /// Allows the dateChooser to make a post back when the Value is changed
        /// </summary>
        [DefaultValue(false)]
        [NotifyParentProperty(true)]
        [LocalizedDescription("LD_WebDateChooserAutoPostBack_P_ValueChanged")]
        public bool ValueChanged
        {
            get
            {
                // An unset entry reads as false, matching DefaultValue(false).
                if (this.ViewState["ValueChanged"] == null)
                    return false;
                return (bool)this.ViewState["ValueChanged"];
            }
            set
            {
                this.ViewState["ValueChanged"] = value;
            }
        }

        /// <summary>
        /// Allows the dateChooser to make a post back when the month is changed
        /// </summary>
        [DefaultValue(false)]
        [NotifyParentProperty(true)]
        [LocalizedDescription("LD_WebDateChooserAutoPostBack_P_CalendarMonthChanged")]
        public bool CalendarMonthChanged
        {
            get
            {
                // Until a value is set here, the calendar's own VisibleMonthChanged setting is
                // reported. This means the calendar's AutoPostBack can drive this property.
                if (this.ViewState["CalendarMonthChanged"] == null)
                    return dateChooser != null && dateChooser.Calendar.AutoPostBack.VisibleMonthChanged;
                return (bool)this.ViewState["CalendarMonthChanged"];
            }
            set
            {
                // The same value is written to the calendar's AutoPostBack, when an owner exists,
                // and to this object's ViewState, so the two agree once set.
                if (dateChooser != null)
                    dateChooser.Calendar.AutoPostBack.VisibleMonthChanged = value;
                this.ViewState["CalendarMonthChanged"] = value;
            }
        }

        /// <summary>
        /// Used by the IDE Property's HTML/RTF Editor to display a differentiated name for changed properties.
        /// </summary>
        public override string ToString()
        {
            string sToBeReturned = string.Empty;

            // Set flags are joined with single spaces. With both true the result is "ValueChanged
            // CalendarMonthChanged"; with neither it is "".
            if ( this.ValueChanged ) sToBeReturned = "ValueChanged";
            if ( this.CalendarMonthChanged ) 
            {
                if ( sToBeReturned.Length > 0 ) sToBeReturned += " ";
                sToBeReturned += "CalendarMonthChanged";
            }

            return sToBeReturned;
        }

        #region State Management

        /// <summary>
        /// Specifies whether view-state tracking has been enabled for this object.
        /// </summary>
        protected bool IsTrackingViewState
        {
            get { return this.isTrackingViewState; }
            set { this.isTrackingViewState = value; }
        }


        /// <summary>
        /// Gets a StateBag object that contains the view-state information for this object.
		/// Read-only.
        /// </summary>
        [ Browsable(false) ]
        [ DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden) ]
        protected StateBag ViewState
        {
            get
            {
                if (_viewState == null)
                {
                    // Keys in this StateBag are case-sensitive, so the names used by the getters
                    // and setters must match exactly.
                    _viewState = new StateBag(false);
                    
                    // A bag created after tracking has begun must track too. Without this, values
                    // set later would not be marked dirty and would be lost on save.
                    if ( this.IsTrackingViewState )
                        ((IStateManager)_viewState).TrackViewState();
                }
                return _viewState;
            }
        }

        bool IStateManager.IsTrackingViewState
        {
            get { return this.IsTrackingViewState; }
        }

        void IStateManager.LoadViewState(object state)
        {            
            // A null state means nothing was saved, so the bag is not created for it.
            if (state != null)
                ((IStateManager)this.ViewState).LoadViewState(state);
        }

        object IStateManager.SaveViewState()
        {
            object savedState = null;

            // The field is checked rather than the property so that saving never creates an empty
            // bag. An object whose values were never touched saves null.
            if (this._viewState != null)
                savedState = ((IStateManager)this.ViewState).SaveViewState();                

            return savedState;
        }

        void IStateManager.TrackViewState()
        {
            // Repeated calls are ignored. If the bag does not exist yet, the flag alone is set,
            // and the ViewState getter applies it when the bag is created.
            if (IsTrackingViewState == false)
            {                
                this.IsTrackingViewState = true;
                if (this._viewState != null)
                    ((IStateManager)this._viewState).TrackViewState();
            }
        }
        #endregion State Management
    }
}
