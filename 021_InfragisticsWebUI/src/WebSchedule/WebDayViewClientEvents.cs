/*
 * Holds the JavaScript handler text a page author assigns to a day view's client events, keyed by
 * the lowercase event names in clientNames. Each property reads and writes through
 * SmartClientEvents' GetValue and SetValue using a fixed index into that array, and
 * GetClientEventNameList hands the same array to the base class. The indexes are fixed, so
 * inserting or reordering names in the array would pair properties with the wrong event keys.
 */
#region Using directives

using System;
using System.ComponentModel;
using System.Web;
using Infragistics.Shared;
using Infragistics.WebUI.Shared;
using Infragistics.WebUI.WebControls;

#endregion

namespace Infragistics.WebUI.WebSchedule
{
    /// <summary>
    /// A collection of javascript functions that are invoked when certain events occur in the web dayview.
    /// </summary>
    public class WebDayViewClientEvents : SmartClientEvents
	{
        /// <summary>
        /// Internal, so only code in this assembly creates it; owner and the view-state tracking
        /// flag go straight to SmartClientEvents.
        /// </summary>
        internal WebDayViewClientEvents(object owner, bool trackViewState) : base(owner, trackViewState) { }
		
		//  Names of supported client events.
		private static readonly string[] clientNames = 
			{
				"initialize",
				"navigatenext",
				"navigateprevious",
                "click",
                "dblclick",
                "mousedown",
                "mouseup"
			 };
		
		
        /// <summary>
        /// The editor type is given as an assembly-qualified name string, so the design assembly is
        /// loaded only when a designer asks for the editor, not at run time.
        /// </summary>
        [Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor)),
        NotifyParentProperty(true),
        DefaultValue(""),
        Infragistics.WebUI.Design.ClientSideEventArguments("oDayView"),
        LocalizedDescription("LC_WebDayViewClientEvents_P_Initialize")]
        public string Initialize
		{
			get
			{
				// An unset handler reads back as an empty string, which equals DefaultValue("") so
				// the designer does not persist it.
				return base.GetValue( clientNames[0], string.Empty );
			}
			set
			{
                base.SetValue(clientNames[0], value);
			}
		}

        /// <summary>
        /// Index 1 pairs this property with "navigatenext"; NavigatePrevious below uses index 2
        /// with the same argument list.
        /// </summary>
        [Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor)),
        NotifyParentProperty(true),
        DefaultValue(""),
        Infragistics.WebUI.Design.ClientSideEventArguments("oDayView, oEvent, numberOfDays"),
        LocalizedDescription("LC_WebDayViewClientEvents_P_NavigateNext")]
        public string NavigateNext
		{
			get
			{
				return base.GetValue( clientNames[1], string.Empty );
			}
			set
			{
				// A null value is passed straight to SetValue; this class does not turn it into an
				// empty string.
				base.SetValue( clientNames[1], value );
			}
		}
		
        [Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor)),
        NotifyParentProperty(true),
        DefaultValue(""),
        Infragistics.WebUI.Design.ClientSideEventArguments("oDayView, oEvent, numberOfDays"),
        LocalizedDescription("LC_WebDayViewClientEvents_P_NavigatePrevious")]
        public string NavigatePrevious
		{
			get
			{
				return base.GetValue( clientNames[2], string.Empty );
			}
			set
			{
				base.SetValue( clientNames[2], value );
			}
		}

        /// <summary>
        /// Click, DblClick, MouseDown and MouseUp take indexes 3 to 6 in array order and share the
        /// oDayView, oEvent, element argument list.
        /// </summary>
        [Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor)),
        NotifyParentProperty(true),
        DefaultValue(""),
        Infragistics.WebUI.Design.ClientSideEventArguments("oDayView, oEvent, element"),
        LocalizedDescription("LC_WebDayViewClientEvents_P_Click")]
        public string Click
        {
            get
            {
                return base.GetValue(clientNames[3], string.Empty);
            }
            set
            {
                base.SetValue(clientNames[3], value);
            }
        }

        [Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor)),
        NotifyParentProperty(true),
        DefaultValue(""),
        Infragistics.WebUI.Design.ClientSideEventArguments("oDayView, oEvent, element"),
        LocalizedDescription("LC_WebDayViewClientEvents_P_DblClick")]
        public string DblClick
        {
            get
            {
                return base.GetValue(clientNames[4], string.Empty);
            }
            set
            {
                base.SetValue(clientNames[4], value);
            }
        }

        [Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor)),
        NotifyParentProperty(true),
        DefaultValue(""),
        Infragistics.WebUI.Design.ClientSideEventArguments("oDayView, oEvent, element"),
        LocalizedDescription("LC_WebDayViewClientEvents_P_MouseDown")]
        public string MouseDown
        {
            get
            {
                return base.GetValue(clientNames[5], string.Empty);
            }
            set
            {
                base.SetValue(clientNames[5], value);
            }
        }

        [Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor)),
        NotifyParentProperty(true),
        DefaultValue(""),
        Infragistics.WebUI.Design.ClientSideEventArguments("oDayView, oEvent, element"),
        LocalizedDescription("LC_WebDayViewClientEvents_P_MouseUp")]
        public string MouseUp
        {
            get
            {
                return base.GetValue(clientNames[6], string.Empty);
            }
            set
            {
                // Index 6 is the last entry; adding an event means appending a name to clientNames
                // and a property using the next index.
                base.SetValue(clientNames[6], value);
            }
        }

        #region Base Class Overrides

        /// <summary>
        /// Returns the names of supported jscript client events.
        /// </summary>
        protected override string[] GetClientEventNameList()
        {
            // Returns the shared static array itself, not a copy, so any change made through it
            // would affect every instance.
            return WebDayViewClientEvents.clientNames;
        }

        #endregion

    }
}
