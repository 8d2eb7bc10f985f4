using System;
using System.ComponentModel;
using System.Web.Resources;
using Infragistics.Web.UI.Framework;

namespace Infragistics.Web.UI.EditorControls
{
	/// <summary>
	/// A class that implements the ClientEvents for a WebSlider. Properties of the class are delegates to execute when the event specified by the property name occurs.
	/// </summary>
	public class SliderClientEvents : ClientEventsBase
	{
        // For performance reasons, we are not going through the reflection paths in the
        // ClientEvents base class. So the indices need to fit.
        //
        #region Client Event ID's
        

        /// <summary>
        /// ID constant of the ButtonMouseDown event.
        /// </summary>
        private const int ButtonMouseDownID = 3;

        /// <summary>
        /// ID constant of the ButtonMouseOut event.
        /// </summary>
        private const int ButtonMouseOutID = 4;

        /// <summary>
        /// ID constant of the ButtonMouseOver event.
        /// </summary>
        private const int ButtonMouseOverID = 5;

        /// <summary>
        /// ID constant of the ThumbMouseDown event.
        /// </summary>
        private const int ThumbMouseDownID = 6;

        /// <summary>
        /// ID constant of the ThumbMouseOut event.
        /// </summary>
        private const int ThumbMouseOutID = 7;

        /// <summary>
        /// ID constant of the ThumbMouseOver event.
        /// </summary>
        private const int ThumbMouseOverID = 8;

        /// <summary>
        /// ID constant of the ValueChanging event.
        /// </summary>
        private const int ValueChangingID = 9;

        /// <summary>
        /// ID constant of the ValueChanged event.
        /// </summary>
        private const int ValueChangedID = 10;

        /// <summary>
        /// ID constant of the TrackMouseDown event.
        /// </summary>
        private const int TrackMouseDownID = 11;

        /// <summary>
        /// ID constant of the TrackDoubleClick event.
        /// </summary>
        private const int TrackDoubleClickID = 12;

        /// <summary>
        /// ID constant of the MarginMouseDown event.
        /// </summary>
        private const int MarginMouseDownID = 13;

        /// <summary>
        /// ID constant of the MarginDoubleClick event.
        /// </summary>
        private const int MarginDoubleClickID = 14;

        /// <summary>
        /// ID constant of the TickmarkMouseDown event.
        /// </summary>
        private const int TickmarkMouseDownID = 15;

        /// <summary>
        /// ID constant of the TickmarkDoubleClick event.
        /// </summary>
        private const int TickmarkDoubleClickID = 16;

        /// <summary>
        /// ID constant of the TickmarkLabelMouseDown event.
        /// </summary>
        private const int TickmarkLabelMouseDownID = 17;

        /// <summary>
        /// ID constant of the TickmarkLabelDoubleClick event.
        /// </summary>
        private const int TickmarkLabelDoubleClickID = 18;

        /// <summary>
        /// ID constant of the Focus event.
        /// </summary>
        private const int FocusID = 19;

        /// <summary>
        /// ID constant of the Blur event.
        /// </summary>
        private const int BlurID = 20;

        /// <summary>
        /// ID constant of the KeyDown event.
        /// </summary>
        private const int KeyDownID = 21;
        
        /// <summary>
        /// ID constant of the FormatValueLabel event.
        /// </summary>
        private const int FormatValueLabelID = 22;
        
        /// <summary>
        /// ID constant of the Loaded event. Holds the ID of the JavaScript function that will be fired when the Loaded client event is being called.
        /// </summary>
        private const int LoadedID = 23;
        

        /// <summary>
        /// There are 21 local event IDs, from 3 through 23, and this count has to match the length
        /// of _namesLocal. Together with the three indices below 3 it gives the total of 24 in
        /// NumberOfProperties (3 + 21 = 24). If an event is added or removed, change this count,
        /// NumberOfProperties, the new ID constant and the names array together, or the indices
        /// stop fitting.
        /// </summary>
        private const int NumberOfPropertiesLocal = 21;

        /// <summary>
        /// Total number of client event properties.
        /// </summary>
        protected const int NumberOfProperties = 24;
       #endregion //Client Event ID's

        #region None
        /// <summary>
        /// Internal constructor that creates a new instance of the <see cref="SliderClientEvents"/> class.
        /// </summary>
        /// <param name="owner">WebSlider control</param>
        /// <param name="trackViewState">If true, the class will keep track of the property values of its containing object. If false, view state which holds the state of this class wont be saved. The only time trackViewState must set to false when an object of this class is being used to "capture" the events.</param>
        protected internal SliderClientEvents(WebSlider owner, bool trackViewState) : base(owner, trackViewState)
        {
            // The local names are added in array order, so entry 0 of _namesLocal
            // ("ButtonMouseDown") lines up with ID 3, and entry 20 ("Loaded") lines up with ID 23.
            // This only holds if _namesLocal lists the events in the same order as the ID
            // constants. The order of the property declarations below does not matter.
            AddNames(_namesLocal);
        }
        #endregion //None

       #region Public Properties
        /// <summary>
        /// ButtonMouseDown is a property that holds the ID of the JavaScript function that will be fired when the ButtonMouseDown client event occurs on the associated WebSlider client-side object.
		/// If a value contains multiple integers (for instance 1,2), the value will be interpreted as a list of several events which should be fired.
		/// Values can reffer to an integer (index of JavaScript event handler, added with JavaScriptOptions.RegisterClientEvents), or simply to a string representing known function on the page.
        /// </summary>
        [Infragistics.Web.UI.Framework.ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebSlider", "eventArgs", "Infragistics.Web.UI.SliderButtonMouseEventArgs" })]
		[LocalizedDescription("LD_SliderClientEvents_P_ButtonMouseDown")]
        [DefaultValue("")]
		[NotifyParentProperty(true)]
        [Infragistics.Web.UI.Framework.SwitchToDesignView(true)]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		public string ButtonMouseDown
		{
			// All getters read the stored value by numeric ID instead of by name. Because of this,
			// a wrong ID constant silently links a property to another event's handler instead of
			// causing an error.
			get
			{
				// The stored value may be a function name or a comma-separated list of registered
				// handler indices (for example "1,2"). It is returned as stored, with no parsing
				// done here.
				return GetProperty(ButtonMouseDownID);
			}
			set
			{
				// The value is stored under ID 3. When view state is tracked, it takes part in the
				// state the owner saves.
				SetProperty(ButtonMouseDownID, value);
			}
		}

        /// <summary>
        /// ButtonMouseOut is a property that holds the ID of the JavaScript function that will be fired when the ButtonMouseOut client event occurs on the associated WebSlider client-side object.
		/// If a value contains multiple integers (for instance 1,2), the value will be interpreted as a list of several events which should be fired.
		/// Values can reffer to an integer (index of JavaScript event handler, added with JavaScriptOptions.RegisterClientEvents), or simply to a string representing known function on the page.
        /// </summary>
        [Infragistics.Web.UI.Framework.ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebSlider", "eventArgs", "Infragistics.Web.UI.SliderButtonMouseEventArgs" })]
		[LocalizedDescription("LD_SliderClientEvents_P_ButtonMouseOut")]
        [DefaultValue("")]
		[NotifyParentProperty(true)]
        [Infragistics.Web.UI.Framework.SwitchToDesignView(true)]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		public string ButtonMouseOut
		{
			get
			{
				return GetProperty(ButtonMouseOutID);
			}
			set
			{
				SetProperty(ButtonMouseOutID, value);
			}
		}

        /// <summary>
        /// ButtonMouseOver is a property that holds the ID of the JavaScript function that will be fired when the ButtonMouseOver client event occurs on the associated WebSlider client-side object.
		/// If a value contains multiple integers (for instance 1,2), the value will be interpreted as a list of several events which should be fired.
		/// Values can reffer to an integer (index of JavaScript event handler, added with JavaScriptOptions.RegisterClientEvents), or simply to a string representing known function on the page.
        /// </summary>
        [Infragistics.Web.UI.Framework.ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebSlider", "eventArgs", "Infragistics.Web.UI.SliderButtonMouseEventArgs" })]
		[LocalizedDescription("LD_SliderClientEvents_P_ButtonMouseOver")]
        [DefaultValue("")]
		[NotifyParentProperty(true)]
        [Infragistics.Web.UI.Framework.SwitchToDesignView(true)]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		public string ButtonMouseOver
		{
			get
			{
				return GetProperty(ButtonMouseOverID);
			}
			set
			{
				SetProperty(ButtonMouseOverID, value);
			}
		}

        /// <summary>
        /// ThumbMouseDown is a property that holds the ID of the JavaScript function that will be fired when the ThumbMouseDown client event occurs on the associated WebSlider client-side object.
		/// If a value contains multiple integers (for instance 1,2), the value will be interpreted as a list of several events which should be fired.
		/// Values can reffer to an integer (index of JavaScript event handler, added with JavaScriptOptions.RegisterClientEvents), or simply to a string representing known function on the page.
        /// </summary>
        [Infragistics.Web.UI.Framework.ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebSlider", "eventArgs", "Infragistics.Web.UI.SliderThumbMouseEventArgs" })]
		[LocalizedDescription("LD_SliderClientEvents_P_ThumbMouseDown")]
        [DefaultValue("")]
        [Infragistics.Web.UI.Framework.SwitchToDesignView(true)]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		[NotifyParentProperty(true)]
		public string ThumbMouseDown
		{
			get
			{
				return GetProperty(ThumbMouseDownID);
			}
			// The setter writes only the slot for this ID, so setting one hook never clears or
			// changes the others.
			set
			{
				SetProperty(ThumbMouseDownID, value);
			}
		}

        /// <summary>
        /// ThumbMouseOut is a property that holds the ID of the JavaScript function that will be fired when the ThumbMouseOut client event occurs on the associated WebSlider client-side object.
		/// If a value contains multiple integers (for instance 1,2), the value will be interpreted as a list of several events which should be fired.
		/// Values can reffer to an integer (index of JavaScript event handler, added with JavaScriptOptions.RegisterClientEvents), or simply to a string representing known function on the page.
        /// </summary>
        [Infragistics.Web.UI.Framework.ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebSlider", "eventArgs", "Infragistics.Web.UI.SliderThumbMouseEventArgs" })]
		[LocalizedDescription("LD_SliderClientEvents_P_ThumbMouseOut")]
        [DefaultValue("")]
        [Infragistics.Web.UI.Framework.SwitchToDesignView(true)]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		[NotifyParentProperty(true)]
		public string ThumbMouseOut
		{
			get
			{
				return GetProperty(ThumbMouseOutID);
			}
			set
			{
				SetProperty(ThumbMouseOutID, value);
			}
		}

        /// <summary>
        /// ThumbMouseOver is a property that holds the ID of the JavaScript function that will be fired when the ThumbMouseOver client event occurs on the associated WebSlider client-side object.
		/// If a value contains multiple integers (for instance 1,2), the value will be interpreted as a list of several events which should be fired.
		/// Values can reffer to an integer (index of JavaScript event handler, added with JavaScriptOptions.RegisterClientEvents), or simply to a string representing known function on the page.
        /// </summary>
        [Infragistics.Web.UI.Framework.ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebSlider", "eventArgs", "Infragistics.Web.UI.SliderThumbMouseEventArgs" })]
		[LocalizedDescription("LD_SliderClientEvents_P_ThumbMouseOver")]
        [DefaultValue("")]
        [Infragistics.Web.UI.Framework.SwitchToDesignView(true)]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		[NotifyParentProperty(true)]
		public string ThumbMouseOver
		{
			get
			{
				return GetProperty(ThumbMouseOverID);
			}
			set
			{
				SetProperty(ThumbMouseOverID, value);
			}
		}

        /// <summary>
        /// ValueChanging is a property that holds the ID of the JavaScript function that will be fired when the ValueChanging client event occurs on the associated WebSlider client-side object.
		/// If a value contains multiple integers (for instance 1,2), the value will be interpreted as a list of several events which should be fired.
		/// Values can reffer to an integer (index of JavaScript event handler, added with JavaScriptOptions.RegisterClientEvents), or simply to a string representing known function on the page.
        /// </summary>
        [Infragistics.Web.UI.Framework.ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebSlider", "eventArgs", "Infragistics.Web.UI.SliderValueChangingEventArgs" })]
		[LocalizedDescription("LD_SliderClientEvents_P_ValueChanging")]
        [DefaultValue("")]
        [Infragistics.Web.UI.Framework.SwitchToDesignView(true)]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		[NotifyParentProperty(true)]
		public string ValueChanging
		{
			get
			{
				return GetProperty(ValueChangingID);
			}
			// ValueChanging (9) and ValueChanged (10) are separate slots. Only ValueChanged can
			// cause a postback, as shown in PostBackAction below.
			set
			{
				SetProperty(ValueChangingID, value);
			}
		}

        /// <summary>
        /// ValueChanged is a property that holds the ID of the JavaScript function that will be fired when the ValueChanged client event occurs on the associated WebSlider client-side object.
		/// If a value contains multiple integers (for instance 1,2), the value will be interpreted as a list of several events which should be fired.
		/// Values can reffer to an integer (index of JavaScript event handler, added with JavaScriptOptions.RegisterClientEvents), or simply to a string representing known function on the page.
        /// </summary>
        [Infragistics.Web.UI.Framework.ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebSlider", "eventArgs", "Infragistics.Web.UI.SliderValueChangedEventArgs" })]
		[LocalizedDescription("LD_SliderClientEvents_P_ValueChanged")]
        [DefaultValue("")]
		[NotifyParentProperty(true)]
        [Infragistics.Web.UI.Framework.SwitchToDesignView(true)]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		public string ValueChanged
		{
			get
			{
				return GetProperty(ValueChangedID);
			}
			// Setting a handler here does not by itself enable a postback. That is controlled by
			// AutoPostBackFlags.ValueChanged on the owning WebSlider.
			set
			{
				SetProperty(ValueChangedID, value);
			}
		}

        /// <summary>
        /// TrackMouseDown is a property that holds the ID of the JavaScript function that will be fired when the TrackMouseDown client event occurs on the associated WebSlider client-side object.
		/// If a value contains multiple integers (for instance 1,2), the value will be interpreted as a list of several events which should be fired.
		/// Values can reffer to an integer (index of JavaScript event handler, added with JavaScriptOptions.RegisterClientEvents), or simply to a string representing known function on the page.
        /// </summary>
        [Infragistics.Web.UI.Framework.ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebSlider", "eventArgs", "Infragistics.Web.UI.SliderTrackMouseEventArgs" })]
		[LocalizedDescription("LD_SliderClientEvents_P_TrackMouseDown")]
        [DefaultValue("")]
		[NotifyParentProperty(true)]
        [Infragistics.Web.UI.Framework.SwitchToDesignView(true)]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		public string TrackMouseDown
		{
			get
			{
				return GetProperty(TrackMouseDownID);
			}
			set
			{
				SetProperty(TrackMouseDownID, value);
			}
		}

        /// <summary>
        /// TrackDoubleClick is a property that holds the ID of the JavaScript function that will be fired when the TrackDoubleClick client event occurs on the associated WebSlider client-side object.
		/// If a value contains multiple integers (for instance 1,2), the value will be interpreted as a list of several events which should be fired.
		/// Values can reffer to an integer (index of JavaScript event handler, added with JavaScriptOptions.RegisterClientEvents), or simply to a string representing known function on the page.
        /// </summary>
        [Infragistics.Web.UI.Framework.ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebSlider", "eventArgs", "Infragistics.Web.UI.SliderTrackMouseEventArgs" })]
		[LocalizedDescription("LD_SliderClientEvents_P_TrackDoubleClick")]
        [DefaultValue("")]
		[NotifyParentProperty(true)]
        [Infragistics.Web.UI.Framework.SwitchToDesignView(true)]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		public string TrackDoubleClick
		{
			get
			{
				return GetProperty(TrackDoubleClickID);
			}
			set
			{
				SetProperty(TrackDoubleClickID, value);
			}
		}

        /// <summary>
        /// MarginMouseDown is a property that holds the ID of the JavaScript function that will be fired when the MarginMouseDown client event occurs on the associated WebSlider client-side object.
		/// If a value contains multiple integers (for instance 1,2), the value will be interpreted as a list of several events which should be fired.
		/// Values can reffer to an integer (index of JavaScript event handler, added with JavaScriptOptions.RegisterClientEvents), or simply to a string representing known function on the page.
        /// </summary>
        [Infragistics.Web.UI.Framework.ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebSlider", "eventArgs", "Infragistics.Web.UI.SliderButtonMouseEventArgs" })]
		[LocalizedDescription("LD_SliderClientEvents_P_MarginMouseDown")]
        [DefaultValue("")]
		[NotifyParentProperty(true)]
        [Infragistics.Web.UI.Framework.SwitchToDesignView(true)]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		public string MarginMouseDown
		{
			get
			{
				return GetProperty(MarginMouseDownID);
			}
			// The margin hooks use the same event-args type as the button hooks, but they are
			// stored under their own IDs, 13 and 14.
			set
			{
				SetProperty(MarginMouseDownID, value);
			}
		}

        /// <summary>
        /// MarginDoubleClick is a property that holds the ID of the JavaScript function that will be fired when the MarginDoubleClick client event occurs on the associated WebSlider client-side object.
		/// If a value contains multiple integers (for instance 1,2), the value will be interpreted as a list of several events which should be fired.
		/// Values can reffer to an integer (index of JavaScript event handler, added with JavaScriptOptions.RegisterClientEvents), or simply to a string representing known function on the page.
        /// </summary>
        [Infragistics.Web.UI.Framework.ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebSlider", "eventArgs", "Infragistics.Web.UI.SliderButtonMouseEventArgs" })]
		[LocalizedDescription("LD_SliderClientEvents_P_MarginDoubleClick")]
        [DefaultValue("")]
		[NotifyParentProperty(true)]
        [Infragistics.Web.UI.Framework.SwitchToDesignView(true)]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		public string MarginDoubleClick
		{
			get
			{
				return GetProperty(MarginDoubleClickID);
			}
			set
			{
				SetProperty(MarginDoubleClickID, value);
			}
		}

        /// <summary>
        /// TickmarkMouseDown is a property that holds the ID of the JavaScript function that will be fired when the TickmarkMouseDown client event occurs on the associated WebSlider client-side object.
		/// If a value contains multiple integers (for instance 1,2), the value will be interpreted as a list of several events which should be fired.
		/// Values can reffer to an integer (index of JavaScript event handler, added with JavaScriptOptions.RegisterClientEvents), or simply to a string representing known function on the page.
        /// </summary>
        [Infragistics.Web.UI.Framework.ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebSlider", "eventArgs", "Infragistics.Web.UI.SliderTickmarkMouseEventArgs" })]
		[LocalizedDescription("LD_SliderClientEvents_P_TickmarkMouseDown")]
        [DefaultValue("")]
		[NotifyParentProperty(true)]
        [Infragistics.Web.UI.Framework.SwitchToDesignView(true)]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		public string TickmarkMouseDown
		{
			get
			{
				return GetProperty(TickmarkMouseDownID);
			}
			set
			{
				SetProperty(TickmarkMouseDownID, value);
			}
		}

        /// <summary>
        /// TickmarkDoubleClick is a property that holds the ID of the JavaScript function that will be fired when the TickmarkDoubleClick client event occurs on the associated WebSlider client-side object.
		/// If a value contains multiple integers (for instance 1,2), the value will be interpreted as a list of several events which should be fired.
		/// Values can reffer to an integer (index of JavaScript event handler, added with JavaScriptOptions.RegisterClientEvents), or simply to a string representing known function on the page.
        /// </summary>
        [Infragistics.Web.UI.Framework.ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebSlider", "eventArgs", "Infragistics.Web.UI.SliderTickmarkMouseEventArgs" })]
		[LocalizedDescription("LD_SliderClientEvents_P_TickmarkDoubleClick")]
        [DefaultValue("")]
		[NotifyParentProperty(true)]
        [Infragistics.Web.UI.Framework.SwitchToDesignView(true)]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		public string TickmarkDoubleClick
		{
			get
			{
				return GetProperty(TickmarkDoubleClickID);
			}
			set
			{
				SetProperty(TickmarkDoubleClickID, value);
			}
		}

        /// <summary>
        /// TickmarkLabelMouseDown is a property that holds the ID of the JavaScript function that will be fired when the TickmarkLabelMouseDown client event occurs on the associated WebSlider client-side object.
		/// If a value contains multiple integers (for instance 1,2), the value will be interpreted as a list of several events which should be fired.
		/// Values can reffer to an integer (index of JavaScript event handler, added with JavaScriptOptions.RegisterClientEvents), or simply to a string representing known function on the page.
        /// </summary>
        [Infragistics.Web.UI.Framework.ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebSlider", "eventArgs", "Infragistics.Web.UI.SliderTickmarkMouseEventArgs" })]
		[LocalizedDescription("LD_SliderClientEvents_P_TickmarkLabelMouseDown")]
        [DefaultValue("")]
		[NotifyParentProperty(true)]
        [Infragistics.Web.UI.Framework.SwitchToDesignView(true)]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		public string TickmarkLabelMouseDown
		{
			get
			{
				return GetProperty(TickmarkLabelMouseDownID);
			}
			set
			{
				SetProperty(TickmarkLabelMouseDownID, value);
			}
		}

        /// <summary>
        /// TickmarkLabelDoubleClick is a property that holds the ID of the JavaScript function that will be fired when the TickmarkLabelDoubleClick client event occurs on the associated WebSlider client-side object.
		/// If a value contains multiple integers (for instance 1,2), the value will be interpreted as a list of several events which should be fired.
		/// Values can reffer to an integer (index of JavaScript event handler, added with JavaScriptOptions.RegisterClientEvents), or simply to a string representing known function on the page.
        /// </summary>
        [Infragistics.Web.UI.Framework.ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebSlider", "eventArgs", "Infragistics.Web.UI.SliderTickmarkMouseEventArgs" })]
		[LocalizedDescription("LD_SliderClientEvents_P_TickmarkLabelDoubleClick")]
        [DefaultValue("")]
		[NotifyParentProperty(true)]
        [Infragistics.Web.UI.Framework.SwitchToDesignView(true)]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		public string TickmarkLabelDoubleClick
		{
			get
			{
				return GetProperty(TickmarkLabelDoubleClickID);
			}
			set
			{
				SetProperty(TickmarkLabelDoubleClickID, value);
			}
		}

        /// <summary>
        /// KeyDown is a property that holds the ID of the JavaScript function that will be fired when the KeyDown client event occurs on the associated WebSlider client-side object.
		/// If a value contains multiple integers (for instance 1,2), the value will be interpreted as a list of several events which should be fired.
		/// Values can reffer to an integer (index of JavaScript event handler, added with JavaScriptOptions.RegisterClientEvents), or simply to a string representing known function on the page.
        /// </summary>
        [Infragistics.Web.UI.Framework.ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebSlider", "eventArgs", "Infragistics.Web.UI.EventArgs" })]
		[LocalizedDescription("LD_SliderClientEvents_P_KeyDown")]
        [DefaultValue("")]
		[NotifyParentProperty(true)]
        [Infragistics.Web.UI.Framework.SwitchToDesignView(true)]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		public string KeyDown
		{
			get
			{
				return GetProperty(KeyDownID);
			}
			// KeyDown is declared before Focus and Blur, but its ID is 21, after them. Its entry
			// in _namesLocal must be placed according to the ID, not according to where the
			// property is declared.
			set
			{
				SetProperty(KeyDownID, value);
			}
		}

        /// <summary>
        /// Focus is a property that holds the ID of the JavaScript function that will be fired when the Focus client event occurs on the associated WebSlider client-side object.
		/// If a value contains multiple integers (for instance 1,2), the value will be interpreted as a list of several events which should be fired.
		/// Values can reffer to an integer (index of JavaScript event handler, added with JavaScriptOptions.RegisterClientEvents), or simply to a string representing known function on the page.
        /// </summary>
        [Infragistics.Web.UI.Framework.ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebSlider", "eventArgs", "Infragistics.Web.UI.EventArgs" })]
		[LocalizedDescription("LD_SliderClientEvents_P_Focus")]
        [DefaultValue("")]
		[NotifyParentProperty(true)]
        [Infragistics.Web.UI.Framework.SwitchToDesignView(true)]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		public string Focus
		{
			get
			{
				return GetProperty(FocusID);
			}
			set
			{
				SetProperty(FocusID, value);
			}
		}

        /// <summary>
        /// Blur is a property that holds the ID of the JavaScript function that will be fired when the Blur client event occurs on the associated WebSlider client-side object.
		/// If a value contains multiple integers (for instance 1,2), the value will be interpreted as a list of several events which should be fired.
		/// Values can reffer to an integer (index of JavaScript event handler, added with JavaScriptOptions.RegisterClientEvents), or simply to a string representing known function on the page.
        /// </summary>
        [Infragistics.Web.UI.Framework.ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebSlider", "eventArgs", "Infragistics.Web.UI.EventArgs" })]
		[LocalizedDescription("LD_SliderClientEvents_P_Blur")]
        [DefaultValue("")]
		[NotifyParentProperty(true)]
        [Infragistics.Web.UI.Framework.SwitchToDesignView(true)]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		public string Blur
		{
			get
			{
				return GetProperty(BlurID);
			}
			set
			{
				SetProperty(BlurID, value);
			}
		}

        /// <summary>
        /// FormatValueLabel is a property that holds the ID of the JavaScript function that will be fired when the FormatValueLabel client event occurs on the associated WebSlider client-side object.
		/// If a value contains multiple integers (for instance 1,2), the value will be interpreted as a list of several events which should be fired.
		/// Values can reffer to an integer (index of JavaScript event handler, added with JavaScriptOptions.RegisterClientEvents), or simply to a string representing known function on the page.
        /// </summary>
        [Infragistics.Web.UI.Framework.ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebSlider", "eventArgs", "Infragistics.Web.UI.SliderFormatValueLabelEventArgs" })]
		[LocalizedDescription("LD_SliderClientEvents_P_FormatValueLabel")]
        [DefaultValue("")]
		[NotifyParentProperty(true)]
        [Infragistics.Web.UI.Framework.SwitchToDesignView(true)]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		public string FormatValueLabel
		{
			get
			{
				return GetProperty(FormatValueLabelID);
			}
			// FormatValueLabel is ID 22, which is the second-to-last slot. Its name must stay just
			// before "Loaded" in _namesLocal.
			set
			{
				SetProperty(FormatValueLabelID, value);
			}
		}

		/// <summary>
		/// Loaded is a property that holds the ID of the JavaScript function that will be fired when WebSlider gets loaded.
		/// If a value contains multiple integers (for instance 1,2), the value will be interpreted as a list of several events which should be fired.
		/// Values can reffer to an integer (index of JavaScript event handler, added with JavaScriptOptions.RegisterClientEvents), or simply to a string representing known function on the page.
		/// </summary>
        [Infragistics.Web.UI.Framework.ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebSlider", "eventArgs", "Infragistics.Web.UI.EventArgs" })]
		[LocalizedDescription("LD_SliderClientEvents_P_Loaded")]
        [DefaultValue("")]
        [Infragistics.Web.UI.Framework.SwitchToDesignView(true)]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		[NotifyParentProperty(true)]
		public string Loaded
		{
			get
			{
				return GetProperty(LoadedID);
			}
			// Loaded is ID 23, the highest index, one less than NumberOfProperties (24). A new
			// event would need ID 24, and both counts would have to grow.
			set
			{
				SetProperty(LoadedID, value);
			}
		}
        #endregion

        /// <summary>
        /// Returns the postback action for the client event with the given index.
        /// Returns AutoPostBackFlag.Off for events other than ValueChanged.
        /// </summary>
        /// <param name="indexOfClientEventName">Index of the client event.</param>
        /// <returns>The postback action of the client event.</returns>
        protected override AutoPostBackFlag PostBackAction(int indexOfClientEventName)
        {
            // The comparison uses the numeric ID, so the postback decision depends on
            // ValueChangedID staying at 10 and on entry 7 of _namesLocal being "ValueChanged".
            if (indexOfClientEventName == ValueChangedID)
            {
                // The cast assumes the owner is always a WebSlider. The constructor only accepts a
                // WebSlider, so the cast holds for any instance created through it. The postback
                // setting is read from the owner on every call, so a change to AutoPostBackFlags
                // takes effect without touching this object.
                return ((WebSlider)Owner).AutoPostBackFlags.ValueChanged;
            } 

            // Every other hook, including ValueChanging and all the mouse, key, focus and load
            // events, never posts back, whatever the page author sets for them.
            return AutoPostBackFlag.Off;
        }

        /// <summary>
        /// This array is static and shared by all instances, so it must never be changed at run
        /// time. Its order defines the mapping from position to ID: position i corresponds to ID i
        /// + 3. It must contain exactly 21 names, the value of NumberOfPropertiesLocal. Each name
        /// must match its public property name, because the ID alone links the two.
        /// </summary>
        static string[] _namesLocal = new string[] {
			    "ButtonMouseDown",
			    "ButtonMouseOut",
			    "ButtonMouseOver",
			    "ThumbMouseDown",
			    "ThumbMouseOut",
			    "ThumbMouseOver",
			    "ValueChanging",
			    "ValueChanged",
			    "TrackMouseDown",
			    "TrackDoubleClick",
			    "MarginMouseDown",
			    "MarginDoubleClick",
			    "TickmarkMouseDown",
			    "TickmarkDoubleClick",
			    "TickmarkLabelMouseDown",
			    "TickmarkLabelDoubleClick",
			    "Focus",
			    "Blur",
			    "KeyDown",
				"FormatValueLabel",
				"Loaded"
            };
    }
}
