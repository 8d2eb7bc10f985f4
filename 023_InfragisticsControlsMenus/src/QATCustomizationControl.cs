using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Markup;
using System.Windows.Media;
using System.Windows.Media.Animation;
using Infragistics.Controls.Interactions;
using Infragistics.Controls.Menus;
using Infragistics.Controls.Menus.Primitives;
using System.IO.IsolatedStorage;
using System.Xml.Linq;
using System.Xml;
using System.Security;
using System.Collections.ObjectModel;
using Infragistics.Collections;
using System.Windows.Input;
using Infragistics.Controls.Menus.CompatControls;
using System.Windows.Threading;
using System.Windows.Interop;
using System.Windows.Media;
using System.Collections.ObjectModel;
using System.Windows.Controls.Primitives;
using System.Windows.Controls;
using System.Xml.Linq;
namespace Infragistics.Controls.Menus
{
    #region Customization Control
    /// <summary>
    /// <see cref="CustomizationControlBase"/> used to customize the layout of the <see cref="QuickAccessToolbar"/>.
    /// </summary>
    /// <remarks>
    /// <para class="body">The control lists the tools and groups of the <see cref="QuickAccessToolbar"/> and lets the end user add, remove, import, export and revert them, and choose whether the toolbar is shown above or below the ribbon.</para>
    /// </remarks>
    /// <seealso cref="QuickAccessToolbar.Tools"/>
    /// <seealso cref="QuickAccessToolbar"/>
    [TemplatePart(Name = "PART_TreeContainer", Type = typeof(XamDataTree))]
    [TemplateVisualState(Name = "QATLocationRibbon", GroupName = "QATLocation")]
    [TemplateVisualState(Name = "QATLocationToolbar", GroupName = "QATLocation")]
    public class QATCustomizationControl : CustomizationControlBase
    {
        #region Members

        /// <summary>
        /// This is null until the template is applied, or when the template has no
        /// "chkShowBelowRibbon" part, so every use of it checks for null first.
        /// </summary>
        private CheckBox _chkShowBelowRibbon;

        #endregion //Members

        #region Properties

        #region Public Properties
        /// <summary>
        /// Gets or sets <see cref="QATItemDataModel"/>s. This will populate the Items in the QATCustomizationControl displayed.
        /// </summary>
        protected ObservableCollection<QATItemDataModel> QATVisualized { get; set; }

        #endregion //Public Properties

        #region Internal Properties
        /// <summary>
        /// This holds the snapshot that RevertLayout copies from; if it is never set, calling
        /// RevertLayout will throw.
        /// </summary>
        internal ObservableCollection<QATItemDataModel> InitialQATVisualized { get; set; }
        #endregion //Internal Properties

        #endregion //Properties

        #region Constructor
        /// <summary>
        /// Initializes a new instance of the <see cref="QATCustomizationControl"/> class.
        /// </summary>
        public QATCustomizationControl()
        {
            this.DefaultStyleKey = typeof(QATCustomizationControl);
            this.QATVisualized = new ObservableCollection<QATItemDataModel>();
        }
        #endregion //Constructor

        #region Base class overrides

        #region SupportsCommand
        /// <summary>
        /// Checks if the specified command is supported
        /// </summary>
        /// <param name="command">Command to check</param>
        /// <returns>Always true.</returns>
        public override bool SupportsCommand(ICommand command)
        {
            return true;
        }

        #endregion //SupportsCommand
        #region GetParameter
        /// <summary>
        /// Gets the parameter that should be passed to the target of the command being invoked.
        /// </summary>
        /// <param name="source">Command source</param>
        /// <returns>Command parameter</returns>
        public override object GetParameter(CommandSource source)
        {
            return this;
        }
        #endregion //GetParameter

        #region OnApplyTemplate

        /// <summary>
        /// Invoked whenever application code or internal processes (such as a rebuilding layout pass) call <see cref="M:System.Windows.Controls.Control.ApplyTemplate"/>. In simplest terms, this means the method is called just before a UI element displays in an application. For more information, see Remarks.
        /// </summary>
        /// <remarks>
        /// <para class="body">
        ///  OnApplyTemplate locates the checkbox that decides whether the toolbar is shown below the ribbon and then calls <see cref="InitializeDisplay"/>.
        /// </para>
        /// </remarks>
        public override void OnApplyTemplate()
        {
            base.OnApplyTemplate();            
            // A template without this part still works; the above or below ribbon choice is then
            // neither shown nor read.
            _chkShowBelowRibbon = this.GetTemplateChild("chkShowBelowRibbon") as CheckBox;
            this.InitializeDisplay();
        }

        #endregion //OnApplyTemplate

        #region InitializeDisplay
        /// <summary>
        /// Initializes the visible portion of the object.
        /// </summary>
        public override void InitializeDisplay()
        {
            //Establish the base behavior
            base.InitializeDisplay();

            // The models are rebuilt from the toolbar's current tools each time, so any unapplied
            // edits in the list are thrown away.
            this.QATVisualized = CreateVisualModels(this.XamRibbon);

            if (this.TreeRibbonVisualized != null)
                this.TreeRibbonVisualized.ItemsSource = this.QATVisualized;
            // The checkbox is only ever set to checked here, never cleared, so it relies on its
            // default or template state when the toolbar is above the ribbon.
            if (this.XamRibbon.QuickAccessToolbarLocation == QuickAccessToolbarLocation.BelowRibbon && _chkShowBelowRibbon != null)
            {
                _chkShowBelowRibbon.IsChecked = true;
            }
        }
        #endregion //InitializeDisplay

        #region MoveRibbonItemToLayout
        /// <summary>
        /// Adds the active node of the ribbon layout tree to the <see cref="QATVisualized"/> collection, unless it is already there.
        /// </summary>
        protected override void MoveRibbonItemToLayout()
        {
            // This returns quietly when no tree node is active, so the add button does nothing
            // instead of throwing.
            XamDataTreeNode selectedNode = this.TreeRibbonLayout.ActiveNode;

            //If there is no selected node, return
            if (selectedNode == null)
                return;

            RibbonBaseDataModel parentModel = selectedNode.Data as RibbonBaseDataModel;
            parentModel.SetDefaultVisibility();

            if (parentModel != null)
            {
                // A group or tool that is already in the list is skipped, so the toolbar never
                // holds two placeholders for the same item.
                if (this.FindItemInQATVisualized(parentModel) != null)
                    return;

                // Tab and tab group models are not group or tool models, so this gives null and
                // nothing is added for them.
                QATItemDataModel model = CreateQATNode(parentModel);

                //If we created successfully, add, else we will not
                if (model != null)
                    this.QATVisualized.Add(model);
            }
        }

        #endregion //MoveRibbonItemToLayout

        #region ApplyNewLayout
        /// <summary>
        /// Applies the <see cref="QATItemDataModel"/>s in <see cref="QATVisualized"/> to the <see cref="XamRibbon.QuickAccessToolbar"/> <see cref="QatPlaceholderTool"/>s. 
        /// </summary>
        public override void ApplyNewLayout()
        {
            // This method clears the toolbar and rebuilds it from the list, so the list becomes
            // the only record of the layout.
            QuickAccessToolbar toolbar = this.XamRibbon.QuickAccessToolbar;

            //Clear the QAT tools, and clean their bindings
            foreach (QatPlaceholderTool oldTool in toolbar.Tools)
            {
                // The back reference from the group or tool to its old placeholder is cleared
                // first, so it does not keep pointing at a placeholder that has been removed.
                if (oldTool.TargetType == QatPlaceholderToolType.RibbonGroup)
                    oldTool.Group.QATTool = null;
                else
                    oldTool.Tool.QATTool = null;
            }
            toolbar.Tools.Clear();


            QatPlaceholderTool placeHolder;
            //Add the visible items
            foreach (QATItemDataModel model in this.QATVisualized)
            {
                // A model with neither a RibbonTool nor a group gives null and is dropped; for
                // example, a GalleryTool model that is not a RibbonTool.
                placeHolder = CreateQATPlaceHolder(model);
                if (placeHolder != null)
                    toolbar.Tools.Add(placeHolder);

            }
            // IsChecked is a nullable bool, and .Value throws when the checkbox is in the
            // indeterminate state.
            if (_chkShowBelowRibbon != null && _chkShowBelowRibbon.IsChecked.Value == true)
            {
                this.XamRibbon.QuickAccessToolbarLocation = QuickAccessToolbarLocation.BelowRibbon;
            }
            else
            {
                this.XamRibbon.QuickAccessToolbarLocation = QuickAccessToolbarLocation.AboveRibbon;
            }

            // This runs only after the tool list and the location are both final, so the toolbar
            // is made consistent in a single pass.
            toolbar.EnsureQATTools();

        }
        #endregion //ApplyNewLayout

        #region RemoveNode
        /// <summary>
        /// Removes the <see cref="XamDataTreeNode"/> from the <see cref="QATVisualized"/> collection of this control.
        /// </summary>
        public override void RemoveNode(XamDataTreeNode node)
        {
            // Nodes whose data is not a QAT item model are ignored.
            QATItemDataModel model = node.Data as QATItemDataModel;
            if (model != null)
                this.QATVisualized.Remove(model);
        }
        #endregion //RemoveNode

        #region RevertLayout
        /// <summary>
        /// Resets the <see cref="QATVisualized"/> collection to copies of the initially captured <see cref="QATItemDataModel"/>s. 
        /// </summary>
        public override void RevertLayout()
        {
            //Clear the visualized collection on the customization UI object
            this.QATVisualized.Clear();

            //Add the visible items, create clones of theses models that are on the visual customization object.
            foreach (QATItemDataModel model in this.InitialQATVisualized)
               this.QATVisualized.Add(CloneQatDataModel(model));

            // Without the tree, only the data list is reset; a later EnsureTreeContent binds it
            // when the tree appears.
            if (this.TreeRibbonVisualized == null)        
                return;
            
            this.TreeRibbonVisualized.ItemsSource = this.QATVisualized;
        }

        #endregion //RevertLayout

        #region ImportRequested
        /// <summary>
        /// Replaces the <see cref="QATVisualized"/> items with the items read from the imported layout Xml, when its ContentType is Qat.
        /// </summary>
        /// <param name="node">XElement</param>        
        public override void ImportRequested(XElement node)
        {
            //If the Items are not from a Qat. Return
            if (TryReadAttribute(node, "ContentType") != "Qat")
                return;

            // The entries are checked against the live ribbon by id, so any entry whose group or
            // tool no longer exists is dropped here.
            ObservableCollection<QATItemDataModel> models = CreateVisualModelsFromXml(node);

            //Reset the visualized items to the Items from the Xml file
            this.QATVisualized = models;
            // The property now refers to a new collection, so the tree must be bound again or it
            // keeps showing the old one.
            if (this.TreeRibbonVisualized != null)
                this.TreeRibbonVisualized.ItemsSource = this.QATVisualized;
        }

        #endregion //ImportRequested

        #region ExportRequested
        /// <summary>
        /// Called when the user has chosen to export the Customization Layout to Xml.
        /// </summary>
        /// <returns>XElement. This entire element will be converted into a string and saved to export as an xml file.</returns>
        public override XElement ExportRequested()
        {
            // The argument false is passed to CreateContainerXml, which builds the container
            // element; each entry is then added as a child in list order, and import reads them
            // back in that same order.
            XElement qat = CreateContainerXml(false);

            XElement entry;


            foreach (QATItemDataModel model in this.QATVisualized)
            {
                // This reads ImageSource; a model with a null image is written with an empty image.
                entry = CreateQATNodeXml(model);
                qat.Add(entry);
            }

            return qat;
        }

        #endregion //ExportRequested

        #region EnsureTreeContent
        /// <summary>
        /// Ensures that the contents of the tree controls are set.
        /// </summary>
        internal override void EnsureTreeContent()
        {
            base.EnsureTreeContent();
            if (this.TreeRibbonVisualized == null)            
                return;
            
            this.TreeRibbonVisualized.ItemsSource = this.QATVisualized;
        }
        #endregion //EnsureTreeContent
        #endregion //Base class overrides

        #region Private Methods

        /// <summary>
        /// The clone shares the same Group and Tool instances, so reverting restores the list of
        /// entries but not the state of those ribbon objects.
        /// </summary>
        private QATItemDataModel CloneQatDataModel(QATItemDataModel qatItem)
        {
            return new QATItemDataModel
            {
                MenuHeader = qatItem.MenuHeader,
                MenuType = qatItem.MenuType,
                ImageSource = qatItem.ImageSource,
                IsVisible = qatItem.IsVisible,
                Group = qatItem.Group,
                Tool = qatItem.Tool,
                GeneratedId = qatItem.GeneratedId
            };
        }

        private static QATItemDataModel CreateQATNode(QatPlaceholderTool qatTool)
        {
            // A placeholder whose target is not set gives null, and CreateVisualModels adds that
            // null to the list without checking.
            if (qatTool.TargetType == QatPlaceholderToolType.RibbonGroup && qatTool.Group != null)
            {
                RibbonGroupDataModel groupNode = CustomizationControlBase.CreateGroupNode(qatTool.Group);
                return CreateQATNode(groupNode);
            }
            else if (qatTool.TargetType == QatPlaceholderToolType.Tool && qatTool.Tool != null)
            {
                RibbonToolDataModel toolNode = CustomizationControlBase.CreateToolNode(qatTool.Tool);
                return CreateQATNode(toolNode);
            }
            return null;
        }

        private static QATItemDataModel CreateQATNode(RibbonBaseDataModel model)
        {
            RibbonGroupDataModel modelGroup = model as RibbonGroupDataModel;
            if (modelGroup != null)
            {
                // The group instance is dereferenced for its id, so a group model must always have
                // RibbonGroupInstance set.
                return new QATItemDataModel
                {
                    MenuHeader = modelGroup.MenuHeader,
                    MenuType = modelGroup.MenuType,
                    ImageSource = modelGroup.ImageSource,
                    IsVisible = modelGroup.IsVisible,
                    Group = modelGroup.RibbonGroupInstance,
                    GeneratedId = modelGroup.RibbonGroupInstance.GeneratedId
                };
            }

            RibbonToolDataModel modelTool = model as RibbonToolDataModel;
            if (modelTool != null)
            {
                return new QATItemDataModel
                {
                    MenuHeader = modelTool.MenuHeader,
                    MenuType = modelTool.MenuType,
                    ImageSource = modelTool.ImageSource,
                    IsVisible = modelTool.IsVisible,
                    Tool = modelTool.RibbonToolInstance,
                    GeneratedId = modelTool.GeneratedToolId
                };
            }
            return null;
        }

        /// <summary>
        /// Header, Id, Type, visibility and image all go into attributes, because
        /// CreateQatNodeFromXml reads only attributes back.
        /// </summary>
        private XElement CreateQATNodeXml(QATItemDataModel qatItem)
        {
            XElement qatEntry = new XElement("QATEntry");
            qatEntry.SetAttributeValue("Header", qatItem.MenuHeader);
            qatEntry.SetAttributeValue("Id", qatItem.GeneratedId);
            qatEntry.SetAttributeValue("Type", qatItem.MenuType);
            qatEntry.SetAttributeValue("IsVisible", qatItem.IsVisible);
            qatEntry.SetAttributeValue("Image", qatItem.ImageSource != null ? qatItem.ImageSource.OriginalString : string.Empty);
            // This records whether the image path was absolute, so import can rebuild the Uri with
            // the same kind.
            qatEntry.SetAttributeValue("ImageKind", qatItem.ImageSource != null && qatItem.ImageSource.IsAbsoluteUri);

            return qatEntry;
        }

        private ObservableCollection<QATItemDataModel> CreateVisualModelsFromXml(XElement qatItemsXml)
        {
            ObservableCollection<QATItemDataModel> models = new ObservableCollection<QATItemDataModel>();

            XElement node;
            QATItemDataModel model;
            foreach (XNode item in qatItemsXml.Nodes())
            {
                // The cast expects every child node to be an element; comments or text nodes in
                // the imported XML will throw here.
                node = (XElement)item;
                model = CreateQatNodeFromXml(node);

                //Add the model if create succeeded.
                if (model != null)
                    models.Add(model);

            }

            return models;
        }

        private QATItemDataModel CreateQatNodeFromXml(XElement qatXml)
        {
            QATItemDataModel item = new QATItemDataModel();

            int id;
            // A missing or malformed id parses to 0, and the lookup by generated id then decides
            // whether the entry is kept.
            int.TryParse(TryReadAttribute(qatXml, "Id"), out id);
            item.MenuHeader = TryReadAttribute(qatXml, "Header");

            MenuItemTypes type;
            // If the type fails to parse, it becomes the enum's default value, which is then
            // checked by the filter below like any other type.
            Enum.TryParse<MenuItemTypes>(TryReadAttribute(qatXml, "Type"), out type);

            //Only the following types are viable to be in the Qat. Filter out by type.
            if (type == MenuItemTypes.ContextualTabGroup ||
                type == MenuItemTypes.MainTabGroup ||
                type == MenuItemTypes.Tab)
            {
                return null;
            }

            item.MenuType = type;



            if (item.MenuType == MenuItemTypes.Group)
            {
                // Groups are matched only by the generated id, so a layout only lines up with
                // ribbons that generate the same ids.
                XamRibbonGroup group = this.XamRibbon.FindGroupByGeneratedId(id);
                //If the group was not find on the ribbon, do not create a viewable item
                if (group == null)
                    return null;
                
                item.Group = group;
                item.GeneratedId = id;
            }
            else
            {
                IRibbonGroupItem tool = this.XamRibbon.FindToolByGeneratedId(id);
                //If the tool was not find on the ribbon, do not create a viewable item
                if (tool == null)
                    return null;

                item.Tool = tool;
                // The id is taken from the tool that was found rather than from the XML, so the
                // model carries the ribbon's own value.
                item.GeneratedId = XamRibbon.GetIdOnTool(tool);
            }

            string imageUrl = TryReadAttribute(qatXml, "Image");
            // This calls ToLower on the attribute value, so it assumes TryReadAttribute never
            // returns null for a missing attribute.
            bool urlKind = TryReadAttribute(qatXml, "ImageKind").ToLower() == "true" ? true : false;
            if (!string.IsNullOrEmpty(imageUrl))
            {
                //If the ImageUrl is absolute.
                if (urlKind == true)
                    item.ImageSource = new Uri(imageUrl, UriKind.Absolute);
                else
                    item.ImageSource = new Uri(imageUrl, UriKind.Relative);
            }

            // Any value other than "true", ignoring case, loads the entry as not visible.
            item.IsVisible = TryReadAttribute(qatXml, "IsVisible").ToLower() == "true" ? true : false;
            return item;
        }

        /// <summary>
        /// The Tool target is tried first, so a model that has both a Tool and a Group becomes a
        /// tool placeholder.
        /// </summary>
        private static QatPlaceholderTool CreateQATPlaceHolder(QATItemDataModel model)
        {
            QatPlaceholderTool tool = new QatPlaceholderTool();

            if (model.Tool != null)
            {
                RibbonTool qtool = model.Tool as RibbonTool;
                if (qtool != null)
                {
                    tool.Tool = qtool;
                    qtool.QATTool = tool;
                    tool.TargetType = QatPlaceholderToolType.Tool;
                    return tool;
                }
            }

            if (model.Group != null)
            {
                tool.Group = model.Group;
                tool.Group.QATTool = tool;
                // The group takes the model's image as its small image, so the toolbar shows the
                // image that was picked or imported.
                tool.Group.SmallImage = model.ImageSource;
                tool.TargetType = QatPlaceholderToolType.RibbonGroup;
                return tool;
            }

            return null;

        }

        /// <summary>
        /// Items are matched by the ribbon instance they point to, not by header or id.
        /// </summary>
        private QATItemDataModel FindItemInQATVisualized(RibbonBaseDataModel model)
        {
            RibbonGroupDataModel group = model as RibbonGroupDataModel;

            if (group != null)
            {
                return this.QATVisualized.Where(i => i.Group == group.RibbonGroupInstance).FirstOrDefault();
            }

            RibbonToolDataModel tool = model as RibbonToolDataModel;

            if (tool != null)
            {
                return this.QATVisualized.Where(i => i.Tool == tool.RibbonToolInstance).FirstOrDefault();
            }
            return null;
        }

        internal static ObservableCollection<QATItemDataModel> CreateVisualModels(XamRibbon ribbon)
        {
            ObservableCollection<QATItemDataModel> items = new ObservableCollection<QATItemDataModel>();
            foreach (QatPlaceholderTool qatTools in ribbon.QuickAccessToolbar.Tools)
            {
                items.Add(QATCustomizationControl.CreateQATNode(qatTools));
            }

            return items;
        }
        #endregion //Private Methods
    }
    #endregion //Customization Control
}
