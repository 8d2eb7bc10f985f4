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
    /// Renderer for the WebDialogActivator control.
    /// </summary>
    public class WebDialogActivatorRenderer : SmartRenderer
    {
        /// <summary>
        /// Creates a new WebDialogActivatorRenderer
        /// </summary>
        public WebDialogActivatorRenderer(SmartWebControl smartWebControl,WebAgent webAgent):base(smartWebControl,webAgent)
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
            // The entries are read by position on the client: content URL, caption, width, height,
            // then modality. A null string is sent as empty.
            if (((WebDialogActivator)this.smartWebControl).ContentUrl != null)
            {
                propertyList.Add(((WebDialogActivator)this.smartWebControl).ContentUrl.ToString());
            }
            else
            {
                propertyList.Add(string.Empty);
            }
            if (((WebDialogActivator)this.smartWebControl).Caption != null)
            {
                propertyList.Add(((WebDialogActivator)this.smartWebControl).Caption.ToString());
            }
            else
            {
                propertyList.Add(string.Empty);
            }
            propertyList.Add(((WebDialogActivator)this.smartWebControl).FormWidth);
            propertyList.Add(((WebDialogActivator)this.smartWebControl).FormHeight);

            // Serialize 'modality' property.
            //
            propertyList.Add(((WebDialogActivator)this.smartWebControl).Modality);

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
