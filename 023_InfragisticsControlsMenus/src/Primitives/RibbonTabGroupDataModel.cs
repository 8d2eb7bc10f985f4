using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.Windows.Media;
using System.Windows;

namespace Infragistics.Controls.Menus.Primitives
{
    #region RibbonTabGroupDataModel
    /// <summary>
    /// UI Model that is the data item added to the <see cref="ObservableCollection<RibbonBaseDataModel>"/> that is bound to the <see cref="XamTreeControlRibbonTabCollection"/> of the 
    /// <see cref="CustomizationControlBase"/>.
    /// </summary>
    public class RibbonTabGroupDataModel : RibbonBaseDataModel
    {
        #region Members
        /// <summary>
        /// The collection is created once and never replaced, so the change handler attached in the
        /// constructor stays valid.
        /// </summary>
        private ObservableCollection<RibbonTabDataModel> _tabs;
        #endregion //Members

        #region Properties

        #region Public

        /// <summary>
        /// Gets or sets a <see cref="XamRibbonContextualTab"/> that is the visualized element of this <see cref="RibbonTabGroupDataModel"/>.
        /// </summary>
        public XamRibbonContextualTab RibbonContextualTabInstance { get; set; }

        /// <summary>
        /// Gets and Sets a <see cref="Color"/> that represents the BackColor of this <see cref="RibbonTabGroupDataModel"/>
        /// </summary>
        public Color BackColor{get;set;}

        /// <summary>
        /// Gets the collection of <see cref="RibbonTabDataModel"/>s contained within this <see cref="RibbonTabGroupDataModel"/>
        /// </summary>
        public ObservableCollection<RibbonTabDataModel> Tabs
        {
            // The property is read-only, so callers change the contents of the collection but
            // cannot swap it for another one.
            get { return _tabs; }
        }
        #region ExpansionIndicatorVisibility
        /// <summary>
        /// Gets the Visibility of the TreeViewItemExpander.
        /// </summary>
        public override Visibility ExpansionIndicatorVisibility
        {
            //Return Collapsed, we never want to visualize this portion of the tree control.
            get { return Visibility.Collapsed; }
        }

        #endregion //ExpansionIndicatorVisibility

        #endregion //Public

        #endregion //Properties

        #region Constructor
        /// <summary>
        /// Initializes a new instance of the <see cref="RibbonTabGroupDataModel"/> class.
        /// </summary>
        public RibbonTabGroupDataModel()
            : base()
        {
            // The node always starts expanded because its expander is hidden, leaving the user no
            // other way to open it.
            this.IsNodeExpanded = true;
            this._tabs = new ObservableCollection<RibbonTabDataModel>();
            // Child_CollectionChanged is run whenever tabs are added or removed.
            this._tabs.CollectionChanged += new NotifyCollectionChangedEventHandler(Child_CollectionChanged);
        }
        #endregion //Constructor

        #region Base class overrides

        public override void SetDefaultVisibility()
        {
            base.SetDefaultVisibility();
            // The rename and delete buttons are hidden for tab groups, on top of the base
            // defaults.
            this.RenameButtonVisibility = Visibility.Collapsed;
            this.DeleteButtonVisibility = Visibility.Collapsed;
        }

        #endregion //Base class overrides
    }
    #endregion //RibbonTabGroupDataModel
}
