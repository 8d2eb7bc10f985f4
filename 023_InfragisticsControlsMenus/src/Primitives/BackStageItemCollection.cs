using System.Windows;
using System.Windows.Controls;
using System.Windows.Ink;
using System.Windows.Media.Animation;
using System.Collections.ObjectModel;

namespace Infragistics.Controls.Menus.Primitives
{
    /// <summary>
    /// A collection of objects that implement an <see cref="IRibbonBackStageItem"/>
    /// </summary>
    public class BackStageItemCollection : ObservableCollection<IRibbonBackStageItem>
    {
        /// <summary>
        /// Constructs a new instance of <see cref="BackStageItemCollection"/>
        /// </summary>
        public BackStageItemCollection() : base() { }
    }
}
