using System.Linq;
using System.Windows;

namespace Infragistics.Controls.Menus
{
	#region TargetType

	/// <summary>
	/// Describes the behavior of the <see cref="QatPlaceholderTool"/> when its <see cref="QatPlaceholderTool.TargetId"/> is encountered in the Ribbon tree on load.
	/// </summary>
	public enum QatPlaceholderToolType
	{
		/// <summary>
		/// The Targeted tool is transposed to the QAT.
		/// </summary>
		Tool,
	}

    #endregion  // TargetType
    
    /// <summary>
    /// Container deriving from <see cref="DependencyObject"/> used to target ribbon controls in specific Groups for replication in the QAT.
    /// </summary>
    /// <remarks>
    /// <p class="body">By placing this container inside of a <see cref="XamRibbonGroup"/>, the <see cref="XamRibbon"/> will seek out the <see cref="TargetId"/>
    /// and <see cref="TargetType"/> that this instance has designated and place that instance in the QAT so it may be made accessible to the user at all times.</p>
    /// </remarks>
    public class QatPlaceholderTool : DependencyObjectNotifier
    {
		#region Members

        #region TargetId

        /// <summary>
		/// Identifies the <see cref="TargetId"/> dependency property
		/// </summary>
		/// <seealso cref="TargetId"/>
		public static readonly DependencyProperty TargetIdProperty = DependencyProperty.Register("TargetId",
			typeof(string), typeof(QatPlaceholderTool), new PropertyMetadata(TargetIdChanged));
        
        #endregion  // TargetID

        #region TargetType

        /// <summary>
		/// Identifies the <see cref="TargetType"/> dependency property
		/// </summary>
		/// <seealso cref="TargetType"/>
		public static readonly DependencyProperty TargetTypeProperty = DependencyProperty.Register("TargetType",
            typeof(QatPlaceholderToolType), typeof(QatPlaceholderTool), new PropertyMetadata(QatPlaceholderToolType.Tool, TargetTypeChanged));

        #endregion  // TargetType

        #endregion  // Members

        #region Constructor/Initialization

        /// <summary>
        /// Creates a new instance of the <see cref="QatPlaceholderTool"/> class.
        /// </summary>
        public QatPlaceholderTool()
        {
        }
        #endregion  Constructor/Initialization

        #region Properties

        #region Public Properties

        #region TargetId

        /// <summary>
        /// Gets or sets the Id of the <see cref="RibbonTool"/> that this instance should target for replication in the QAT.
        /// </summary>
        /// <seealso cref="TargetIdProperty"/>
        /// <seealso cref="RibbonTool"/>
        public string TargetId
        {
            // No default is registered, so it is null until set.
            get { return (string)this.GetValue(TargetIdProperty); }
            set { this.SetValue(TargetIdProperty, value); }
        }

        /// <summary>
        /// Changes are not acted on here; the target is resolved elsewhere, and Tool holds the
        /// result.
        /// </summary>
        private static void TargetIdChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
        }

        #endregion  // TargetId

        #region TargetType

        /// <summary>
        /// Gets or sets the type of the item that the <see cref="TargetId"/> should designate within the Ribbon.
        /// </summary>
        /// <seealso cref="TargetTypeProperty"/>
        /// <seealso cref="RibbonTool"/>
        /// <seealso cref="RibbonToolContainer"/>
        public QatPlaceholderToolType TargetType
        {
            get { return (QatPlaceholderToolType)this.GetValue(TargetTypeProperty); }
            set { this.SetValue(TargetTypeProperty, value); }
        }

        /// <summary>
        /// Intentionally empty, like TargetIdChanged.
        /// </summary>
        private static void TargetTypeChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {

        }

        #endregion  // TargetType

        #endregion  // Public Properties

        #region Internal Properties

        #region Tool

        /// <summary>
		/// Returns the reference to the tool instance that should be in the QAT. This is only available after InitializeRibbonTools has been run.
		/// </summary>
		/// <seealso cref="RibbonTool"/>
		internal RibbonTool Tool { get; set; }

        #endregion  // Tool

        #region Group

        /// <summary>
		/// Returns the Group that this container resides in.
		/// </summary>
		internal XamRibbonGroup Group { get; set; }

        #endregion  // Group

        #endregion  // Internal Properties

        #endregion  // Properties
    }
}
