#region Using directives

using System;
using System.ComponentModel;
using System.Web.UI;
using System.Drawing.Design;

using Infragistics.Shared;
using Infragistics.WebUI.Shared;
using Infragistics.WebUI.WebControls;


#endregion

namespace Infragistics.WebUI.WebDialog
{	
    /// <summary>
    /// Defines the mode of the Web Dialog.
    /// </summary>
    public enum DialogModality
    {
        /// <summary>
        /// The Dialog will always be modal and single instance.
        /// </summary>
        SingleInstanceModal = 0,
        /// <summary>
        /// The Dialog will stay opened until the Activator(button or link) for it
        /// is clicked.
        /// </summary>
        Feedback = 1,
        /// <summary>
        /// The WebDialog will not be modal.
        /// </summary>
        Modeless = 2
    }

	/// <summary>
	/// A class that declares a WebDialogActivator control.
	/// </summary>
    [ToolboxData("<{0}:WebDialogActivator runat=server></{0}:WebDialogActivator>")]
    [ToolboxItem(false)]
    [DefaultProperty("")]
    [DefaultEvent("")]
    [ParseChildren(true)]
    internal class WebDialogActivator : SmartWebControl
    {
        //  ViewState keys.
        private const string ContentUrlId = "ContentUrl";
        private const string NameId = "Name";
        private const string CaptionId = "Caption";
        private const string FormWidthId = "FormWidth";
        private const string FormHeightId = "FormHeight";
        private const string ModalityId = "Modality";

        //  Defaults.
        private string defaultContentUrl = null;
        private string defaultName = null;
        private string defaultCaption = null;
        private int defaultFormWidth = 0;
        private int defaultFormHeight = 0;
        private DialogModality defaultModality = DialogModality.SingleInstanceModal;

        /// <summary>
        /// Initializes a new <see cref="Infragistics.WebUI.WebDialog.WebDialogActivator">WebDialogActivator</see> control instance.
        /// </summary>
        public WebDialogActivator()
		{
            // The key, script file name and embedded resource name decide where the ig_webdialog
            // script comes from and that it is registered only once per page.
            this.clientScriptRegisterKey = "ig_webdialog";
			this.javaScriptFile = "ig_webdialog.js";
			this.defaultJavaScriptFileName = "";
            this.resourceJavaScript = "Infragistics.WebUI.WebSchedule.js.ig_webdialog.js";
		}

        #region Base Class Overrides

        protected override System.Web.UI.IStateManager CreateSubObject(string id)
        {
            // "ClientEvents" must match the key that the ClientEvents getter uses, so events
            // restored from view state end up in the same object.
            if (id == "ClientEvents")
                return this.ClientEvents;
            return base.CreateSubObject(id);
        }

        /// <summary>
        /// Creates and returns a new smart renderer.
        /// </summary>
        /// <returns>A renderer object.</returns>
        protected override SmartRenderer CreateRenderer()
        {
            return new WebDialogActivatorRenderer(this, this.WebAgent);
        }

        /// <summary>
        /// <see cref="System.Web.UI.Control.OnPreRender">Control.OnPreRender</see> override.
        /// </summary>
        /// <param name="e">The argument for this event.</param>
		protected override void OnPreRender(EventArgs e)
		{
			base.OnPreRender(e);
            this.EnsureRenderer();
            // EnsureRenderer runs first so that the renderer exists before PreRender is called.
            this.renderer.PreRender();
		}

        /// <summary>
        /// Renders the contents of this control.
        /// </summary>
        /// <param name="writer">The writer to write to.</param>
        protected override void RenderContents(System.Web.UI.HtmlTextWriter writer)
        {
            this.EnsureRenderer();
            //Register the scripts
            this.renderer.RenderContents(writer);
            this.renderer.RenderControlCreate(writer, "WebDialogActivator");
            this.renderer.RenderPostDataField(writer);
        }

        #endregion

        #region Public properties

        /// <summary>
        /// Gets or sets URL that will be relative to the location of this controls .aspx page.
        /// </summary>
        [LocalizedCategory("Behavior"), NotifyParentProperty(true)]
        [LocalizedDescription("LC_WebDialogActivator_P_ContentUrl")]
        public string ContentUrl
        {
            get
            {
                return this.GetValue(WebDialogActivator.ContentUrlId, this.defaultContentUrl);
            }
            set
            {
                this.SetValue(WebDialogActivator.ContentUrlId, value);
            }
        }

        /// <summary>
        /// Gets or sets the name of the displayed Dialog.
        /// </summary>
        [LocalizedCategory("Appearance"), NotifyParentProperty(true)]
        [DefaultValue("")]
        [LocalizedDescription("LC_WebDialogActivator_P_Name")]
        public string Name
        {
            get
            {
                return this.GetValue(WebDialogActivator.NameId, this.defaultName);
            }
            set
            {
                this.SetValue(WebDialogActivator.NameId, value);
            }
        }

        /// <summary>
        /// Gets or sets the Caption of the displayed Dialog.
        /// </summary>
        [LocalizedCategory("Appearance"), NotifyParentProperty(true)]
        [DefaultValue("")]
        [LocalizedDescription("LC_WebDialogActivator_P_Caption")]
        public string Caption
        {
            get
            {
                return this.GetValue(WebDialogActivator.CaptionId, this.defaultCaption);
            }
            set
            {
                this.SetValue(WebDialogActivator.CaptionId, value);
            }
        }

        /// <summary>
        /// Gets or sets the width of the displayed Dialog.
        /// </summary>
        [LocalizedCategory("Appearance"), NotifyParentProperty(true)]
        [LocalizedDescription("LC_WebDialogActivator_P_FormWidth")]
        public int FormWidth
        {
            get
            {
                return this.GetValue(WebDialogActivator.FormWidthId, this.defaultFormWidth);
            }
            set
            {
                this.SetValue(WebDialogActivator.FormWidthId, value);
            }
        }

        /// <summary>
        /// Gets or sets the height of the displayed Dialog.
        /// </summary>
        [LocalizedCategory("Appearance"), NotifyParentProperty(true)]
        [LocalizedDescription("LC_WebDialogActivator_P_FormHeight")]
        public int FormHeight
        {
            get
            {
                return this.GetValue(WebDialogActivator.FormHeightId, this.defaultFormHeight);
            }
            set
            {
                this.SetValue(WebDialogActivator.FormHeightId, value);
            }
        }
        /// <summary>
        /// Gets or sets the mode of the Dialog.
        /// </summary>
        [LocalizedCategory("Behavior"), NotifyParentProperty(true)]
        [LocalizedDescription("The mode of the Dialog")]
        public DialogModality Modality
        {
            get
            {
                // The default is boxed to object so that GetValue returns object, which is then
                // cast back to the enum.
                return (DialogModality)this.GetValue(WebDialogActivator.ModalityId, (object)this.defaultModality);
            }
            set
            {
                this.SetValue(WebDialogActivator.ModalityId, value);
            }
        }
        #endregion

        #region Public client-side events

        [PersistenceMode(PersistenceMode.InnerProperty)]
        [TypeConverter(typeof(ExpandableObjectConverter))]
        [LocalizedDescription("LC_WebDialogActivator_P_ClientEvents")]
        [NotifyParentProperty(true)]
        public WebDialogActivatorClientEvents ClientEvents
        {
            get
            {
                // The sub-object is created lazily on first read and stored under "ClientEvents",
                // so later reads and view-state restore share it.
                WebDialogActivatorClientEvents clientEvents = this.GetSubObject("ClientEvents") as WebDialogActivatorClientEvents;
                if (clientEvents == null)
                {
                    clientEvents = new WebDialogActivatorClientEvents(this, this.IsTrackingViewState);
                    this.SetSubObject("ClientEvents", clientEvents);
                }
                return clientEvents;
            }
        }
        #endregion

        #region GetControlType

        /// <summary>
        /// Returns the <b>Type</b> of this control.       
        /// </summary>
        /// <returns>Always <see cref="Infragistics.WebUI.WebDialog.WebDialogActivator">WebDialogActivator</see></returns>
        public override Type GetControlType()
        {
            return typeof(WebDialogActivator);
        }
        #endregion

    }

}
