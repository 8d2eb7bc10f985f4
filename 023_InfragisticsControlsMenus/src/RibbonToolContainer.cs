using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Windows.Controls;
using System.Windows.Markup;

namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// XamRibbon tool container.
    /// </summary>
    /// <remarks> Abstract base for tool collections such as the <see cref="HorizontalRibbonToolContainer"/> used inside of a <see cref="XamRibbonGroup"/>.</remarks>
    [ContentProperty("Tools")]    
    public abstract class RibbonToolContainer 
        : DependencyObjectNotifier, IRibbonGroupItem, IProvideRibbonTools
    {
        #region Members

        /// <summary>
        /// Created on first read of Tools so an unused container allocates no collection; always
        /// reach it through the property, never this field.
        /// </summary>
        private ObservableCollection<IRibbonGroupItem> _tools;
        #endregion  // Members

        #region Constructor/Initialization

        /// <summary>
        /// Creates a new instance of the <see cref="RibbonToolContainer"/> class.
        /// </summary>
        public RibbonToolContainer()
        {
            // -1 marks a container that has not been given a generated id yet.
            this.GeneratedId = -1;
        }

        #endregion  // Constructor/Initialization        

        #region Base class overrides

        #region ResolvePanel

        /// <summary>
        /// Resolves the panel type used to display items in the <see cref="Tools"/> collection.
        /// </summary>
        /// <returns>An instance of the panel control.</returns>
        protected internal abstract Panel ResolvePanel();

        #endregion  // ResolvePanel

        #endregion  // Base class overrides

        #region Properties

        #region Public Properties

        #region Tools

        /// <summary>
        /// Gets the tools contained in the <see cref="RibbonToolContainer"/>.
        /// </summary>
        /// <seealso cref="IRibbonGroupItem"/>
        /// <seealso cref="RibbonTool"/>
        public ObservableCollection<IRibbonGroupItem> Tools
        {
            // Lazy creation here is what attaches the change handler, so the handler is wired
            // exactly once, on the single collection instance.
            get 
            {
                if (this._tools == null)
                {
                    this._tools = new ObservableCollection<IRibbonGroupItem>();
                    this._tools.CollectionChanged += new NotifyCollectionChangedEventHandler(Tools_CollectionChanged);
                }

                return this._tools;
            }
        }

        /// <summary>
        /// Receives every add, remove and reset on Tools but currently reacts to none of them.
        /// </summary>
        void Tools_CollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
        }

        #endregion  // Tools

        #region Group
        
        /// <summary>
		/// Returns the <see cref="XamRibbonGroup"/> that the <see cref="RibbonToolContainer"/> is in, if any.
		/// </summary>
		/// <seealso cref="XamRibbonGroup"/>
		public XamRibbonGroup Group { get; protected internal set; }

		#endregion // Group       

        #region ItemType

        /// <summary>
        /// Gets the type of the item, which is always a container.
        /// </summary>
        public RibbonGroupItemType ItemType
        {
            // Fixed, so callers can tell a container from a tool without a type test.
            get { return RibbonGroupItemType.Container; }
        }

        #endregion  // ItemType        

        #endregion  // Public Properties

        #region Internal Properties

        #region GeneratedId

        /// <summary>
        /// Starts at -1 from the constructor.
        /// </summary>
        internal int GeneratedId { get; set; }

        #endregion  //GeneratedId

        #region Ribbon

        /// <summary>
        /// Explicit implementation, so the ribbon is reachable only through IRibbonGroupItem, not
        /// as a public member of the container.
        /// </summary>
        XamRibbon IRibbonGroupItem.Ribbon { get; set; }

        #endregion  // Ribbon

        #region Id

        string IRibbonGroupItem.Id
        {
            // A container has no Id of its own; always null, so lookups by Id never match a
            // container.
            get { return null; }
        }

        #endregion  // Id

        #endregion  // Internal Properties

        #endregion  // Properties
    }
}
