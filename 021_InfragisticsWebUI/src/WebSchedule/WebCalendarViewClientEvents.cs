/*
 * Holds the client-side script handler settings for seven calendar view events: initialize,
 * navigate, render day, click, double click, mouse down and mouse up. Each string property stores
 * and fetches its value through the base class's GetValue and SetValue, keyed by a fixed entry of
 * the static clientNames array. GetClientEventNameList hands back that same array, so the property
 * keys and the reported event list come from one source. The constructor passes the owner and
 * view-state flag straight to the base class.
 */
using System;
using Infragistics.Shared;
using System.ComponentModel;
using System.Drawing.Design;
using Infragistics.WebUI.WebSchedule;
using Infragistics.WebUI.Shared;

using Infragistics.WebUI;

namespace Infragistics.WebUI.WebSchedule
{
	/// <summary>
	/// Client events that can be specified for the WebCalendarView.
	/// </summary>
	public class WebCalendarViewClientEvents : Infragistics.WebUI.WebControls.SmartClientEvents
	{
        /// <summary>
        /// Internal, so only code in this assembly can create the events object; owner and
        /// trackViewState go to the base constructor unchanged.
        /// </summary>
        internal WebCalendarViewClientEvents(object owner, bool trackViewState) : base(owner, trackViewState) { }

        #region Private Fields

        /// <summary>
        /// Each property reads a fixed index here, so the order is a rule: Initialize is index 0
        /// and MouseUp is index 6. Reordering, inserting or removing an entry would remap
        /// properties to other event keys.
        /// </summary>
        private static readonly string[] clientNames = new string[] { "initialize", "navigate", "renderday", "click", "dblclick", "mousedown", "mouseup" };

        #endregion //Private Fields

		[Infragistics.WebUI.Design.ClientSideEventArgumentsAttribute("oCalendarView")]
        [LocalizedDescription("LC_WebCalendarViewClientEvents_P_Initialize")]
        [Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
        [DefaultValue("")]
		[NotifyParentProperty(true)]
		public String Initialize
		{
			// Passes String.Empty as the second argument to GetValue, matching the
			// DefaultValue("") attribute above.
			get { return this.GetValue( clientNames[ 0], String.Empty ); }
			set { this.SetValue( clientNames[ 0], value ); }
		}

        [LocalizedDescription("LC_WebCalendarViewClientEvents_P_Navigate")]
        [Infragistics.WebUI.Design.ClientSideEventArgumentsAttribute("oCalendarView, oEvent, date")]
        [Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
        [DefaultValue("")]
		[NotifyParentProperty(true)]
		public String Navigate
		{
			// Uses key clientNames[1], "navigate"; the designer argument list for this event adds
			// oEvent and date.
			get { return this.GetValue( clientNames[ 1], String.Empty ); }
			set { this.SetValue( clientNames[ 1], value ); }
		}

        [LocalizedDescription("LC_WebCalendarViewClientEvents_P_RenderDay")]
        [Infragistics.WebUI.Design.ClientSideEventArgumentsAttribute("oCalendarView, oEvent, day")]
        [Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
        [DefaultValue("")]
		[NotifyParentProperty(true)]
		public String RenderDay
		{
			// Uses key clientNames[2], "renderday"; the designer argument list ends with day
			// rather than element.
			get { return this.GetValue( clientNames[ 2], String.Empty ); }
			set { this.SetValue( clientNames[ 2], value ); }
		}

        [LocalizedDescription("LC_WebCalendarViewClientEvents_P_Click")]
        [Infragistics.WebUI.Design.ClientSideEventArgumentsAttribute("oCalendarView, oEvent, element")]
        [Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
        [DefaultValue("")]
		[NotifyParentProperty(true)]
		public String Click
		{
			// Click, DblClick, MouseDown and MouseUp share the argument list oCalendarView,
			// oEvent, element and differ only in their index into clientNames.
			get { return this.GetValue( clientNames[ 3], String.Empty ); }
			set { this.SetValue( clientNames[ 3], value ); }
		}

        [LocalizedDescription("LC_WebCalendarViewClientEvents_P_DblClick")]
        [Infragistics.WebUI.Design.ClientSideEventArgumentsAttribute("oCalendarView, oEvent, element")]
        [Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
        [DefaultValue("")]
		[NotifyParentProperty(true)]
		public String DblClick
		{
			get { return this.GetValue( clientNames[ 4], String.Empty ); }
			set { this.SetValue( clientNames[ 4], value ); }
		}

        [LocalizedDescription("LC_WebCalendarViewClientEvents_P_MouseDown")]
        [Infragistics.WebUI.Design.ClientSideEventArgumentsAttribute("oCalendarView, oEvent, element")]
        [Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
        [DefaultValue("")]
		[NotifyParentProperty(true)]
		public String MouseDown
		{
			get { return this.GetValue( clientNames[ 5], String.Empty ); }
			// Index 5 is "mousedown"; keep it in step with the array order.
			set { this.SetValue( clientNames[ 5], value ); }
		}

        [LocalizedDescription("LC_WebCalendarViewClientEvents_P_MouseUp")]
        [Infragistics.WebUI.Design.ClientSideEventArgumentsAttribute("oCalendarView, oEvent, element")]
        [Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
        [DefaultValue("")]
		[NotifyParentProperty(true)]
		public String MouseUp
		{
			get { return this.GetValue( clientNames[ 6], String.Empty ); }
			// Index 6 is the last entry, "mouseup"; a new event would need a new array entry and a
			// matching property.
			set { this.SetValue( clientNames[ 6], value ); }
		}


        #region Base Overrides

        /// <summary>
        /// Returns string array indicating the names of all client events exposed for this object.
        /// </summary>
        protected override string[] GetClientEventNameList()
        {
            // Returns the same static array the properties index into, not a copy, so the reported
            // names always match the keys the properties use.
            return clientNames;
        }
        #endregion //Base Overrides
    }
}
