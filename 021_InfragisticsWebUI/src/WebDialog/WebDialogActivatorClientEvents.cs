using System.ComponentModel;
using System.Web;
using System.Web.UI;
using Infragistics.Shared;
using Infragistics.WebUI.Shared;
using Infragistics.WebUI.WebControls;

namespace Infragistics.WebUI.WebDialog
{
	/// <summary>
    /// A collection of javascript functions that are invoked when certain events occur in this control.
	/// </summary>
    public class WebDialogActivatorClientEvents : SmartClientEvents
	{
        /// <summary>
        /// This file declares the activator's event set; the index of each property must keep
        /// matching the order of clientNames.
        /// </summary>
        internal WebDialogActivatorClientEvents(object owner, bool trackViewState) : base(owner, trackViewState) { }
		
		//  Names of supported client events.
		private static readonly string[] clientNames = 
			{
				"DialogLoading",
				"DialogLoaded",
				"DialogValidating",
				"DialogValidated",
				"DialogClosing",
                "DialogClosed"
			 };
		
		
		/// <summary>
		/// Gets/Sets a string describing a javascript event handler that will be fired when the Dialog is being loaded.
		/// </summary>
        [NotifyParentProperty(true),
        DefaultValue(""),
        LocalizedDescription("LC_WebDialogActivator_P_DialogLoading")]
		public string DialogLoading
		{
			get
			{
				return base.GetValue( clientNames[0], string.Empty );
			}
			set
			{
				base.SetValue( clientNames[0], value );
			}
		}

        /// <summary>
        /// Gets/Sets a string describing a javascript event handler that will be fired when the Dialog has finished loading.
        /// </summary>
        [NotifyParentProperty(true),
        DefaultValue(""),
        LocalizedDescription("LC_WebDialogActivator_P_DialogLoaded")]
        public string DialogLoaded
		{
			get
			{
				return base.GetValue( clientNames[1], string.Empty );
			}
			set
			{
				base.SetValue( clientNames[1], value );
			}
		}
		
		/// <summary>
		/// Gets/Sets a string describing a javascript event handler that will be fired when the Dialog is being validated and just before it is closing.
		/// </summary>
        [NotifyParentProperty(true),
        DefaultValue(""),
        LocalizedDescription("LC_WebDialogActivator_P_DialogValidating")]
		public string DialogValidating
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
		/// Gets/Sets a string describing a javascript event handler that will be fired when validation of the Dialog has completed.
		/// </summary>
        [NotifyParentProperty(true),
        DefaultValue(""),
        LocalizedDescription("LC_WebDialogActivator_P_DialogValidated")]
		public string DialogValidated
		{
			get
			{
				return base.GetValue( clientNames[3], string.Empty );
			}
			set
			{
				base.SetValue( clientNames[3], value );
			}
		}

        /// <summary>
        /// Gets/Sets a string describing a javascript event handler that will be fired when the Dialog is closing.
        /// </summary>
        [NotifyParentProperty(true),
        DefaultValue(""),
        LocalizedDescription("LC_WebDialogActivator_P_DialogClosing")]
		public string DialogClosing
		{
			get
			{
				return base.GetValue( clientNames[4], string.Empty );
			}
			set
			{
				base.SetValue( clientNames[4], value );
			}
		}

        /// <summary>
        /// Gets/Sets a string describing a javascript event handler that will be fired when the Dialog has closed.
        /// </summary>
        [NotifyParentProperty(true),
        DefaultValue(""),
        LocalizedDescription("LC_WebDialogActivator_P_DialogClosed")]
		public string DialogClosed
		{
			get
			{
				return base.GetValue( clientNames[5], string.Empty );
			}
			set
			{
				base.SetValue( clientNames[5], value );
			}
		}

        #region Base Class Overrides

        /// <summary>
        /// Returns the names of supported jscript client events.
        /// </summary>
        protected override string[] GetClientEventNameList()
        {
            return WebDialogActivatorClientEvents.clientNames;
        }

        #endregion

    }

}
