using System;
using System.ComponentModel;
using System.Web.UI;

namespace Infragistics.WebUI.WebSchedule
{
	/// <summary>
	/// Specifies settings dealing with server-side events triggered by the client.
	/// </summary>
	/// <description>
	/// <p class="body">
	/// <p>
	/// These settings control whether the <b>WebCalendar</b> should trigger a
	/// postback when it detects a change in the <see cref="WebCalendar.Value">Value</see> or
	/// <see cref="WebCalendar.VisibleDate">VisibleDate</see> properties. Accessed through a
	/// <b>WebCalendar</b>'s <see cref="WebCalendar.AutoPostBack">AutoPostBack</see> property.
	/// </p>
	/// </p>
	/// </description>
	public class CalendarAutoPostBack
	{
		
		/// <summary>
		/// These keys live in the owner's shared bag, not in a bag of this object, so they must not
		/// collide with any other key the WebCalendar stores there.
		/// </summary>
		internal const string MonthChangedID	= "MonthID";
		internal const string ValueChangedID	= "ValueID";

		private WebCalendar owner = null;

		/// <summary>
		/// Requires a non-null owner because all state is read from and written to the owner's bag.
		/// A null owner throws ArgumentException rather than ArgumentNullException.
		/// </summary>
		public CalendarAutoPostBack(WebCalendar owner) : base()
		{
			if (null == owner)
				throw new ArgumentException("Null parameter in constructor of CalendarAutoPostBack is not allowed");

			this.owner = owner;
		}

		private StateBag ViewState 
		{
			// Nothing is cached; every read goes to the owner's current bag, so this object keeps
			// no state of its own.
			get { return this.owner.GetBag(); }
		}

		#region Properties

		/// <summary>
		/// Returns or sets a value indicating whether the <b>WebCalendar</b> should postback
		/// to the server whenever the value changes.
		/// </summary>
		/// <description>
		/// <p class="body">
		/// If set to <b>true</b>, the calendar generates a server-side ValueChanged event,
		/// if it detects a changed from the callback to the client. If set to false, the
		/// calendar does not notify the server of the changes.
		/// </p>
		/// <p class="body">
		/// Default: <b>false</b>
		/// </p>
		/// </description>
		[ LocalizedDescription("LD_CalendarAutoPostBack_ValueChanged") ]
		[ DefaultValue( false ) ]
		[ NotifyParentProperty(true) ]
		public bool ValueChanged
		{
			get
			{
				object savedState = this.ViewState[ ValueChangedID ];
				// Missing or non-boolean entries read as false, which matches DefaultValue(false).
				if ( !( savedState is System.Boolean ) ) 
					return false;
				return (bool) savedState;
			}
			set
			{
				this.ViewState[ ValueChangedID ] = value;
			}
		}

		/// <summary>
		/// Returns or sets a value indicating whether the <b>WebCalendar</b> should
		/// postback to the server whenever the visible month changes.
		/// </summary>
		/// <description>
		/// <p class="body">
		/// If set to <b>true</b>, the calendar generates a server-side
		/// VisibleMonthChanged event, if it detects a change from the callback to the
		/// client. If set to false, the calendar does not notify the server of the
		/// changes.
		/// </p>
		/// <p class="body">
		/// Default: <b>false</b>
		/// </p>
		/// </description>
		[ LocalizedDescription("LD_CalendarAutoPostBack_VisibleMonthChanged") ]
		[ DefaultValue( false ) ]
		[ NotifyParentProperty(true) ]
		public bool VisibleMonthChanged
		{
			get
			{
				object saveState = this.ViewState[ MonthChangedID ];
				if ( !( saveState is System.Boolean ) ) 
					return false;
				return (bool) saveState;
			}
			set
			{
				this.ViewState[ MonthChangedID ] = value;
			}
		}

		#endregion Properties

		#region General Interface

		/// <summary>
		/// Provides a simplified representation of the instance of this object.
		/// </summary>
		/// <returns>A string containing the representation of this instance.</returns>
		public override string ToString()
		{
			string retValue = string.Empty;

			// Builds a comma-separated list of the enabled flags. Both set gives
			// "VisibleMonthChanged, ValueChanged"; neither gives an empty string.
			if ( this.VisibleMonthChanged )
				retValue = "VisibleMonthChanged";

			if ( this.ValueChanged )
			{
				if (retValue.Length > 0)
					retValue += ", ";

				retValue += "ValueChanged";
			}
			return retValue;
		}

		/// <summary>
		/// Resets this object to its default state.
		/// </summary>
		public void Reset()
		{
			// Removes the keys instead of storing false, so the defaults come back and nothing is
			// left behind in the owner's saved state.
			if ( this.ViewState[ MonthChangedID ] != null )
				this.ViewState.Remove( MonthChangedID );

			if ( this.ViewState[ ValueChangedID ] != null )
				this.ViewState.Remove( ValueChangedID );
		}

		internal bool HasData()
		{
			return this.VisibleMonthChanged || this.ValueChanged;
		}
		#endregion General Interface
	}
}
