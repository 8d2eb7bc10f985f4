namespace Infragistics.Web.UI.Framework.Persistence
{
    /// <summary>
    /// Represents collection data used during persistence.
    /// </summary>
    public class CollectionData
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="CollectionData"/> class.
        /// </summary>
        public CollectionData()
        {
        }
    }
}
