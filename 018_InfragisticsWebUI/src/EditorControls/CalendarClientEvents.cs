/*
 * Keeps the client-side script text for each of the month calendar's sixteen client events. The
 * base class stores each script in an integer slot from 3 to 18. The constructor registers the
 * event names with the base class, and every public property reads or writes its slot through
 * GetProperty and SetProperty, so the name list and the ID constants must stay in the same order.
 * PostBackAction is given a slot index. It answers from the owning WebMonthCalendar's
 * AutoPostBackFlags for the SelectionChanged and VisibleMonthChanged slots, and returns Off for
 * any other index.
 */
using System;
using System.ComponentModel;
using Infragistics.Web.UI.Framework;

namespace Infragistics.Web.UI.EditorControls
{
    /// <summary>
    /// Stores and retrieves the client-side script for the client-side events.
    /// </summary>
    public class CalendarClientEvents : ClientEventsBase
    {
        #region Member Variables
        /// <summary>
        /// Slot IDs run without gaps from 3 (VisibleMonthChanging) to 18 (ListAnimationStopped).
        /// The first local slot is 3, and 3 plus the 16 local events gives the 19 held in
        /// NumberOfProperties.
        /// </summary>
        private const int VisibleMonthChangingID = 3;
        private const int VisibleMonthChangedID = 4;
        /// <summary>
        /// Each "-ing" and "-ed" event pair takes adjacent slots, for example SelectionChanging 5
        /// and SelectionChanged 6. Of these slots, PostBackAction tests only 6 and the
        /// VisibleMonthChanged slot 4.
        /// </summary>
        private const int SelectionChangingID  = 5;
        private const int SelectionChangedID = 6;
        /// <summary>
        /// RenderDay through Blur (7 to 13) are numbered in the same order as their names in
        /// _namesLocal. That is not the order in which their properties are declared below, where
        /// Focus and Blur come before KeyDown and the mouse events.
        /// </summary>
        private const int RenderDayID = 7;
        private const int MouseDownID = 8;
        private const int MouseOverID = 9;
        private const int MouseOutID = 10;
        private const int KeyDownID = 11;
        private const int FocusID = 12;
        private const int BlurID = 13;
        /// <summary>
        /// The five list-related events take the top slots, 14 to 18, in the same order as the last
        /// five entries of _namesLocal.
        /// </summary>
        private const int ListOpeningID = 14;
        private const int ListOpenedID = 15;
        private const int ListClosingID = 16;
        private const int ListClosedID = 17;
        /// <summary>
        /// ListAnimationStopped is the highest slot. Another event would take 19 and the next
        /// position at the end of _namesLocal, so that names and slots keep lining up.
        /// </summary>
        private const int ListAnimationStoppedID = 18;
        
        #endregion

        #region Base Overrides
        /// <summary>
        /// Position i in this array names the event whose slot is 3 + i. For example,
        /// "VisibleMonthChanging" at position 0 is slot 3, and "ListAnimationStopped" at position
        /// 15 is slot 18. The array is static, so every instance hands the same array to AddNames
        /// in its constructor.
        /// </summary>
        private static string[] _namesLocal = 
        {
            "VisibleMonthChanging", "VisibleMonthChanged", "SelectionChanging", "SelectionChanged", 
            "RenderDay", "MouseDown", "MouseOver", "MouseOut", "KeyDown", "Focus", "Blur", "ListOpening",
            "ListOpened", "ListClosing", "ListClosed", "ListAnimationStopped"
        };

        /// <summary>
        /// Equals the length of _namesLocal and the count of slots 3 through 18 (18 - 3 + 1 = 16).
        /// </summary>
        private const int NumberOfPropertiesLocal = 16;
        /// <summary>
        /// The total number of client events.
        /// </summary>
        protected const int NumberOfProperties = 19;

        /// <summary>
        /// Initilaizes a new instance of CalendarClientEvents
        /// </summary>
        /// <param name="owner">The owner of the client events.</param>
        /// <param name="trackViewState">Whether they are tracked for view state (property is dirty).</param>
        protected internal CalendarClientEvents(WebMonthCalendar owner, bool trackViewState)
            : base(owner, trackViewState)
        {
            // this assigns names so that if they match these names in the event
            // they can map to the proper index
            this.AddNames(_namesLocal);
        } 
        #endregion

        #region Events
        #region VisibleMonthChanging
        /// <summary>
        /// Occurs when the visible month is about to change. 
        /// </summary>
        [LocalizedDescription("LD_CalendarClientEvents_VisibleMonthChanging")]
        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebMonthCalendar", "eventArgs", "Infragistics.Web.UI.VisibleMonthChangingEventArgs")]
        [System.ComponentModel.Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]
        public string VisibleMonthChanging
        {
            // Returns whatever script text is held in slot 3. DefaultValue("") makes the designer
            // treat an empty string as the unset state for this handler.
            get
            {
                // The ID is passed as an integer constant, so the property name itself plays no
                // part in finding the stored value.
                return this.GetProperty(CalendarClientEvents.VisibleMonthChangingID);
            }
            // The setter hands the value straight to the base class and does no validation of its
            // own.
            set
            {
                // Writes slot 3. The base class was built with the trackViewState flag passed to
                // this class's constructor.
                this.SetProperty(CalendarClientEvents.VisibleMonthChangingID, value);
            }
        }
        #endregion //VisibleMonthChanging
        
        #region VisibleMonthChanged

        /// <summary>
        /// Occurs after the visible month has changed.
        /// </summary>
        [LocalizedDescription("LD_CalendarClientEvents_VisibleMonthChanged")]
        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebMonthCalendar", "eventArgs", "Infragistics.Web.UI.VisibleMonthChangedEventArgs")]
        [System.ComponentModel.Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]
        public string VisibleMonthChanged
        {
            // Reads slot 4, the same index that PostBackAction compares against to return the
            // owner's VisibleMonthChanged postback flag.
            get
            {
                return this.GetProperty(CalendarClientEvents.VisibleMonthChangedID);
            }
            set
            {
                // A handler stored here and the owner's VisibleMonthChanged flag are looked up
                // through the same index 4.
                this.SetProperty(CalendarClientEvents.VisibleMonthChangedID, value);
            }
        }
        #endregion //VisibleMonthChanged


        #region SelectionChanging

        /// <summary>
        /// Occurs before the selection has changed. 
        /// </summary>
        [LocalizedDescription("LD_CalendarClientEvents_SelectionChanging")]
        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebMonthCalendar", "eventArgs", "Infragistics.Web.UI.CalendarSelectionChangingEventArgs")]
        [System.ComponentModel.Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]
        public string SelectionChanging
        {
            // Reads slot 5. PostBackAction returns Off for this index, so this event is never tied
            // to an autopostback flag there.
            get
            {
                return this.GetProperty(CalendarClientEvents.SelectionChangingID);
            }
            // Stores the SelectionChanging script in slot 5, the slot just below SelectionChanged.
            set
            {
                this.SetProperty(CalendarClientEvents.SelectionChangingID, value);
            }
        }
        #endregion //SelectionChanging
        
        #region SelectionChanged
        /// <summary>
        /// Occurs after the selected dates changed.
        /// </summary>
        [LocalizedDescription("LD_CalendarClientEvents_SelectionChanged")]
        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebMonthCalendar", "eventArgs", "Infragistics.Web.UI.CalendarSelectionChangedEventArgs")]
        [System.ComponentModel.Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]
        public string SelectionChanged
        {
            // Reads slot 6, which PostBackAction maps to AutoPostBackFlags.SelectionChanged on the
            // owning calendar.
            get
            {
                return this.GetProperty(CalendarClientEvents.SelectionChangedID);
            }
            // Changing this script does not change the postback flag for slot 6, which comes from
            // the owner's AutoPostBackFlags instead.
            set
            {
                this.SetProperty(CalendarClientEvents.SelectionChangedID, value);
            }
        }
        #endregion //SelectionChanged

        #region RenderDay

        /// <summary>
        /// Occurs after a day cell is created. 
        /// </summary>
        [LocalizedDescription("LD_CalendarClientEvents_RenderDay")]
        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebMonthCalendar", "eventArgs", "Infragistics.Web.UI.CalendarRenderDayEventArgs")]
        [System.ComponentModel.Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]
        public string RenderDay
        {
            // Reads slot 7. The attribute above declares CalendarRenderDayEventArgs as the event
            // argument type shown for this handler.
            get
            {
                return this.GetProperty(CalendarClientEvents.RenderDayID);
            }
            // Stores the RenderDay script in slot 7, the first of the consecutive slots 7 to 13.
            set
            {
                this.SetProperty(CalendarClientEvents.RenderDayID, value);
            }
        }
        #endregion //RenderDay

        #region Focus

        /// <summary>
        /// Occurs when the control gets the focus.
        /// </summary>
        [LocalizedDescription("LD_CalendarClientEvents_Focus")]
        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebMonthCalendar", "eventArgs", "Infragistics.Web.UI.EventArgs")]
        [System.ComponentModel.Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]
        public string Focus
        {
            // Although Focus is declared right after RenderDay, it reads slot 12, not 8. Slots
            // come from the constants, not from the order of declaration in this class.
            get
            {
                return this.GetProperty(CalendarClientEvents.FocusID);
            }
            // Stores the Focus script in slot 12, matching the "Focus" entry at position 9 of
            // _namesLocal (3 + 9 = 12).
            set
            {
                this.SetProperty(CalendarClientEvents.FocusID, value);
            }
        }
        #endregion //Focus

        #region Blur

        /// <summary>
        /// Occurs when the control is losing the focus.
        /// </summary>
        [LocalizedDescription("LD_CalendarClientEvents_Blur")]
        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebMonthCalendar", "eventArgs", "Infragistics.Web.UI.EventArgs")]
        [System.ComponentModel.Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]
        public string Blur
        {
            // Reads slot 13, the last slot of the run that starts at RenderDay.
            get
            {
                return this.GetProperty(CalendarClientEvents.BlurID);
            }
            // Stores the Blur script in slot 13, matching position 10 of _namesLocal (3 + 10 =
            // 13).
            set
            {
                this.SetProperty(CalendarClientEvents.BlurID, value);
            }
        }
        #endregion //Blur

        #region KeyDown
        /// <summary>
        /// Occurs when a keyboard key is pressed.
        /// </summary>
        [LocalizedDescription("LD_CalendarClientEvents_KeyDown")]
        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebMonthCalendar", "eventArgs", "Infragistics.Web.UI.CancelEventArgs")]
        [System.ComponentModel.Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]
        public string KeyDown
        {
            // Reads slot 11. Unlike Focus and Blur, the attribute declares CancelEventArgs for
            // this event's arguments.
            get
            {
                return this.GetProperty(CalendarClientEvents.KeyDownID);
            }
            // Stores the KeyDown script in slot 11, between MouseOut at 10 and Focus at 12.
            set
            {
                this.SetProperty(CalendarClientEvents.KeyDownID, value);
            }
        }
        #endregion //KeyDown

        #region MouseDown
        /// <summary>
        /// Occurs when the mouse is pressed on a day cell.
        /// </summary>
        [LocalizedDescription("LD_CalendarClientEvents_MouseDown")]
        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebMonthCalendar", "eventArgs", "Infragistics.Web.UI.CancelEventArgs")]
        [System.ComponentModel.Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]
        public string MouseDown
        {
            // Reads slot 8. MouseDown also declares CancelEventArgs, while MouseOver and MouseOut
            // declare plain EventArgs.
            get
            {
                return this.GetProperty(CalendarClientEvents.MouseDownID);
            }
            // Stores the MouseDown script in slot 8, the first of the three mouse slots 8 to 10.
            set
            {
                this.SetProperty(CalendarClientEvents.MouseDownID, value);
            }
        } 
        #endregion //MouseDown

        #region MouseOver
        /// <summary>
        /// Occurs when the mouse is over a day cell.
        /// </summary>
        [LocalizedDescription("LD_CalendarClientEvents_MouseOver")]
        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebMonthCalendar", "eventArgs", "Infragistics.Web.UI.EventArgs")]
        [System.ComponentModel.Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]
        public string MouseOver
        {
            // Reads slot 9, matching "MouseOver" at position 6 of _namesLocal (3 + 6 = 9).
            get
            {
                return this.GetProperty(CalendarClientEvents.MouseOverID);
            }
            // Stores the MouseOver script in slot 9.
            set
            {
                this.SetProperty(CalendarClientEvents.MouseOverID, value);
            }
        } 
        #endregion //MouseOver

        #region MouseOut
        /// <summary>
        /// Occurs when the mouse is leaving a day cell.
        /// </summary>
        [LocalizedDescription("LD_CalendarClientEvents_MouseOut")]
        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebMonthCalendar", "eventArgs", "Infragistics.Web.UI.EventArgs")]
        [System.ComponentModel.Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]
        public string MouseOut
        {
            // Reads slot 10, the last of the mouse slots.
            get
            {
                return this.GetProperty(CalendarClientEvents.MouseOutID);
            }
            // Stores the MouseOut script in slot 10, matching position 7 of _namesLocal.
            set
            {
                this.SetProperty(CalendarClientEvents.MouseOutID, value);
            }
        } 
        #endregion //MouseOut

        #region ListOpening
        /// <summary>
        /// Occurs before a list is opened. 
        /// </summary>
        [LocalizedDescription("LD_CalendarClientEvents_ListOpening")]
        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebMonthCalendar", "eventArgs", "Infragistics.Web.UI.CalendarListOpeningEventArgs")]
        [System.ComponentModel.Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]
        public string ListOpening
        {
            // Reads slot 14, the first of the list-related slots. Its declared argument type is
            // CalendarListOpeningEventArgs.
            get
            {
                return this.GetProperty(CalendarClientEvents.ListOpeningID);
            }
            // Stores the ListOpening script in slot 14. PostBackAction returns Off for this index.
            set
            {
                this.SetProperty(CalendarClientEvents.ListOpeningID, value);
            }
        }
        #endregion //ListOpening

        #region ListOpened
        /// <summary>
        /// Occurs after a list is opened. 
        /// </summary>
        [LocalizedDescription("LD_CalendarClientEvents_ListOpened")]
        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebMonthCalendar", "eventArgs", "Infragistics.Web.UI.CalendarListOpenedEventArgs")]
        [System.ComponentModel.Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]
        public string ListOpened
        {
            // Reads slot 15. Its declared argument type is CalendarListOpenedEventArgs.
            get
            {
                return this.GetProperty(CalendarClientEvents.ListOpenedID);
            }
            // Stores the ListOpened script in slot 15, directly after ListOpening.
            set
            {
                this.SetProperty(CalendarClientEvents.ListOpenedID, value);
            }
        }
        #endregion //ListOpened

        #region ListClosing
        /// <summary>
        /// Occurs before a list is closed. 
        /// </summary>
        [LocalizedDescription("LD_CalendarClientEvents_ListClosing")]
        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebMonthCalendar", "eventArgs", "Infragistics.Web.UI.CalendarListCloseEventArgs")]
        [System.ComponentModel.Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]
        public string ListClosing
        {
            // Reads slot 16. ListClosing and ListClosed both declare CalendarListCloseEventArgs in
            // their attributes, unlike the opening pair, which uses two separate types.
            get
            {
                return this.GetProperty(CalendarClientEvents.ListClosingID);
            }
            // Stores the ListClosing script in slot 16.
            set
            {
                this.SetProperty(CalendarClientEvents.ListClosingID, value);
            }
        }
        #endregion //ListClosing

        #region ListClosed
        /// <summary>
        /// Occurs after a list is closed. 
        /// </summary>
        [LocalizedDescription("LD_CalendarClientEvents_ListClosed")]
        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebMonthCalendar", "eventArgs", "Infragistics.Web.UI.CalendarListCloseEventArgs")]
        [System.ComponentModel.Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]
        public string ListClosed
        {
            // Reads slot 17, the "-ed" half of the closing pair.
            get
            {
                return this.GetProperty(CalendarClientEvents.ListClosedID);
            }
            // Stores the ListClosed script in slot 17. PostBackAction returns Off for this index,
            // like the other list events.
            set
            {
                this.SetProperty(CalendarClientEvents.ListClosedID, value);
            }
        }
        #endregion //ListClosed

        #region ListAnimationStopped
        /// <summary>
        /// Occurs after the animation has completed.
        /// </summary>
        [LocalizedDescription("LD_CalendarClientEvents_ListAnimationStopped")]
        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebMonthCalendar", "eventArgs", "Infragistics.Web.UI.CalendarListAnimationStoppedEventArgs")]
        [System.ComponentModel.Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]
        public string ListAnimationStopped
        {
            // Reads slot 18, the highest slot this class defines.
            get
            {
                return this.GetProperty(CalendarClientEvents.ListAnimationStoppedID);
            }
            // The setter stores the text as given. This class does not inspect the script text in
            // any property.
            set
            {
                // Stores the ListAnimationStopped script in slot 18, matching the last entry, at
                // position 15, of _namesLocal.
                this.SetProperty(CalendarClientEvents.ListAnimationStoppedID, value);
            }
        }
        #endregion //ListAnimationStopped
        #endregion //Events

        #region Base Overrides
        /// <summary>
        /// Returns the value indicating whether a particular client side event is an auto postback event based on its index in the list of client side event names.
        /// </summary>
        /// <param name="indexOfClientEventName">The index of the client side event in the list of client side event names.</param>
        /// <returns>The value of the AutoPostBackFlag enumerator indicating whether the client side event is an auto postback event.</returns>
        protected override AutoPostBackFlag PostBackAction( int indexOfClientEventName )
        {
            //AutoPostBackFlags
            if ( indexOfClientEventName == CalendarClientEvents.SelectionChangedID )
                return ( this.Owner as WebMonthCalendar ).AutoPostBackFlags.SelectionChanged;

            // Runs only when the index is not 6. In both branches Owner is cast with "as" to
            // WebMonthCalendar to reach its AutoPostBackFlags. For example, index 6 returns the
            // SelectionChanged flag, index 4 returns the VisibleMonthChanged flag, and index 3 or
            // 5 falls through to the default below.
            if ( indexOfClientEventName == CalendarClientEvents.VisibleMonthChangedID )
                return (this.Owner as WebMonthCalendar).AutoPostBackFlags.VisibleMonthChanged;

            // Any other index, including those below 3 and above 18, gets Off. This leaves two
            // calendar events, SelectionChanged and VisibleMonthChanged, whose postback setting
            // this method takes from the owner.
            return AutoPostBackFlag.Off;
        }
        #endregion 
    }
}
