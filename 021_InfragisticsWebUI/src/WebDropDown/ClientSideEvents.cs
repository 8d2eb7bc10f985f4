using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Web.UI.WebControls;
using System.Web.UI;
using System.Drawing.Design;
using Infragistics.WebUI.WebSchedule;
using Infragistics.WebUI;

namespace Infragistics.WebUI.WebDropDown
{	
	/// <summary>
	/// The ClientSideEvents class defines the name of a JavaScript function to be executed when a client-side event is raised. Its properties allow specification of the name of a function for each client-side event that can be raised by the control.
	/// </summary>
	public class ClientSideEvents: IStateManager
	{
		private const string ClientSideEventEditor =
			"Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics45.WebUI.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";

		private bool					_isTrackingViewState;
		private StateBag				_viewState;

		/// <summary>
		/// Initializes a new instance of the <see cref="ClientSideEvents"/> class.
		/// Do not call the constructor directly. Instances of this class are created 
		/// when referenced by the <see cref="DateChooserEditor.ClientSideEvents"/> property. 
		/// </summary>
		public ClientSideEvents()
		{
		}
 
		/// <summary>
		/// Clears all client event properties. 
		/// </summary>
		/// <remarks>
		/// <p>
		/// Can be used for <br>run-time </br> configuration of 
		/// client-side events.
		/// </p>
		/// </remarks>
		public void Reset()
		{
			if ( _viewState != null )
				_viewState.Clear();
		}


        /// <summary>
        /// Determines whether ClientSideEvents were specified
        /// in the markup
        /// </summary>
        /// <param name="evts"></param>
        /// <returns></returns>
        internal static bool IsDataPossible(Infragistics.WebUI.WebDropDown.ClientSideEvents evts)
        {
            return evts != null && evts._viewState != null && evts._viewState.Count > 0;
        }

		/// <summary>
		/// Gets or sets value that specifies the name of the function that is called when the serialized DateChooser <see cref="DateChooserEditor.SelectedDateStringFormatted"/> property changes.
		/// </summary>
		/// <remarks>
		/// <p class="body">
		/// Specifies client-side registration of a general event handler that is called when the serialized DateChooser <see cref="DateChooserEditor.SelectedDateStringFormatted"/> property changes. 
		/// The general event handler must return <b>true</b> to continue processing and invoke all other event handlers, or <b>false</b> to 
		/// suppress the generation of a postback, terminate the processing, and cancel all other event handlers. 
		/// </p>
		/// <p class="body">
		/// For more inforation, see Client-Side Events.
		/// </p> 
		/// </remarks> 
		[DefaultValue( "" )]
        [NotifyParentProperty(true)]
		[LocalizedDescription("LD_ClientSideEvents_P_ValueChanged")]
		[Infragistics.WebUI.Design.ClientSideEventArgumentsAttribute("oDateChooser, newValue, oEvent")]
        [Editor(ClientSideEventEditor, typeof(UITypeEditor))]
		public string ValueChanged
		{
			get 
			{
				object			o = this.ViewState["ValueChanged"];

				if ( null == o )
					return "";
				
				return (string) o;
			}
			set 
			{ 
				this.ViewState["ValueChanged"] = value; 
			}
		}
		/// <summary>
        /// Gets or sets value that specifies the name of the function that is called when the serialized DateChooser <see cref="DateChooserEditor.SelectedDateStringFormatted"/> property changes.
		/// </summary>
		/// <remarks>
		/// 		/// <p class="body">
		/// Specifies client-side registration of a general event handler that is called when the serialized DateChooser <see cref="DateChooserEditor.SelectedDateStringFormatted"/> property changes. 
		/// The general event handler must return <b>true</b> to continue processing and invoke all other event handlers, or <b>false</b> to 
		/// suppress the generation of a postback, terminate the processing, and cancel all other event handlers. 
		/// </p>
		/// <p class="body">
		/// For more inforation, see Client-Side Events.
		/// </p> 
		/// </remarks> 
		[DefaultValue( "" )]
        [NotifyParentProperty(true)]
		[LocalizedDescription("LD_ClientSideEvents_P_TextChanged")]
		[Infragistics.WebUI.Design.ClientSideEventArgumentsAttribute("oDateChooser, newText, oEvent")]
        [Editor(ClientSideEventEditor, typeof(UITypeEditor))]
        public string TextChanged
		{
			get 
			{
				object o = ViewState["TextChanged"];

				if ( null == o )
					return "";
				
				return (string) o;
			}
			set 
			{ 
				ViewState["TextChanged"] = value; 
			}
		}

		#region BeforeDropDown

        /// <summary>
        /// DateChooser client-side event that is raised immediately before the calendar drop-down portion of the <see cref="DateChooserEditor"/> is made visible in the <b>Internet Explorer</b> Web browser. 
        /// </summary>
        /// <remarks>
        /// Takes a string value that specifies the name of a JavaScript function to be called when the control raises the respective client-side event.
        /// </remarks>
        [DefaultValue( "" )]
		[Infragistics.WebUI.Design.ClientSideEventArgumentsAttribute("oDateChooser, dropDownPanel, oEvent")]
        [Editor(ClientSideEventEditor, typeof(UITypeEditor))]
        [NotifyParentProperty(true)]
        [LocalizedDescription("LD_ClientSideEvents_P_BeforeDropDown")]
        public string BeforeDropDown
        {
            get
            {
                object o = ViewState["BeforeDropDown"];

                if (null == o)
                    return "";

                return (string)o;
            }
            set
            {
                ViewState["BeforeDropDown"] = value;
            }
        }

		#endregion // BeforeDropDown

		#region AfterDropDown

        /// <summary>
        /// DateChooser client-side event that is raised when the calendar dropdown portion of the <see cref="DateChooserEditor"/> is shown in the <b>Internet Explorer</b> Web browser. 
        /// </summary>
        /// <remarks>
        /// Takes a string value that specifies the name of a JavaScript function to be called when the control raises the respective client-side event.
        /// </remarks>
        [DefaultValue("")]
		[Infragistics.WebUI.Design.ClientSideEventArgumentsAttribute("oDateChooser, dropDownPanel, oEvent")]
        [Editor(ClientSideEventEditor, typeof(UITypeEditor))]
        [NotifyParentProperty(true)]
        [LocalizedDescription("LD_ClientSideEvents_P_AfterDropDown")]
        public string AfterDropDown
        {
            get
            {
                object o = ViewState["AfterDropDown"];

                if (null == o)
                    return "";

                return (string)o;
            }
            set
            {
                ViewState["AfterDropDown"] = value;
            }
        }

		#endregion // AfterDropDown

        #region EditKeyDown

        /// <summary>
        /// DateChooser client-side event that is raised when a key is pressed. 
        /// </summary>
        /// <remarks>
        /// Takes a string value that specifies the name of a JavaScript function to be called when the control raises the respective client-side event.
        /// </remarks>
        [DefaultValue("")]
		[Infragistics.WebUI.Design.ClientSideEventArgumentsAttribute("oDateChooser, keyCode, oEvent")]
        [Editor(ClientSideEventEditor, typeof(UITypeEditor))]
        [NotifyParentProperty(true)]
        [LocalizedDescription("LD_ClientSideEvents_P_EditKeyDown")]
        public string EditKeyDown
        {
            get
            {
                object o = ViewState["EditKeyDown"];

                if (null == o)
                    return "";

                return (string)o;
            }
            set
            {
                ViewState["EditKeyDown"] = value;
            }
        }

        #endregion // EditKeyDown

        #region EditKeyUp

        /// <summary>
        /// DateChooser client-side event that is raised when a key is released. 
        /// </summary>
        /// <remarks>
        /// Takes a string value that specifies the name of a JavaScript function to be called when the control raises the respective client-side event.
        /// </remarks>
        [DefaultValue("")]
		[Infragistics.WebUI.Design.ClientSideEventArgumentsAttribute("oDateChooser, keyCode, oEvent")]
        [Editor(ClientSideEventEditor, typeof(UITypeEditor))]
        [NotifyParentProperty(true)]
        [LocalizedDescription("LD_ClientSideEvents_P_EditKeyUp")]
        public string EditKeyUp
        {
            get
            {
                object o = ViewState["EditKeyUp"];

                if (null == o)
                    return "";

                return (string)o;
            }
            set
            {
                ViewState["EditKeyUp"] = value;
            }
        }

        #endregion // EditKeyUp



		#region BeforeCloseUp

        /// <summary>
        /// DateChooser client-side event that is raised before the accompanying date-chooser drop-down is closed.
        /// </summary>
        /// <remarks>
        /// Takes a string value that specifies the name of a JavaScript function to be called when the control raises the respective client-side event.
        /// </remarks>
        [DefaultValue("")]
		[Infragistics.WebUI.Design.ClientSideEventArgumentsAttribute("oDateChooser, dropDownPanel, oEvent")]
        [Editor(ClientSideEventEditor, typeof(UITypeEditor))]
        [NotifyParentProperty(true)]
        [LocalizedDescription("LD_ClientSideEvents_P_BeforeCloseUp")]
        public string BeforeCloseUp
        {
            get
            {
                object o = ViewState["BeforeCloseUp"];

                if (null == o)
                    return "";

                return (string)o;
            }
            set
            {
                ViewState["BeforeCloseUp"] = value;
            }
        }

		#endregion // BeforeCloseUp

		#region AfterCloseUp

        /// <summary>
        /// DateChooser client-side event that is raised when the accompanying date-chooser drop-down is closed.
        /// </summary>
        /// <remarks>
        /// Takes a string value that specifies the name of a JavaScript function to be called when the control raises the respective client-side event. 
        /// </remarks>
        [DefaultValue("")]
		[Infragistics.WebUI.Design.ClientSideEventArgumentsAttribute("oDateChooser, dropDownPanel, oEvent")]
        [Editor(ClientSideEventEditor, typeof(UITypeEditor))]
        [NotifyParentProperty(true)]
        [LocalizedDescription("LD_ClientSideEvents_P_AfterCloseUp")]
        public string AfterCloseUp
        {
            get
            {
                object o = ViewState["AfterCloseUp"];

                if (null == o)
                    return "";

                return (string)o;
            }
            set
            {
                ViewState["AfterCloseUp"] = value;
            }
        }

		#endregion // AfterCloseUp

		// property accessibility for Reset and ShouldSerialize
		#region ViewState
		[DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )]
		[Browsable( false )]		
		protected StateBag ViewState 
		{
			get { 
				if ( _viewState == null )
				{
					_viewState = new StateBag( false );
					if ( _isTrackingViewState )
					{
                        ((IStateManager)_viewState).TrackViewState();
					}
				}

				return _viewState;
			}
		}
		#endregion //ViewState

		#region IStateManager Members

		bool System.Web.UI.IStateManager.IsTrackingViewState 
		{
			get { return _isTrackingViewState; }
		}

        [EditorBrowsable(EditorBrowsableState.Never)]
        public virtual void LoadViewState(object savedState)
        {
            if (savedState != null)
                ((IStateManager)this.ViewState).LoadViewState(savedState);
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public virtual object SaveViewState()
        {
            return this._viewState != null ? ((IStateManager)_viewState).SaveViewState() : null;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public virtual void TrackViewState()
        {
            _isTrackingViewState = true;

            if (_viewState != null)
                ((IStateManager)_viewState).TrackViewState();
        }
		#endregion

       
    }
}
