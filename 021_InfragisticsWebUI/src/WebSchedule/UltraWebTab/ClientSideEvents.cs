using System;
using System.ComponentModel;
using System.Web.UI;
using Infragistics.WebUI.Design;

namespace Infragistics.WebUI.WebSchedule.UltraWebTab
{
	/// <summary>
	/// Represents the collection of client side event handler properties for the UltraWebTab control
	/// </summary>
	public class ClientSideEvents : IStateManager
	{
		
#region Private Static

		internal const string Initialize_Tabs = "C_A";
		internal const string After_Select = "C_B";
		internal const string Before_Select = "C_C";
		internal const string Mouse_Over = "C_D";
		internal const string Mouse_Out = "C_E";
		internal const string Click_ID = "C_F";
		internal const string BeforeAsyncSubmit_ID = "C_G";
		internal const string BeforeAsyncResponse_ID = "C_K";
		internal const string AfterAsyncResponse_ID = "C_L";
		private const string ClientSideEventEditor = "Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";
		
#endregion //Private Static

#region Private variables

		internal bool isTrackingViewState = false;
		internal StateBag viewState;

#endregion //Private Variables

#region Constructor

		/// <summary>
		/// Initializes a new instance of the ClientSideEvents class.
		/// </summary>
		public ClientSideEvents()
		{}

		internal ClientSideEvents(bool isTrack)
		{
			if (isTrack)
				((IStateManager)this).TrackViewState();
		}
			
#endregion //Constructor

#region Public properties

		/// <summary>
		/// Triggered after the tabs have been initalized for the UltraWebTab control.
		/// </summary>
		[LocalizedDescription("LD_ClientSideEvents_P_InitializeTabs")]
		[Infragistics.WebUI.Design.ClientSideEventArguments("oWebTab")]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		[Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor))]
		public string InitializeTabs
		{
			get
			{
				return StyleHelper.GetProp(ViewState, Initialize_Tabs, string.Empty);
			}
			set
			{
				StyleHelper.SetProp(ViewState, Initialize_Tabs, value, string.Empty);
			}
		}

		/// <summary>
		/// Triggered after the selected tab has changed in the UltraWebTab control.
		/// </summary>
		[LocalizedDescription("LD_ClientSideEvents_P_AfterSelectedTabChange")]
		[Infragistics.WebUI.Design.ClientSideEventArguments("oWebTab, oTab, oEvent")]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		[Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor))]
		public string AfterSelectedTabChange
		{
			get
			{
				return StyleHelper.GetProp(ViewState, After_Select, string.Empty);
			}
			set
			{
				StyleHelper.SetProp(ViewState, After_Select, value, string.Empty);
			}
		}

		/// <summary>
		/// Triggered before the selected tab changes in the UltraWebTab control.
		/// </summary>
		[LocalizedDescription("LD_ClientSideEvents_P_BeforeSelectedTabChange")]
		[Infragistics.WebUI.Design.ClientSideEventArguments("oWebTab, oTab, oEvent")]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		[Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor))]
		public string BeforeSelectedTabChange
		{
			get
			{
				return StyleHelper.GetProp(ViewState, Before_Select, string.Empty);
			}
			set
			{
				StyleHelper.SetProp(ViewState, Before_Select, value, string.Empty);
			}
		}

		/// <summary>
		/// Triggered when the mouse is over a tab in the UltraWebTab control
		/// </summary>
		[LocalizedDescription("LD_ClientSideEvents_P_MouseOver")]
		[Infragistics.WebUI.Design.ClientSideEventArguments("oWebTab, oTab, oEvent")]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		[Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor))]
		public string MouseOver
		{
			get
			{
				return StyleHelper.GetProp(ViewState, Mouse_Over, string.Empty);
			}
			set
			{
				StyleHelper.SetProp(ViewState, Mouse_Over, value, string.Empty);
			}
		}

		/// <summary>
		/// Triggered when the mouse moves off a tab in the UltraWebTab control.
		/// </summary>
		[LocalizedDescription("LD_ClientSideEvents_P_MouseOut")]
		[Infragistics.WebUI.Design.ClientSideEventArguments("oWebTab, oTab, oEvent")]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		[Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor))]
		public string MouseOut
		{
			get
			{
				return StyleHelper.GetProp(ViewState, Mouse_Out, string.Empty);
			}
			set
			{
				StyleHelper.SetProp(ViewState, Mouse_Out, value, string.Empty);
			}
		}

		/// <summary>
		/// Triggered when the mouse clicks on a tab in the UltraWebTab control.
		/// </summary>
		[LocalizedDescription("LD_ClientSideEvents_P_Click")]
		[Infragistics.WebUI.Design.ClientSideEventArguments("oWebTab, oTab, oEvent")]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		[Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor))]
		public string Click
		{
			get
			{
				return StyleHelper.GetProp(ViewState, Click_ID, string.Empty);
			}
			set
			{
				StyleHelper.SetProp(ViewState, Click_ID, value, string.Empty);
			}
		}

		/// <summary>
		/// Triggered before sending an asynchronous callback request to the server.
		/// </summary>
		[LocalizedDescription("LD_ClientSideEvents_P_BeforeAsyncSubmit")]
		[Infragistics.WebUI.Design.ClientSideEventArguments("oWebTab, notUsed, oEvent, id")]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		[Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor))]
		public string BeforeAsyncSubmit
		{
			get
			{
				return StyleHelper.GetProp(ViewState, BeforeAsyncSubmit_ID, string.Empty);
			}
			set
			{
				StyleHelper.SetProp(ViewState, BeforeAsyncSubmit_ID, value, string.Empty);
			}
		}

		/// <summary>
		/// Triggered before the asynchronous callback response causes the plugin to update its internal state.
		/// </summary>
		[LocalizedDescription("LD_ClientSideEvents_P_BeforeAsyncResponse")]
		[Infragistics.WebUI.Design.ClientSideEventArguments("oWebTab, oWebTab, oEvent")]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		[Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor))]
		public string BeforeAsyncResponse
		{
			get
			{
				return StyleHelper.GetProp(ViewState, BeforeAsyncResponse_ID, string.Empty);
			}
			set
			{
				StyleHelper.SetProp(ViewState, BeforeAsyncResponse_ID, value, string.Empty);
			}
		}

		/// <summary>
		/// Triggered after the asynchronous callback response has been processed and the plugin has updated its internal state.
		/// </summary>
		[LocalizedDescription("LD_ClientSideEvents_P_AfterAsyncResponse")]
		[Infragistics.WebUI.Design.ClientSideEventArguments("oWebTab, oWebTab, oEvent")]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		[Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor))]
		public string AfterAsyncResponse
		{
			get
			{
				return StyleHelper.GetProp(ViewState, AfterAsyncResponse_ID, string.Empty);
			}
			set
			{
				StyleHelper.SetProp(ViewState, AfterAsyncResponse_ID, value, string.Empty);
			}
		}
			
#endregion //Public properties

#region Public Methods
		
		/// <summary>
		/// Returns the string corresponding to the properties that were defined
		/// </summary>
		/// <returns>A string representing the state of the properties.</returns>
		public override string ToString()
		{
			if (!HasData(this))
				return string.Empty;

			return SR.GetString("UltraWebTab_HasData");
		}

		/// <summary>
		/// Resets the object associated to its default values
		/// </summary>		
		public void Reset()
		{
			this.InitializeTabs = string.Empty;
			this.AfterSelectedTabChange = string.Empty;
			this.BeforeSelectedTabChange = string.Empty;
			this.MouseOver = string.Empty;
			this.MouseOut = string.Empty;
			this.Click = string.Empty;
			this.BeforeAsyncSubmit = string.Empty;
			this.BeforeAsyncResponse = string.Empty;
			this.AfterAsyncResponse = string.Empty;
		}
		
		/// <summary>
		/// Copies from the Instance through the specified ClientSideEvents instance
		/// </summary>
		/// <param name="source">The source instance.</param>
		public void CopyFrom(ClientSideEvents source)
		{
			if (source == null)
			{
				this.Reset();
				return;
			}

			this.InitializeTabs = source.InitializeTabs;
			this.AfterSelectedTabChange = source.AfterSelectedTabChange;
			this.BeforeSelectedTabChange = source.BeforeSelectedTabChange;
			this.MouseOver = source.MouseOver;
			this.MouseOut = source.MouseOut;
			this.Click = source.Click;
			this.BeforeAsyncSubmit = source.BeforeAsyncSubmit;
			this.BeforeAsyncResponse = source.BeforeAsyncResponse;
			this.AfterAsyncResponse = source.AfterAsyncResponse;
		}

		internal static bool HasData(ClientSideEvents events)
		{
			if (events == null)
				return false;

			return events.InitializeTabs.Length > 0 || 
					events.BeforeSelectedTabChange.Length > 0 || 
					events.AfterSelectedTabChange.Length > 0 || 
					events.MouseOver.Length > 0 || 
					events.MouseOut.Length > 0 || 
					events.Click.Length > 0 || 
					events.BeforeAsyncSubmit.Length > 0 || 
					events.BeforeAsyncResponse.Length > 0 || 
					events.AfterAsyncResponse.Length > 0;
		}
#endregion //Public Methods	

#region Internal Properties

		internal StateBag ViewState
		{
			get
			{
				if (this.viewState == null)
				{
					this.viewState = new StateBag(false);
                    if (this.isTrackingViewState)
                        ((IStateManager)this.viewState).TrackViewState();
				}
				return this.viewState;
			}
		}

#endregion //Internal Properties

#region IStateManager Members

		bool IStateManager.IsTrackingViewState
		{
			get { return this.isTrackingViewState; }
		}

		void IStateManager.LoadViewState(object savedState)
		{
			((IStateManager)this.ViewState).LoadViewState(savedState);
		}

		object IStateManager.SaveViewState()
		{
			if (this.viewState != null)
				return ((IStateManager)this.viewState).SaveViewState();

			return null;
		}

		void IStateManager.TrackViewState()
		{
			if (this.isTrackingViewState)
				return;

			this.isTrackingViewState = true;

			if (this.viewState != null)
				((IStateManager)this.viewState).TrackViewState();
		}

#endregion
	}
}
