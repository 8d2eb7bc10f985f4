using System;
using System.Drawing.Design;
using System.Web.UI.WebControls;
using System.ComponentModel;
using System.Security.Permissions;
using System.Web.UI;

using Infragistics.WebUI.WebControls;
using Infragistics.WebUI.Shared;
using Infragistics.WebUI.Design;


namespace Infragistics.WebUI.WebSchedule
{
	/// <summary>
	/// WebScheduleInfo client events class.
	/// </summary>
	public class WebScheduleInfoClientEvents : SmartClientEvents
	{


		/// <summary>
		/// trackViewState is only passed through to the base class. The owner must be the
		/// WebScheduleInfo control, because IsAutoPostBack casts Owner to that type.
		/// </summary>
		internal WebScheduleInfoClientEvents( object owner, bool trackViewState)
			: base( owner, trackViewState )
		{
		}

		#region ClientEvents

		/// <summary>
		/// <p class="body">Fires when active day is about to change, either on the client or via the server interface. 
        /// You can set the Cancel flag of the event argument to True to prevent the change from occurring.</p>
		/// </summary>
		/// <remarks>
		/// <p class="body">
		/// <p class="note"><b>Note: </b></p>
		/// The event takes four arguments: 
		/// <p class="code">function ActiveDayChanging(oScheduleInfo, oEvent , oldDate, newDate)</p>
		/// Where the argument oScheduleInfo returns the client object of the project; 
		/// oEvent returns the standard javascript argument; oldDate – the day before the change; newDate – the day after the change.
		/// </p>
		/// </remarks>
		[
			NotifyParentProperty(true),
            Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor)),
			Infragistics.WebUI.Design.ClientSideEventArguments("oScheduleInfo, oEvent, oldDate, newDate"),
			DefaultValue(""),
			LocalizedDescription("LC_WebScheduleInfo_P_ActiveDayChanging")
		]
		public string ActiveDayChanging
		{
			get{ 
				// Returns the empty string when no handler name is stored, matching
				// DefaultValue(""). The designer then treats an unset event as default and leaves
				// it out of the markup.
				return base.GetValue(clientNames[0],string.Empty);
			}
			set{ 
                // Stored under the same key the getter reads, clientNames[0]. The key is
                // "ActiveDayChanging", so the stored handler is matched to that client event by
                // name.
                base.SetValue(clientNames[0], value);
			}
		}

		/// <summary>
		/// <p class="body">Fires when the active day is changed, either on the client or via the server interface.</p>
		/// </summary>
		/// <remarks>
		/// <p class="body">
		/// <p class="note"><b>Note: </b></p>
		/// The event takes three arguments: 
		/// <p class="code">function ActiveDayChanged (oScheduleInfo, oEvent , newDate)</p>
		/// Where the argument oScheduleInfo returns the client object of the project; 
		/// oEvent returns the standard javascript argument; newDate – the new day that becomes active.
		/// </p>
		/// </remarks>
		[
			NotifyParentProperty(true),
            Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor)),
			Infragistics.WebUI.Design.ClientSideEventArguments("oScheduleInfo, oEvent, newDate"),
			DefaultValue(""),
			LocalizedDescription("LC_WebScheduleInfo_P_ActiveDayChanged")
		]
		public string ActiveDayChanged
		{
			get{ 
				return base.GetValue(clientNames[1],string.Empty);
			}
			set{ 
                base.SetValue(clientNames[1], value);
			}
		}


		/// <summary>
		/// <p class="body">Fires when a new activity  will be added to the client table, either through the client or the server interface.</p>
		/// </summary>
		/// <remarks>
		/// <p class="body">
		/// <p class="note"><b>Note: </b></p>
		/// The event takes four arguments: 
		/// <p class="code">function ActivityAdding(oScheduleInfo, oEvent, oActivity, id)</p>
		/// Where the argument oScheduleInfo returns the client object of the project; 
		/// oEvent returns the standard javascript argument; oActivity - array of parameters of the new activity; id - activity id.
		/// </p>
		/// </remarks>
		[
			NotifyParentProperty(true),
            Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor)),
			Infragistics.WebUI.Design.ClientSideEventArguments("oScheduleInfo, oEvent, oActivity, id"),
			DefaultValue(""),
			LocalizedDescription("LC_WebScheduleInfo_P_ActivityAdding")
		]
		public string ActivityAdding
		{
			get{ 
				// Index 2 is not an event IsAutoPostBack marks for postback. Changing the
				// index here or in the array could change that behavior.
				return base.GetValue(clientNames[2],string.Empty);
			}
			set{ 
                // Keep this index equal to the one in the getter and to its slot in clientNames.
                // Otherwise the value set here is stored under another event's key.
                base.SetValue(clientNames[2], value);
			}
		}

		/// <summary>
		/// <p class="body">Fires when ActivityDialog (user dialog for editing activity) is about to display. This dialog is used to edit an activity.</p>
		/// </summary>
		/// <remarks>
		/// <p class="body">
		/// <p class="note"><b>Note: </b></p>
		/// The event takes three arguments: 
		/// <p class="code">function ActivityDialogEdit(oScheduleInfo, oEvent, oActivityEditProps)</p>
		/// Where the argument oScheduleInfo returns the client object of the project; 
		/// oEvent returns the standard javascript argument; oActivityEditProps – array of parameters of the available activity in the client collection.
		/// </p>
		/// </remarks>
		[
			NotifyParentProperty(true),
            Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor)),
			Infragistics.WebUI.Design.ClientSideEventArguments("oScheduleInfo, oEvent, oActivityEditProps"),
			DefaultValue(""),
			LocalizedDescription("LC_WebScheduleInfo_P_ActivityDialogEdit")
		]
		public string ActivityDialogEdit
		{
			get{ 
				return base.GetValue(clientNames[3],string.Empty);
			}
			set{ 
                base.SetValue(clientNames[3], value);
			}
		}

		/// <summary>
		/// <p class="body">Fires when an activity will be updated on the client, either internally or via the server interface.</p>
		/// </summary>
		/// <remarks>
		/// <p class="body">
		/// <p class="note"><b>Note: </b></p>
		/// The event takes five arguments: 
		/// <p class="code">function ActivityUpdating(oScheduleInfo, oEvent, oActivityUpdateProps, oActivity, id)</p>
		/// Where the argument oScheduleInfo returns the client object of the project; 
		/// oEvent returns the standard javascript argument; oActivityUpdateProps -array of parameters of the activity info;
		/// oActivity – the reference element, which will fire the update event; id - activity id.
		/// </p>
		/// </remarks>
		
		[
			NotifyParentProperty(true),
            Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor)),
			Infragistics.WebUI.Design.ClientSideEventArguments("oScheduleInfo, oEvent, oActivityUpdateProps, oActivity, id"),
			DefaultValue(""),
			LocalizedDescription("LC_WebScheduleInfo_P_ActivityUpdating")
		]
		public string ActivityUpdating
		{
			get{ 
				return base.GetValue(clientNames[4],string.Empty);
			}
			set{ 
                base.SetValue(clientNames[4], value );
			}
		}

		/// <summary>
		/// <p class="body">Fires when an activity will be deleted from the client, either internally or via the server interface.</p>
		/// </summary>
		/// <remarks>
		/// <p class="body">
		/// <p class="note"><b>Note: </b></p>
		/// The event takes four arguments: 
		/// <p class="code">function ActivityDeleting (oScheduleInfo, oEvent , oActivity, id)</p>
		/// Where the argument oScheduleInfo returns the client object of the project; 
		/// oEvent returns the standard javascript argument; oActivity -array of parameters of the available activity in the client collection;
		/// id - activity ID.
		/// </p>
		/// </remarks>
		[
			NotifyParentProperty(true),
            Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor)),
			Infragistics.WebUI.Design.ClientSideEventArguments("oScheduleInfo, oEvent, oActivity, id"),
			DefaultValue(""),
			LocalizedDescription("LC_WebScheduleInfo_P_ActivityDeleting")
		]
		public string ActivityDeleting
		{
			get{ 
				return base.GetValue(clientNames[5],string.Empty);
			}
			set{ 
                base.SetValue(clientNames[5], value);
			}
		}


		/// <summary>
		/// <p class="body">Fires before the User Dialog (used to edit activities) opens.</p>
		/// </summary>
		/// <remarks>
		/// <p class="body">
		/// <p class="note"><b>Note: </b></p>
		/// The event takes four arguments: 
		/// <p class="code">function ActivityDialogOpening (oScheduleInfo, oEvent , oDialog, oActivity)</p>
		/// Where the argument oScheduleInfo returns the client object of the project; 
		/// oEvent returns the standard javascript argument; oDialog – the User Dialog object; oActivity – the activity that is being edited.
		/// </p>
		/// </remarks>
		[
			NotifyParentProperty(true),
            Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor)),
			Infragistics.WebUI.Design.ClientSideEventArguments("oScheduleInfo, oEvent, oDialog, oActivity"),
			DefaultValue(""),
			LocalizedDescription("LC_WebScheduleInfo_P_ActivityDialogOpening")
		]
		public string ActivityDialogOpening
		{
			get{ 
				return base.GetValue(clientNames[6],string.Empty);
			}
			set{ 
                base.SetValue(clientNames[6], value);
			}
		}

		/// <summary>
		/// ReminderDialogOpening Client Event 
		/// </summary>
		/// <remarks>
		/// <p class="body">Fires before Reminder is loaded.</p>
		/// </remarks>
		[
			NotifyParentProperty(true),
            Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor)),
			Infragistics.WebUI.Design.ClientSideEventArguments("oScheduleInfo, oEvent"),
			DefaultValue(""),
			LocalizedDescription("LC_WebScheduleInfo_P_ReminderDialogOpening")
		]
		public string ReminderDialogOpening
		{
			get{ 
				// No argument list beyond oScheduleInfo and oEvent is declared for this handler,
				// so the designer offers only those two.
				return base.GetValue(clientNames[7],string.Empty);
			}
			set{ 
                base.SetValue(clientNames[7],value);
			}
		}

		/// <summary>
		/// <p class="body">Fires when the active resource is about to change.
		/// This event applies when the LayoutMode = Inline and there are multiple resource columns. 
		/// This event fires before ActiveResourceChanged.
		/// </p>
		/// </summary>
		/// <remarks>
		/// <p class="body">
		/// <p class="note"><b>Note: </b></p>
		/// The event takes three arguments: 
		/// <p class="code">function ActiveResourceChanging (oScheduleInfo, oEvent , newResKey)</p>
		/// Where the argument oScheduleInfo returns the client object of the project; 
		/// oEvent returns the standard javascript argument; newResKey – the new active resource.
		/// </p>
		/// </remarks>
		[
			NotifyParentProperty(true),
            Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor)),
			Infragistics.WebUI.Design.ClientSideEventArguments("oScheduleInfo, oEvent, newResKey"),
			DefaultValue(""),
			LocalizedDescription("LC_WebScheduleInfoClientEvents_P_ARChanging")
		]
		public string ActiveResourceChanging
		{
			get{ 
				// Index 8 is "ActiveResourceChanging". Its sibling at 9 fires afterwards, so the
				// two slots must stay adjacent only by name, not by any logic here.
				return base.GetValue(	clientNames[8],string.Empty );
			}
			set{ 
                base.SetValue(clientNames[8], value);
			}
		}

		/// <summary>
		/// <p class="body">Fires when the active resource has changed.
		/// This event should be used when LayoutMode = Inline and we have multiple resource columns. 
		/// This event fires after ActiveResourceChanging.
		/// </p>
		/// </summary>
		/// <remarks>
		/// <p class="body">
		/// <p class="note"><b>Note: </b></p>
		/// The event takes two arguments: 
		/// <p class="code">function ActiveResourceChanged (oScheduleInfo, oEvent)</p>
		/// Where the argument oScheduleInfo returns the client object of the project; 
		/// oEvent returns the standard javascript argument.
		/// </p>
		/// </remarks>
		[
			NotifyParentProperty(true),
            Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor)),
			Infragistics.WebUI.Design.ClientSideEventArguments("oScheduleInfo, oEvent"),
			DefaultValue(""),
			LocalizedDescription("LC_WebScheduleInfoClientEvents_P_ARChanged")
		]
		public string ActiveResourceChanged
		{
			get{ 
				return base.GetValue(clientNames[9],string.Empty);
			}
			set{ 
                base.SetValue(clientNames[9],value);
			}
		}
		#endregion

		/// <summary>
		/// Only index 1 (ActiveDayChanged) can post back, and only while the owner reports registered
		/// active-day events. Every other index returns false, so the remaining handlers run on the
		/// client only. This cast assumes the owner passed to the constructor is a WebScheduleInfo.
		/// Any other owner would make the cast throw here.
		/// </summary>
		protected override bool IsAutoPostBack(int indexOfClientEventName)
		{
			bool result = false;
			switch(indexOfClientEventName)
			{
				case 1: result = ((WebScheduleInfo)Owner).ActiveDayEventsRegistered(); break;
				default: break;
			}

			// False leaves the event purely client-side. The base class decides what a true result
			// does with the handler.
			return result;
		}


        /// <summary>
        /// The position of each name is the index the properties and IsAutoPostBack use. For
        /// example, "ActiveDayChanged" sits at 1, which is the case IsAutoPostBack tests. Reordering
        /// or inserting a name shifts every later index. The matching property would then read and
        /// write another event's slot, and the postback rule would move to a different event.
        /// Append new names at the end, and keep the index comments above each pair in step.
        /// </summary>
        private readonly static string[] clientNames  = new string[]
//            0                          1                            
            {"ActiveDayChanging",       "ActiveDayChanged",
//              2                             3
             "ActivityAdding",          "ActivityDialogEdit", 
//              4                          5
             "ActivityUpdating",        "ActivityDeleting", 
//              6                                    7                              
             "ActivityDialogOpening",            "ReminderDialogOpening",
//               8                                    9                              
             "ActiveResourceChanging",           "ActiveResourceChanged"}; 

        /// <summary>
        /// This hands back the shared static array itself, not a copy. A caller that writes into it
        /// changes the keys for every instance. The order here must match the indexes the
        /// properties and IsAutoPostBack use.
        /// </summary>
        protected override string[] GetClientEventNameList() {
            return clientNames;
        }
    }
}
