using System.Collections.ObjectModel;

namespace Infragistics.Controls.Menus.Primitives
{
    /// <summary>
    /// Observable collection of <see cref="RibbonToolBase"/> instances.
    /// </summary>
    public class RibbonToolCollection : ObservableCollection<RibbonToolBase>
    {
    }
}
