/*
 * Declares an internal grid subclass of ClientBinding that adds no members of its own.
 */
using System.Web.UI.WebControls;
using System.Web.UI;
using Infragistics.Shared;
using Infragistics.Web.UI.Framework;

namespace Infragistics.Web.UI.GridControls
{
    internal class DataGridClientBinding : ClientBinding
    {
        
        /// <summary>
        /// Only the base parameterless constructor runs here; no extra state is set.
        /// </summary>
        public DataGridClientBinding()
        {
        }
    }
}
