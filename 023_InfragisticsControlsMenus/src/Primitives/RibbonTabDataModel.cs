using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.Windows;

namespace Infragistics.Controls.Menus.Primitives
{
    #region RibbonTabDataModel
    /// <summary>
    /// UI Model that is the data item added to the <see cref="ObservableCollection<RibbonBaseDataModel>"/> that is bound to the <see cref="XamTreeControlRibbonTabCollection"/> of the 
    /// <see cref="CustomizationControlBase"/>.
    /// </summary>
    public class RibbonTabDataModel : RibbonBaseDataModel
    {
        #region Members
        /// <summary>
        /// The collection is created once, so the handler attached in the constructor covers every
        /// change to the groups.
        /// </summary>
        private ObservableCollection<RibbonGroupDataModel> _groups;
        #endregion //Members

        #region Properties

        #region Public

        /// <summary>
        /// Gets or sets a <see cref="XamRibbonTabItem"/> that is the visualized element of this <see cref="RibbonTabDataModel"/>.
        /// </summary>
        public XamRibbonTabItem RibbonTabInstance { get; set; }

        /// <summary>
        /// Gets and Sets a <see cref="bool"/> indicating if this <see cref="RibbonTabDataModel"/> belongs to a <see cref="RibbonTabGroupDataModel"/>
        /// </summary>
        public bool IsHostedInContextualTabGroup { get; set; }

        /// <summary>
        /// Gets or Sets the <see cref="ObservableCollection<RibbonGroupDataModel>"/> that represents the collection of <see cref="RibbonGroup"/> s
        /// </summary>
        public ObservableCollection<RibbonGroupDataModel> Groups
        {
            get { return _groups; }
        }

        #region IsVisible
        /// <summary>
        /// Gets or sets a value that determines whether the item is visible on the parent <see cref="XamRibbon"/>.
        /// </summary>
        /// <seealso cref="RibbonGroupDataModel"/>
        /// <seealso cref="RibbonTabGroupDataModel"/>
        /// <seealso cref="RibbonToolDataModel"/>
        /// <seealso cref="XamRibbon"/>
        public override bool IsVisible
        {
            //Get:Default behavior
            get { return base.IsVisible; }
            //Set: If true, hide the HiddenButton and show the VisibilityButton
            set
            {
                // The two buttons are always set opposite to each other, so exactly one of them
                // shows at a time.
                if (value == true)
                {
                    this.HiddenButtonVisibility = System.Windows.Visibility.Collapsed;
                    this.VisibilityButtonVisibility = System.Windows.Visibility.Visible;
                }
                else
                {
                    this.HiddenButtonVisibility = System.Windows.Visibility.Visible;
                    this.VisibilityButtonVisibility = System.Windows.Visibility.Collapsed;
                }
                // The buttons are updated before the base value is stored, so both are already
                // correct by the time the base class reacts to the change.
                base.IsVisible = value;
            }
        }

        #endregion //IsVisible
        #region ExpansionIndicatorVisibility
        /// <summary>
        /// Gets the Visibility of the TreeViewItemExpander.
        /// </summary>
        public override Visibility ExpansionIndicatorVisibility
        {
            get
            {
                // The expander shows only while the tab has at least one group; an empty tab has
                // no expander.
                if (this.Groups.Count > 0)
                    return Visibility.Visible;
                else
                    return Visibility.Collapsed;
            }
        }

        #endregion //ExpansionIndicatorVisibility

        #endregion //Public

        #endregion //Properties

        #region Constructor
        /// <summary>
        /// Initializes a new instance of the <see cref="RibbonTabDataModel"/> class.
        /// </summary>
        public RibbonTabDataModel()
            : base()
        {
            this._groups = new ObservableCollection<RibbonGroupDataModel>();
            this._groups.CollectionChanged += new NotifyCollectionChangedEventHandler(Child_CollectionChanged);
            // Tabs are assumed not to be inside a contextual tab group unless the caller sets
            // this.
            this.IsHostedInContextualTabGroup = false;
        }
        #endregion //Constructor
        #region Base class overrides

        #region SetDefaultVisibility

        public override void SetDefaultVisibility()
        {
            base.SetDefaultVisibility();
            // The visibility button is shown by default on tabs.
            this.VisibilityButtonVisibility = Visibility.Visible;
        }

        #endregion //SetDefaultVisibility

        #endregion //Base class overrides
    }
    #endregion //RibbonTabDataModel
}
