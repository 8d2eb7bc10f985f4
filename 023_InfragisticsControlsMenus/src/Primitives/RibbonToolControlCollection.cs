using System.Collections.ObjectModel;

namespace Infragistics.Controls.Menus.Primitives
{
    /// <summary>
    /// Observable collection of <see cref="RibbonToolControl"/> instances.
    /// </summary>
    public class RibbonToolControlCollection : ObservableCollection<RibbonToolControl>
    {
    }
}
