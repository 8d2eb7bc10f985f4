using System.Collections.ObjectModel;


namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// Interface to expose access to group items.
    /// </summary>    
    public interface IProvideRibbonTools
    {
        /// <summary>
        /// Returns the tool collection that the ribbon group belongs to.
        /// </summary>
        ObservableCollection<IRibbonGroupItem> Tools { get; }
    }
}
