#region Using directives

using System;
using System.ComponentModel;
using System.Web.UI;
using System.Web;
using Infragistics.Shared;
using Infragistics.WebUI.Shared;
using Infragistics.WebUI.WebControls;
using Infragistics.WebUI.WebSchedule;

#endregion

namespace Infragistics.WebUI.WebDialog
{
    /// <summary>
	/// A class that declares a WebDialogManager control.
	/// </summary>
    [ToolboxData("<{0}:WebDialogManager runat=server></{0}:WebDialogManager>")]
    [ToolboxItem(false)]
    [DefaultProperty("")]
    [DefaultEvent("")]
    [ParseChildren(true)]
    internal class WebDialogManager : SmartWebControl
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
        /// Initializes a new WebDialogManager control instance.
        /// </summary>
        public WebDialogManager()
        {
        }

        #region Base Class Overrides

        protected override System.Web.UI.IStateManager CreateSubObject(string id)
        {
            // "ClientEvents" must match the key used by the ClientEvents getter below.
            if ( id == "ClientEvents" )
                return this.ClientEvents;
            return base.CreateSubObject(id);
        }

        /// <summary>
        /// Creates and returns a new smart renderer.
        /// </summary>
        /// <returns>A renderer object.</returns>
        protected override SmartRenderer CreateRenderer()
        {
            return new WebDialogManagerRenderer(this, this.WebAgent);
        }

        /// <summary>
        /// <see cref="System.Web.UI.Control.OnPreRender">Control.OnPreRender</see> override.
        /// </summary>
        /// <param name="e">The argument for this event.</param>
		protected override void OnPreRender(EventArgs e)
		{
			base.OnPreRender(e);
            this.EnsureRenderer();
            this.renderer.PreRender();
		}

        /// <summary>
        /// Renders the contents of this control.
        /// </summary>
        /// <param name="writer">The writer to write to.</param>
        protected override void RenderContents(System.Web.UI.HtmlTextWriter writer)
        {
            this.EnsureRenderer();
            // Here the post-data field is written before the create script, in the opposite order
            // to WebDialogActivator.
            renderer.RenderPostDataField(writer);
            //Register the scripts
            this.renderer.RenderContents(writer);
            //Render the create method that will create the dialog when it is needed
            this.renderer.RenderControlCreate(writer, "WebDialogManager");
        }

        #endregion

        #region Public properties

        /// <summary>
        /// Gets or sets URL that will be relative to the location of this controls .aspx page.
        /// </summary>
        [LocalizedCategory("Behavior"), NotifyParentProperty(true)]
        [LocalizedDescription("LC_WebDialogManager_P_ContentUrl")]
        public string ContentUrl
        {
            get
            {
                return this.GetValue(WebDialogManager.ContentUrlId, this.defaultContentUrl);
            }
            set
            {
                this.SetValue(WebDialogManager.ContentUrlId, value);
            }
        }

        /// <summary>
        /// Gets or sets the name of the displayed Dialog.
        /// </summary>
        [LocalizedDescription("LC_WebDialogManager_P_Name")]
        [LocalizedCategory("Appearance"), NotifyParentProperty(true)]
        [DefaultValue("")]
        public string Name
        {
            get
            {
                return this.GetValue(WebDialogManager.NameId, this.defaultName);
            }
            set
            {
                this.SetValue(WebDialogManager.NameId, value);
            }
        }

        /// <summary>
        /// Gets or sets the Caption of the displayed Dialog.
        /// </summary>
        [LocalizedCategory("Appearance"), NotifyParentProperty(true)]
        [DefaultValue("")]
        [LocalizedDescription("LC_WebDialogManager_P_Caption")]
        public string Caption
        {
            get
            {
                return this.GetValue(WebDialogManager.CaptionId, this.defaultCaption);
            }
            set
            {
                this.SetValue(WebDialogManager.CaptionId, value);
            }
        }

        /// <summary>
        /// Gets or sets the width of the displayed Dialog.
        /// </summary>
        [LocalizedCategory("Appearance"), NotifyParentProperty(true)]
        [LocalizedDescription("LC_WebDialogManager_P_FormWidth")]
        public int FormWidth
        {
            get
            {
                return this.GetValue(WebDialogManager.FormWidthId, this.defaultFormWidth);
            }
            set
            {
                this.SetValue(WebDialogManager.FormWidthId, value);
            }
        }

        /// <summary>
        /// Gets or sets the height of the displayed Dialog.
        /// </summary>
        [LocalizedCategory("Appearance"), NotifyParentProperty(true)]
        [LocalizedDescription("LC_WebDialogManager_P_FormHeight")]
        public int FormHeight
        {
            get
            {
                return this.GetValue(WebDialogManager.FormHeightId, this.defaultFormHeight);
            }
            set
            {
                this.SetValue(WebDialogManager.FormHeightId, value);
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
                // The default is boxed to object so that the GetValue overload returning object is
                // used before the cast.
                return (DialogModality)this.GetValue(WebDialogManager.ModalityId, (object)this.defaultModality);
            }
            set
            {
                this.SetValue(WebDialogManager.ModalityId, value);
            }
        }
        #endregion

        #region Public client-side events

        [PersistenceMode(PersistenceMode.InnerProperty)]
        [NotifyParentProperty(true)]
        [TypeConverter(typeof(ExpandableObjectConverter))]
        [LocalizedDescription("LC_WebDialogManager_P_ClientEvents")]
        public WebDialogManagerClientEvents ClientEvents
        {
            get
            {
                // The events object is created on first read and kept under "ClientEvents" to be
                // shared with view-state restore.
                WebDialogManagerClientEvents clientEvents = this.GetSubObject("ClientEvents") as WebDialogManagerClientEvents;
                if (clientEvents == null)
                {
                    clientEvents = new WebDialogManagerClientEvents(this, this.IsTrackingViewState);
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
        /// <returns>Always <see cref="WebDialogManager"/></returns>
        public override Type GetControlType()
        {
            return typeof(WebDialogManager);
        }
        #endregion

    }
}
