using System.Web.UI.HtmlControls;
using Infragistics.Web.UI.Serialization;

namespace Infragistics.Web.UI.Framework.Persistence
{
    /// <summary>
    /// Serializer used when persisting controls.
    /// </summary>
    public class PersistenceSerializer
    {

        
        /// <summary>
        /// Initializes a new instance of the <see cref="PersistenceSerializer"/> class.
        /// </summary>
        public PersistenceSerializer()
        {

        }
    }
}
