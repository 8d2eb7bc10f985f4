// Stand-in for the Silverlight Toolkit's Accordion and AccordionItem (System.Windows.Controls): an items
// control whose items expand (are selected) one at a time, raising Selected/Unselected.
using System.Linq;

namespace System.Windows.Controls
{
    public class AccordionItem : HeaderedContentControl
    {
        public static readonly DependencyProperty IsSelectedProperty = DependencyProperty.Register(
            "IsSelected", typeof(bool), typeof(AccordionItem),
            new PropertyMetadata(false, (d, e) => ((AccordionItem)d).OnIsSelectedChanged((bool)e.NewValue)));

        public event RoutedEventHandler Selected;
        public event RoutedEventHandler Unselected;

        public bool IsSelected
        {
            get { return (bool)GetValue(IsSelectedProperty); }
            set { SetValue(IsSelectedProperty, value); }
        }

        public bool IsLocked { get; set; }

        protected virtual void OnIsSelectedChanged(bool selected)
        {
            var args = new RoutedEventArgs();
            if (selected)
            {
                var owner = ItemsControl.ItemsControlFromItemContainer(this) as Accordion ?? Parent as Accordion;
                // Only One mode closes the other items here, and the last open item may still
                // close. The Toolkit's Accordion also limits ZeroOrOne to a single item and keeps
                // one item open in One and OneOrMore.
                if (owner != null && owner.SelectionMode == AccordionSelectionMode.One)
                    foreach (var other in owner.Items.OfType<AccordionItem>().Where(i => i != this)) other.IsSelected = false;
                var h = Selected; if (h != null) h(this, args);
            }
            else { var h = Unselected; if (h != null) h(this, args); }
        }
    }

    public enum AccordionSelectionMode { One, OneOrMore, ZeroOrOne, ZeroOrMore }

    public class Accordion : ItemsControl
    {
        public AccordionSelectionMode SelectionMode { get; set; }
        public object SelectedItem { get { return Items.OfType<AccordionItem>().FirstOrDefault(i => i.IsSelected); } }
    }
}
