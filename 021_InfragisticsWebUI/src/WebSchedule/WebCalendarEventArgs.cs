using System;

namespace Infragistics.WebUI.WebSchedule
{
	/// <summary>
	/// Event data for a change of a <b>WebCalendar</b>'s value.</summary>
	public class ValueChangedEventArgs : EventArgs
	{
		private WebCalendar calendar;
		private DateTime oldValue, value;
		private bool cancel;

		/// <summary>
		/// The argument order is (new value, old value), which is the reverse of the field order.
		/// Callers must pass the new date first.
		/// </summary>
		internal ValueChangedEventArgs( WebCalendar calendar, DateTime value, DateTime oldValue )
		{	
			this.calendar = calendar;
			this.oldValue = oldValue;
			this.value = value;
		}
		
		/// <summary>
		/// Returns the calendar that caused the event, i.e. the source object.
		/// </summary>
		public WebCalendar Calendar
		{
			get 
			{ 
				return this.calendar;
			}
		}

		/// <summary>
		/// Returns the previously displayed date.
		/// </summary>
		public DateTime OldValue
		{
			get { return this.oldValue; }
		}

		/// <summary>
		/// Returns the currently selected date.
		/// </summary>
		public DateTime Value
		{
			get { return this.value; }
			// Settable, so a handler can replace the new date that the operation goes on to use.
			set { this.value = value; }
		}

		/// <summary>
		/// If true, cancels the operation that triggered the event.
		/// </summary>
		public bool Cancel
		{
			get { return this.cancel; }
			set { this.cancel = value; }
		}
	}

	/// <summary>
	/// Event data for a change of a <b>WebCalendar</b>'s visible month.</summary>
	public class VisibleMonthChangedEventArgs : ValueChangedEventArgs
	{
		/// <summary>
		/// Reuses the value-change data unchanged; here Value and OldValue hold the new and
		/// previous visible dates.
		/// </summary>
		internal VisibleMonthChangedEventArgs( WebCalendar calendar, DateTime value, DateTime oldValue ) 
			: base( calendar, value, oldValue )
		{
		}
	}
}
