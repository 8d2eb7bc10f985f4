using System;
using System.ComponentModel;
using System.Data;




using System.Web.UI;

using System.Web.UI.HtmlControls;
using System.Drawing.Design;

using Infragistics.WebUI.Shared;
using Infragistics.WebUI.Design;
using Infragistics.WebUI.WebSchedule;


namespace Infragistics.WebUI.WebSchedule
{
	/// <summary>
	/// Class which stores the client-side events to be attached to the
	/// appropritate client-side handlers.
	/// </summary>
	/// <description>
	/// <p class="body">
	/// This class holds all the supported client-side events by the
	/// <b>WebCalendar</b> such as when the current month is changed or the
	/// calendar has been initialized. Users can supply custom JavaScript
	/// functions for these events, which are then called at the appropriate
	/// time.
	/// </p>
	/// </description>
	public class CalendarClientSideEvents : System.Web.UI.IStateManager
	{
		/// <summary>
		/// One-letter view-state keys for each handler, kept short because each one is written into
		/// page state. Each must stay unique within this bag, and renaming one drops any value
		/// already saved under the old key.
		/// </summary>
		internal const string InitializeCalendarID      = "A";
		internal const string DateClickedID             = "B";
		internal const string MonthChangedID            = "C";
		internal const string MonthChangingID           = "D";
		internal const string ValueChangedID            = "E";
		internal const string ValueChangingID           = "F";
		internal const string RenderDayID               = "G";
		/// <summary>
		/// Assembly-qualified name of the design-time editor; the property attributes repeat the
		/// same literal, so change them together.
		/// </summary>
		private const string ClientSideEventEditor      = "Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";

		public CalendarClientSideEvents()
		{
		}

		/// <summary>
		/// Lets the owning control start tracking at once, so values set right after construction
		/// are marked dirty and get saved with view state.
		/// </summary>
		internal CalendarClientSideEvents( bool isTrack )
		{
			if ( isTrack )
				( ( IStateManager ) this ).TrackViewState();
		}

		#region Properties

			/// <summary>
			/// Name of the global JavaScript function or the JavaScript statements
			/// to execute when the client object is being initialized.
			/// </summary>
			/// <remarks>
			/// <p class="note"><b>Note:</b> To determine whether a DateCell is part
			/// of the current month, check if the year, month of the visible date is
			/// equal to the year, month of the DateCell object.</p>
			/// </remarks>
			[ LocalizedDescription( "LD_CalendarClientSideEvents_InitializeCalendar" )]
			[Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
			[ClientSideEventArgumentsAttribute("oCalendar")]
			[ NotifyParentProperty( true )]
			[ DefaultValue( "" )]
			public string InitializeCalendar
			{
				get
				{
					// Anything that is not a string, including null or a missing key, reads as
					// empty. The other handler properties follow the same rule, so "no handler"
					// and "empty handler" look the same to callers.
					object value = this.ViewState[ InitializeCalendarID ];
					if ( !( value is string ) ) 
						return string.Empty;
					return ( String )value;
				}
				set
				{
					// A null assignment is stored as given, and the getter turns it back into an
					// empty string.
					this.ViewState[ InitializeCalendarID ] = value;
				}
			}

			/// <summary>
			/// Name of the global JavaScript function or the JavaScript statements
			/// to execute when the calendar's DateClicked event is fired.
			/// </summary>
			/// <remarks>
			/// Parameters: oCalendar as <b>WebCalendar</b>, nDate as
			/// <b>Double</b> (number corresponding to the date value), nEvent as
			/// model.<b>Object</b> (reference object containing event parameters)
			/// </remarks>
			[ LocalizedDescription( "LD_CalendarClientSideEvents_DateClicked" )]
			[ClientSideEventArgumentsAttribute("oCalendar, oDate, oEvent")]
			[Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
			[ NotifyParentProperty( true )]
			[ DefaultValue( "" )]
			public string DateClicked
			{
				get
				{
					object value = this.ViewState[ DateClickedID ];
					if ( !( value is string ) ) 
						return string.Empty;
					return ( String )value;
				}
				set
				{
					this.ViewState[ DateClickedID ] = value;
				}
			}

			/// <summary>
			/// Name of the global JavaScript function or the JavaScript statements
			/// to execute when the control's MonthChanged event is fired.
			/// Parameters: oCalendar as WebCalendar, nDate as Double (number
			/// corresponding to the date value), nEvent as model.Object (reference
			/// object containing event parameters)
			/// </summary>
			/// <remarks>
			/// The MonthChanged event is fired after the month on the calendar has
			/// been changed.<para/>
			/// <para/>
			/// The following example checks to see if the person has changed the
			/// year when switching months. If the user changes the year on the
			/// calendar, then the value is changed to the January of the newly
			/// selected year to offer an alternative behavior. This could come in
			/// handy if the person's current date is January 31 (it would have set
			/// the date to February 28). Instead, the year gets set to January and
			/// the person can select the date they want.
			/// <code>
			/// &lt;igsch:WebCalendar id="WebCalendar1" runat="server"&gt;
			///	&lt;ClientSideEvents MonthChanged="OnVisibleDateChanged"
			/// /&gt;
			/// &lt;/igsch:WebCalendar&gt;
			/// 
			/// &lt;script language="javascript"&gt;
			///  function OnVisibleDateChanged( cal, nDate, event )
			///  {
			///    var dateOldVisible = new Date( nDate );
			///    var dateNewVisible = new Date( cal.getVisibleDate() );
			/// 
			///    if ( dateOldVisible.getFullYear() != dateNewVisible.getFullYear() )
			///    {
			///      var dateValue = new Date( cal.getValue() );
			///      dateValue.setMonth( 0, 1 ); // set to january on 1st
			///      dateValue.setFullYear( dateNewVisible.getFullYear() );
			///      cal.setValue( dateValue );
			///    }
			///  }
			/// &lt;/script&gt;
			/// </code>
			/// </remarks>
			[ LocalizedDescription( "LD_CalendarClientSideEvents_MonthChanged" )]
			[ClientSideEventArgumentsAttribute("oCalendar, oDate, oEvent")]
			[Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
			[ NotifyParentProperty( true )]
			[ DefaultValue( "" )]
			public string MonthChanged
			{
				get
				{
					object value = this.ViewState[ MonthChangedID ];
					if ( !( value is string ) ) 
						return string.Empty;
					return ( String )value;
				}
				set
				{
					this.ViewState[ MonthChangedID ] = value;
				}
			}

			/// <summary>
			/// Name of the global JavaScript function or the JavaScript statements
			/// to execute when the control's MonthChanging event is fired.
			/// Parameters: oCalendar as WebCalendar, nDate as Double (number
			/// corresponding to the date value), nEvent as model.Object (reference
			/// object containing event parameters)
			/// </summary>
			/// <remarks>
			/// The MonthChanging event is fired before the month on the calendar
			/// has been changed. The following example demonstrates how to cancel
			/// the month change based on some user-defined condition:
			/// 
			/// &lt;igsch:WebCalendar id="WebCalendar1" runat="server"&gt;
			///	&lt;ClientSideEvents MonthChanging="OnMonthChanging" /&gt;
			/// &lt;/igsch:WebCalendar&gt;
			/// 
			/// &lt;script language="javascript"&gt;
			///  function OnMonthChanging( cal, nDate, evt )
			///  {
			///    // cancel month change when there is a condition
			///    // for example, using the low alt key and clicking right arrow cancels the event
			///    if ( evt.isArrowClick() && evt.isLowAltKeyDown() )
			///      evt.setCancel();
			///  }
			/// &lt;/script&gt;
			/// 
			/// The following example demonstrates how to prevent the user from
			/// selecting dates within a certain range. When the user selects a
			/// range, a message is shown to the user that selection range isn't
			/// available.
			/// 
			/// &lt;script language="javascript"&gt;
			/// dateManager = new oi.DateManager();
			/// date1 = new Date( 2000, 9, 10, 1, 2, 3 );
			/// date2 = new Date( 2000, 9, 15, 1, 2, 3 );
			/// 
			///  function OnMonthChanging( cal, nDate, evt )
			///  {
			///    // check if the selection range is within the date ranges
			///    if ( dateManager.isWithinRange( cal.getSelStartDate(), date1, date2) || dateManager.isWithinRange( cal.getSelEndDate(), date1, date2) )
			///    {
			///      // cancel event
			///      window.event.cancelBubble = true;
			///      window.event.returnValue = false;
			///      window.event.keyCode = 0;
			///      alert( "Invalid range entered" );
			///    }
			///  }
			/// &lt;/script&gt;
			/// </remarks>
			[ LocalizedDescription( "LD_CalendarClientSideEvents_MonthChanging" )]
			[ClientSideEventArgumentsAttribute("oCalendar, oDate, oEvent")]
			[Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
			[ NotifyParentProperty( true )]
			[ DefaultValue( "" )]
			public string MonthChanging
			{
				get
				{
					object value = this.ViewState[ MonthChangingID ];
					if ( !( value is string ) ) 
						return string.Empty;
					return ( String )value;
				}
				set
				{
					this.ViewState[ MonthChangingID ] = value;
				}
			}

			/// <summary>
			/// Name of the global JavaScript function or the JavaScript statements
			/// to execute when the control's ValueChanged event is fired.
			/// Parameters: oCalendar as WebCalendar, nDate as Double (number
			/// corresponding to the date value), nEvent as model.Object (reference
			/// object containing event parameters)
			/// </summary>
			[ LocalizedDescription( "LD_CalendarClientSideEvents_ValueChanged" )]
			[ClientSideEventArgumentsAttribute("oCalendar, oDate, oEvent")]
			[Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
			[ NotifyParentProperty( true )]
			[ DefaultValue( "" )]
			public string ValueChanged
			{
				get
				{
					object value = this.ViewState[ ValueChangedID ];
					if ( !( value is string ) ) 
						return string.Empty;
					return ( String )value;
				}
				set
				{
					this.ViewState[ ValueChangedID ] = value;
				}
			}

			/// <summary>
			/// Name of the global JavaScript function or the JavaScript statements
			/// to execute when the control's ValueChanging event is fired.
			/// Parameters: oCalendar as WebCalendar, nDate as Double (number
			/// corresponding to the date value), nEvent as model.Object (reference
			/// object containing event parameters)
			/// </summary>
			[ LocalizedDescription( "LD_CalendarClientSideEvents_ValueChanging" )]
			[ClientSideEventArgumentsAttribute("oCalendar, oDate, oEvent")]
			[Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
			[ NotifyParentProperty( true )]
			[ DefaultValue( "" )]
			public string ValueChanging
			{
				get
				{
					object value = this.ViewState[ ValueChangingID ];
					if ( !( value is string ) ) 
						return string.Empty;
					return ( String )value;
				}
				set
				{
					this.ViewState[ ValueChangingID ] = value;
				}
			}
 
			/// <summary>
			/// Name of the global JavaScript function or the JavaScript statements
			/// to execute when the control renders a day.
			/// Parameters: oCalendar as WebCalendar, nDate as Double (number
			/// corresponding to the date value), nEvent as model.Object (reference
			/// object containing event parameters)
			/// </summary>
			/// <remarks>
			/// <blockquote class="note"><para class="MsoNormal">
			/// <b>Note:</b> If you are generating the client side JavaScript for
			/// the control in ASP.NET, use the <b>InitializeCalendar</b> event
			/// instead of <b>RenderDay</b>. <b>InitializeCalendar</b> allows you
			/// to iterate through all the DateCells and modify their display
			/// properties. This significantly reduces rendering time for dates.
			/// </para></blockquote>
			/// </remarks>
			[ LocalizedDescription( "LD_CalendarClientSideEvents_RenderDay")]
			[ClientSideEventArgumentsAttribute("oCalendar, oDay, oEvent")]
			[Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
			[ NotifyParentProperty( true )]
			[ DefaultValue( "" )]
			public string RenderDay
			{
				get
				{
					object value = this.ViewState[ RenderDayID ];
					if ( !( value is string ) ) 
						return string.Empty;
					return ( String )value;
				}
				set
				{
					this.ViewState[ RenderDayID ] = value;
				}
			}

		#endregion Properties

		#region General Interface

			/// <summary>
			/// Returns the localized "has data" text only when a handler is set. If the resource is
			/// missing the exception is swallowed and the result stays empty, so a missing resource
			/// never breaks design-time display.
			/// </summary>
			public override string ToString()
			{
				string retValue = string.Empty;

				if ( this.HasData() )
				{
					try 
					{ 
						retValue = SR.GetString( "ToString_HasData" ); 
					}
					catch ( System.Resources.MissingManifestResourceException )
						{}
				}
				return retValue;
			}

		#endregion General Interface

		#region Non-Public Methods
			/// <summary>
			/// Checks for at least one non-empty handler. The IsDataPossible guard comes first so
			/// an untouched instance never creates its StateBag just by being asked.
			/// </summary>
			internal bool HasData()
			{
				if ( !IsDataPossible( this ) )
					return false;

				return ( this.InitializeCalendar.Length > 0 ||
					this.DateClicked.Length > 0 ||
					this.MonthChanged.Length > 0 ||
					this.MonthChanging.Length > 0 ||
					this.ValueChanged.Length > 0 ||
					this.ValueChanging.Length > 0 ||
					this.RenderDay.Length > 0 );
			}

			/// <summary>
			/// Merges handlers from evts into this object. Only non-empty values overwrite, so a
			/// blank handler in the source never clears one already set here, and a null or empty
			/// source changes nothing.
			/// </summary>
			public void Copy( CalendarClientSideEvents evts )
			{
				if ( !IsDataPossible( evts ) )
					return;

				string s = evts.InitializeCalendar;
				if ( s.Length > 0 )
					this.InitializeCalendar = s;

				s = evts.DateClicked;
				if ( s.Length > 0 )
					this.DateClicked = s;

				s = evts.MonthChanged;
				if ( s.Length > 0 )
					this.MonthChanged = s;

				s = evts.MonthChanging;
				if ( s.Length > 0 )
					this.MonthChanging = s;

				s = evts.ValueChanged;
				if ( s.Length > 0 )
					this.ValueChanged = s;

				s = evts.ValueChanging;
				if ( s.Length > 0 )
					this.ValueChanging = s;

				s = evts.RenderDay;
				if ( s.Length > 0 )
					this.RenderDay = s;
			}

			/// <summary>
			/// Clears every handler. If no bag has been created yet there is nothing to clear, and
			/// none is created.
			/// </summary>
			public void Reset() 
			{
				if (this.viewState != null)
					this.viewState.Clear();
			}

			/// <summary>
			/// True only when evts is non-null and its bag exists with at least one entry. It reads
			/// the field, not the property, so it never creates a bag as a side effect.
			/// </summary>
			internal static bool IsDataPossible( CalendarClientSideEvents evts )
			{
				return ( evts != null && evts.viewState != null && evts.viewState.Count > 0 );
			}

			internal bool					isTrackingViewState;
			internal StateBag				viewState;

			internal StateBag ViewState 
			{
				get 
				{
					if (this.viewState == null) 
					{
						// The bag is created lazily and ignores case in keys. If tracking began
						// before the bag existed, it has to start tracking here, or the changes
						// that follow would not be saved.
						this.viewState = new StateBag(false);
						if (this.isTrackingViewState) 
							((IStateManager) this.viewState).TrackViewState();
					}
					return this.viewState;
				}
			}

		#endregion Non-Public Methods

		#region IStateManager support [Implementation]

			bool IStateManager.IsTrackingViewState 
			{
				get 
				{
					return this.isTrackingViewState;
				}
			}

			/// <summary>
			/// Goes through the property so loading state creates the bag when none exists yet.
			/// </summary>
			void IStateManager.LoadViewState( object savedState) 
			{
				((IStateManager) this.ViewState).LoadViewState(savedState);
			}

			/// <summary>
			/// Returns null when no handler was ever touched, so nothing is written to page state
			/// for this object.
			/// </summary>
			object IStateManager.SaveViewState() 
			{
				if (this.viewState != null) 
					return ((IStateManager) this.viewState).SaveViewState();

				return null;
			}

			/// <summary>
			/// Idempotent. If the bag does not exist yet, tracking is recorded in the flag and
			/// applied when the bag is created.
			/// </summary>
			void IStateManager.TrackViewState() 
			{
				if ( this.isTrackingViewState ) 
					return;

				this.isTrackingViewState = true;

				if (this.viewState != null) 
					((IStateManager) this.viewState).TrackViewState();
			}
		#endregion IStateManager support [Implementation]
	}
}
