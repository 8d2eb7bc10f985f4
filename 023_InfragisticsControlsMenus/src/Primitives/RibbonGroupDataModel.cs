using System.Collections.ObjectModel;
using System.Windows;
using System.Collections.Specialized;
namespace Infragistics.Controls.Menus.Primitives
{
    #region RibbonGroupDataModel
    /// <summary>
    /// UI Model that is the data item added to the <see cref="ObservableCollection<RibbonBaseDataModel>"/> that is bound to the <see cref="XamTreeControlRibbonTabCollection"/> of the 
    /// <see cref="CustomizationControlBase"/>.
    /// </summary>
    public class RibbonGroupDataModel : RibbonBaseDataModel
    {
        #region Members
        /// <summary>
        /// The collection is created once, with its change handler attached in the constructor.
        /// </summary>
        private ObservableCollection<RibbonToolDataModel> _tools;
        #endregion //Members

        #region Properties

        #region Public

        /// <summary>
        /// Gets or sets a <see cref="XamRibbonGroup"/> that is the visualized element of this <see cref="RibbonGroupDataModel"/>.
        /// </summary>
        public XamRibbonGroup RibbonGroupInstance { get; set; }

        /// <summary>
        /// Gets or sets a <see cref="bool"/> indicating whether the <see cref="RibbonGroupDataModel"/> is an indicator to the end user that he/she can create a new <see cref="RibbonTabGroupDataModel"/>
        /// </summary>
        public bool IsCreateNewGroupPlaceHolder { get; set; }

        #region ExpansionIndicatorVisibility
        /// <summary>
        /// Gets the Visibility of the TreeViewItemExpander.
        /// </summary>
        public override Visibility ExpansionIndicatorVisibility
        {
            get
            {
                // A group with no tools shows no expander.
                if (this.Tools.Count > 0)
                    return Visibility.Visible;
                else
                    return Visibility.Collapsed;
            }
        }

        #endregion //ExpansionIndicatorVisibility
        /// <summary>
        /// Gets or Sets the <see cref="ObservableCollection<RibbonToolDataModel>"/> that represents the <see cref="RibbonTool"/> s contained within the <see cref="RibbonGroup"/> whose <see cref="RibbonGroupDataModel"/> this instance represents.
        /// </summary>
        public ObservableCollection<RibbonToolDataModel> Tools
        {
            get { return _tools; }
        }
        #endregion //Public

        #endregion //Properties

        #region Constructor
        /// <summary>
        /// Initializes a new instance of the <see cref="RibbonGroupDataModel"/> class.
        /// </summary>
        public RibbonGroupDataModel()
            : base()
        {
            this._tools = new ObservableCollection<RibbonToolDataModel>();
            this._tools.CollectionChanged += new NotifyCollectionChangedEventHandler(Child_CollectionChanged);
        }
        #endregion //Constructor
    }
    #endregion //RibbonGroupDataModel
}
