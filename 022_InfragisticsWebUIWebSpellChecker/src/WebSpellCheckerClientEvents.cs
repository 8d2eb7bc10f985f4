namespace Infragistics.WebUI.WebSpellChecker
{
    using System;
    using System.ComponentModel;
    using Infragistics.Shared;
    using Infragistics.WebUI.Shared;
    using Infragistics.WebUI.WebControls;
    using Infragistics.WebUI.Design;

	#region WebSpellCheckerClientEvents

	/// <summary>
	/// Defines the client-side events for the WebSpellChecker.
	/// </summary>
	public class WebSpellCheckerClientEvents : SmartClientEvents
	{
		#region Constructor

		/// <summary>
		/// Initializes a new <see cref="WebSpellCheckerClientEvents"/> instance.
		/// </summary>
		/// <param name="owner">Control that owns this <see cref="SmartClientEvents"/> class.</param>
		/// <param name="trackViewState">Indicates whether you track property changes.</param>
		internal WebSpellCheckerClientEvents(object owner, bool trackViewState)
			: base(owner, trackViewState)
		{
		}
		#endregion // Constructor

		#region Contant/static/readonly declarations

		// Defines the names used to get or set the values of the properties that define the event names.
		private static readonly string[] clientNames = new string[] {
			//  Client-side property names for client event handlers
			"GetText",
			"SetText",
			"SpellCheckComplete",
			"WordCorrected",
			"BeforeSpellCheckBegins"
		};
		#endregion // Contant/static/readonly declarations

		#region Properties

		#region GetText

		/// <summary>
		/// Gets or sets the client-side function that receives control when WebSpellChecker calls the Client-Side GetText method.
		/// </summary>
		[NotifyParentProperty(true)]
		[System.ComponentModel.DefaultValue("")]
		[Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		[ClientSideEventArguments("oWebSpellChecker, oEvent, uncheckedText")]
		[LocalizedDescription("LD_WebSpellCheckerClientEvents_P_GetText")]
		public string GetText
		{
			// Index 0 of clientNames is the key for this handler. Reordering or inserting into
			// that array shifts every property onto another event's key, so indexes and array
			// order must change together. An unset handler reads back as an empty string, which
			// matches the DefaultValue attribute so the designer treats it as unchanged.
			get { return GetValue(clientNames[0], String.Empty); }
			// Setting goes through the base SetValue under the same key the getter reads, so the
			// value lives in the base class's store rather than in a field here.
			set { this.SetValue(clientNames[0], value); }
		}
		#endregion // GetText

		#region SetText

		/// <summary>
		/// Gets or sets the client-side function that receives control when WebSpellChecker calls the Client-Side SetText method.
		/// </summary>
		[Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		[ClientSideEventArguments("oWebSpellChecker, oEvent, checkedText ")]
		[NotifyParentProperty(true)]
		[System.ComponentModel.DefaultValue("")]
		[LocalizedDescription("LD_WebSpellCheckerClientEvents_P_SetText")]
		public string SetText
		{
			// Index 1 must stay "SetText"; the getter and setter have to use the same index or a
			// handler written under one key is read back from another.
			get { return GetValue(clientNames[1], String.Empty); }
			set { this.SetValue(clientNames[1], value); }
		}
		#endregion // SetText

		#region SpellCheckComplete

		/// <summary>
		/// Gets or sets the client-side function that receives control when WebSpellChecker calls the Client-Side SpellCheckComplete event.
		/// </summary>
		[ClientSideEventArguments("oWebSpellChecker, oEvent, uncheckedText, checkedText")]
		[NotifyParentProperty(true)]
		[LocalizedDescription("LD_WebSpellCheckerClientEvents_P_SpellCheckComplete")]
		[System.ComponentModel.DefaultValue("")]
		[Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		public string SpellCheckComplete
		{
			// Index 2 maps to "SpellCheckComplete", not to the property declared third in the
			// array's comment order; only the array position decides the key.
			get { return GetValue(clientNames[2], String.Empty); }
			set { this.SetValue(clientNames[2], value); }
		}
		#endregion // SpellCheckComplete

		#region WordCorrected

		/// <summary>
		/// Gets or sets the client-side function that receives control when WebSpellChecker calls the Client-Side WordCorrected event.
		/// </summary>
		[NotifyParentProperty(true)]
		[LocalizedDescription("LD_WebSpellCheckerClientEvents_P_WordCorrected")]
		[Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		[ClientSideEventArguments("oWebSpellChecker, oEvent, uncheckedWord, checkedWord")]
		[System.ComponentModel.DefaultValue("")]
		public string WordCorrected
		{
			// Index 3 maps to "WordCorrected".
			get { return GetValue(clientNames[3], String.Empty); }
			set { this.SetValue(clientNames[3], value); }
		}
		#endregion // WordCorrected

		#region BeforeSpellCheckBegins

		/// <summary>
		/// Gets or sets the client-side function that receives control when WebSpellChecker calls the Client-Side BeforeSpellCheckBegins event.
		/// </summary>
		[NotifyParentProperty(true)]
		[System.ComponentModel.DefaultValue("")]
		[Editor("Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
		[ClientSideEventArguments("oWebSpellChecker, oEvent, uncheckedText")]
		[LocalizedDescription("LD_WebSpellCheckerClientEvents_P_BeforeSpellCheckBegins")]
		public string BeforeSpellCheckBegins
		{
			// Index 4 is the last entry; adding a sixth event means appending to clientNames and
			// using index 5 here, since an index past the end throws IndexOutOfRangeException on
			// first access.
			get { return GetValue(clientNames[4], String.Empty); }
			set { this.SetValue(clientNames[4], value); }
		}
		#endregion // BeforeSpellCheckBegins

		#endregion Properties

		#region Methods

		#region GetClientEventNameList

		/// <summary>
		/// Returns a list of strings that identify the names of the client-side events.
		/// </summary>
		/// <returns>An array of strings.</returns>
		protected override string[] GetClientEventNameList()
		{
			// The same array is returned on every call, not a copy, so any caller that writes to
			// it changes the keys the properties read and write. Its order must match the indexes
			// used by the five properties.
			return clientNames;
		}
		#endregion GetClientEventNameList

		#endregion Methods
	}
	#endregion WebSpellCheckerClientEvents
}
