using System.Web.UI;
using System.Collections;
using System.Text;

using Infragistics.WebUI.Shared;
using Infragistics.WebUI.Shared.Render;
using Infragistics.WebUI.WebControls;
using Infragistics.WebUI.WebSchedule;

namespace Infragistics.WebUI.WebDialog
{
    /// <summary>
    /// Renderer for the WebDialogManager control.
    /// </summary>
    public class WebDialogManagerRenderer : SmartRenderer
    {
        /// <summary>
        /// Creates a new WebDialogManagerRenderer
        /// </summary>
        public WebDialogManagerRenderer(SmartWebControl smartWebControl,WebAgent webAgent):base(smartWebControl,webAgent)
        {
        }

        /// <summary>
        /// Serializes all non-string properties of the control
        /// into a StringBuilder buffer that the Xml render will send to the 
        /// Script Engine
        /// </summary>
        /// <param name="propertyList">ArrayList into which to serialize the properties.</param>
        /// <param name="buffer">StringBuilder into which to serialize them.</param>
        protected override void RenderControlProperties(ArrayList propertyList,StringBuilder buffer)
        {
            // These are positional entries: content URL, caption, width, height, modality. A null
            // URL or caption becomes an empty string.
            if (((WebDialogManager)this.smartWebControl).ContentUrl != null)
            {
                propertyList.Add(((WebDialogManager)this.smartWebControl).ContentUrl.ToString());
            }
            else
            {
                propertyList.Add(string.Empty);
            }
            if (((WebDialogManager)this.smartWebControl).Caption != null)
            {
                propertyList.Add(((WebDialogManager)this.smartWebControl).Caption.ToString());
            }
            else
            {
                propertyList.Add(string.Empty);
            }
            propertyList.Add(((WebDialogManager)this.smartWebControl).FormWidth);
            propertyList.Add(((WebDialogManager)this.smartWebControl).FormHeight);

            // Serialize 'modality' property.
            //
            propertyList.Add(((WebDialogManager)this.smartWebControl).Modality);

            base.RenderControlProperties(propertyList, buffer);
        }

		/// <summary>
        /// Overrides the <see cref="Infragistics.WebUI.WebControls.SmartRenderer.RenderContents">RenderContents</see> method for this control
		/// </summary>
		/// <param name="writer"></param>
        public override void RenderContents(HtmlTextWriter writer)
        {
        }
    }
}
