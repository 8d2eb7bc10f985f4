/*
 * Lets an end user reshape a ribbon by editing a tree of data models, then writes the result back
 * onto the ribbon. InitializeDisplay builds RibbonVisualized from the live ribbon's main and
 * contextual tabs. A combo box from the template filters which tab group models the visualized
 * tree shows. Drag and drop and the add, rename, hide and remove commands change only those
 * models; ApplyNewLayout then merges them into the ribbon's collections level by level, from tab
 * groups down to tools. The same models can be saved as nested TabGroup, Tab, Group and Tool
 * elements and rebuilt from them, with plain tools found again by generated id and containers,
 * tabs and groups created anew.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Ink;
using System.Windows.Media;
using System.Windows.Media.Animation;
using System.Collections.ObjectModel;
using System.Xml.Linq;
using System.Windows.Input;
using System.Resources;
using Infragistics.Controls.Menus;
using Infragistics.Controls.Menus.Primitives;
using System.Windows.Controls.Primitives;


namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// Represents a UI Element that is hosted by the xamRibbon CustomizationControl and provides visualization and layout customization services for the xamRibbon
    /// </summary>
    public class RibbonCustomizationControl : CustomizationControlBase
    {

		#region Members

        /// <summary>
        /// Template part named cmbRibbonGroups that chooses which tab groups the visualized tree
        /// shows; it stays null when the template lacks that part, and RebindVisualModelsToTree
        /// then does nothing.
        /// </summary>
        private ComboBox _cmbRibbonGroups;
        #endregion

		#region Properties

        #region Internal

        #region RibbonVisualized
        /// <summary>
        /// Gets or sets an ObservableCollection of RibbonTabGroupDataModel that represent the visual representation of all elements hosted within the xamRibbon.
        /// </summary>
        internal ObservableCollection<RibbonTabGroupDataModel> RibbonVisualized
        {
            // Replaced wholesale by InitializeDisplay and ImportRequested, and cleared and
            // refilled in place by RevertLayout; the tree's ItemsSource is a LINQ query over
            // whichever collection was current at the last rebind, so each of these paths has to
            // rebind the tree afterwards.
            get;
            set;
        }
        #endregion //RibbonVisualized

        #region InitialRibbonVisualized
        /// <summary>
        /// Gets or sets an ObservableCollection of RibbonTabGroupDataModel that represent the visual representation and layout of the xamRibbon the CustomizationControl was initialized with.
        /// </summary>
        internal ObservableCollection<RibbonTabGroupDataModel> InitialRibbonVisualized
        {
            // Snapshot that RevertLayout copies back from; it is enumerated there, so it must be
            // assigned before a revert is requested.
            get;
            set;
        }
        #endregion  //InitialRibbonVisualized

        #endregion //Internal

		#endregion Properties

		#region Constructor
        /// <summary>
        /// Initializes a new instance of the <see cref="RibbonCustomizationControl"/> class.
        /// </summary>
        public RibbonCustomizationControl()
        {
            this.DefaultStyleKey = typeof(RibbonCustomizationControl);
            //Setting the DefaultStyleKey to the type of this class is sufficient,
            //that identifies the default Style to use when rendering this instance. 

            this.RibbonVisualized = new ObservableCollection<RibbonTabGroupDataModel>();
        }
		#endregion Constructor

		#region Methods

        #region Public

        #region OnApplyTemplate
        /// <summary>
        /// Applies the control template
        /// </summary>
        public override void OnApplyTemplate()
        {
            base.OnApplyTemplate();
            
            // OnApplyTemplate can run more than once, so the handler is detached from the previous
            // combo box first; otherwise an old template's combo would keep triggering rebinds, or
            // the same combo would be subscribed twice.
            if (_cmbRibbonGroups!=null)
            {
                this._cmbRibbonGroups.SelectionChanged -= new SelectionChangedEventHandler(CmbRibbonGroups_SelectionChanged);
            }

            // GetTemplateChild gives null when the template has no part of that name, and the
            // as-cast gives null for a part that is not a ComboBox; both cases leave the combo
            // unused.
            this._cmbRibbonGroups = this.GetTemplateChild("cmbRibbonGroups") as ComboBox;
            if (_cmbRibbonGroups != null)
            {
                this._cmbRibbonGroups.SelectionChanged += new SelectionChangedEventHandler(CmbRibbonGroups_SelectionChanged);
            }
            // Rebuilds the models and fills the combo now that the template part is known, since
            // InitializeDisplay skips the combo while it is null.
            this.InitializeDisplay();
        }
        #endregion OnApplyTemplate


        #region InitializeDisplay
        /// <summary>
        /// Called when the customization control is initialized into a customizable UI element.
        /// </summary>
        public override void InitializeDisplay()
        {
            base.InitializeDisplay();

            // Takes a fresh snapshot of the live ribbon each time, so any edits in
            // RibbonVisualized that were not yet applied are discarded.
            this.RibbonVisualized = CreateVisualModels(this.XamRibbon);
            if (_cmbRibbonGroups != null)
            {
                // Clearing the items also resets the selection, so the SelectedIndex assignment
                // below is always a change and raises SelectionChanged, whose handler binds the
                // tree. The three filter entries get localized names from SRRibbon.
                _cmbRibbonGroups.Items.Clear();

                CustomControlComboBoxItem item = new CustomControlComboBoxItem();
                item.Name = Infragistics.SRRibbon.GetString("ItemType_AllTabs");
                item.ItemType = AvailableItemsType.AllTabs;
                _cmbRibbonGroups.Items.Add(item);

                item = new CustomControlComboBoxItem();
                item.Name = Infragistics.SRRibbon.GetString("ItemType_MainTabs");
                item.ItemType = AvailableItemsType.MainTabs;
                _cmbRibbonGroups.Items.Add(item);

                item = new CustomControlComboBoxItem();
                item.Name = Infragistics.SRRibbon.GetString("ItemType_ContextualTabs");
                item.ItemType = AvailableItemsType.ContextualTabs;
                _cmbRibbonGroups.Items.Add(item);

                // Index 1 is the MainTabs entry, so the tree first shows only the main tab group
                // model and hides contextual groups.
                _cmbRibbonGroups.SelectedIndex = 1;
            }
        }
        #endregion InitializeDisplay


        #region SupportsCommand
        /// <summary>
        /// Called to determine if the command provided by the source parameter is supported by this ICommandSink implementation.
        /// </summary>
        /// <param name="command">The command to query.</param>
        public override bool SupportsCommand(ICommand command)
        {
            // Every command is accepted, whatever it is; GetParameter then gives the command this
            // control as its parameter.
            return true;
        }
        #endregion SupportsCommand


        #region GetParameter
        /// <summary>
        /// Called to retrieve the CommandParameter to handle the sink's command
        /// </summary>
        /// <param name="source">The <see cref="CommandSource"/> that is processing the command</param>
        /// <returns>The command parameter</returns>
        public override object GetParameter(CommandSource source)
        {
            // Command handlers receive the customization control itself, which gives them its
            // models and public methods.
            return this;
        }
        #endregion GetParameter


        #region ApplyNewLayout
        /// <summary>
        /// Applies the layout chosen by the end user to the xamRibbon
        /// </summary>
        public override void ApplyNewLayout()
        {
            // FirstOrDefault yields null when no main tab group model exists, for example after
            // importing XML without one, and MergeRibbonTabGroup then returns without touching the
            // ribbon's main tabs.
            MergeRibbonTabGroup(this.XamRibbon.Tabs, this.RibbonVisualized.Where(tg => tg.MenuType == MenuItemTypes.MainTabGroup).FirstOrDefault());
            // ToList never returns null, so contextual groups are always merged; an empty list
            // removes every contextual tab from the ribbon.
            MergeRibbonContextTabGroups(this.XamRibbon.ContextualTabs, this.RibbonVisualized.Where(tg => tg.MenuType == MenuItemTypes.ContextualTabGroup).ToList());
        }
        #endregion //ApplyNewLayout


        #region RevertLayout
        /// <summary>
        /// Reverts the layout customizations to layout of the xamRibbon at initialization
        /// </summary>
        public override void RevertLayout()
        {
            // The collection is cleared in place rather than replaced, but the tree still needs a
            // rebind because its source is a LINQ query, which raises no change notifications.
            this.RibbonVisualized.Clear();
            // Each snapshot tab group goes through CloneTabGroupNode before it is added, and the
            // snapshot collection itself is only read.
            foreach (RibbonTabGroupDataModel tabGroup in this.InitialRibbonVisualized)
                this.RibbonVisualized.Add(this.CloneTabGroupNode(tabGroup));

            this.RebindVisualModelsToTree();
        }
        #endregion //RevertLayout


        #region ImportRequested
        /// <summary>
        /// Called when the customization control is asked to import a layout
        /// </summary>
        public override void ImportRequested(XElement node)
        {
            //The CustomizationControl simply determines whether it understands the content type specified. At this time, a RibbonCustomizationControl
            //only understands content of the Ribbon type.
            if  (TryReadAttribute(node, "ContentType")=="Ribbon")
            {
                //Create new visual models from the given xml. This method performs all processing to recreate a Ribbon visual model from xml spec.
                ObservableCollection<RibbonTabGroupDataModel> visualModels = this.CreateVisualModelsFromXml(node);
               
                //Replace the existing visual model collection.
                this.RibbonVisualized = visualModels;
                // RibbonVisualized now points at a new collection while the tree's query still
                // enumerates the old one, so the tree must be rebound to show the imported layout.
                this.RebindVisualModelsToTree();
            }
        }
        #endregion //ImportRequested


        #region ExportRequested
        /// <summary>
        /// Called when an export operation is requested of this CustomizationControl.
        /// </summary>
        /// <returns>An XElement that represents a serialized layout of this customization control</returns>
        public override XElement ExportRequested()
        {
            // The container element comes from the base class; one TabGroup child is appended per
            // model in the current order of RibbonVisualized, which CreateVisualModelsFromXml
            // later tells apart by TabType.
            XElement container = this.CreateContainerXml(true);
            foreach (RibbonTabGroupDataModel tabGroup in this.RibbonVisualized)
            {
                XElement newNode = this.CreateTabGroupXml(tabGroup);
                container.Add(newNode);
            }
            return container;
        }
        #endregion //ExportRequested

        #endregion //Public


        #region Internal

        #region EnsureTreeContent
        internal override void EnsureTreeContent()
        {
            base.EnsureTreeContent();
            // After the base class prepares its trees, the visualized tree is bound to
            // RibbonVisualized through the filter currently chosen in the combo.
            this.RebindVisualModelsToTree();
        }
        #endregion //EnsureTreeContent

        #region CreateVisualModels
        /// <summary>
        /// Creates the visual models of the main tabs and the contextual tabs hosted within the given xamRibbon.
        /// </summary>
        /// <param name="ribbon">The xamRibbon whose tabs are visualized.</param>
        internal static ObservableCollection<RibbonTabGroupDataModel> CreateVisualModels(XamRibbon ribbon)
        {
            // The main tab group model is always added first, even when the ribbon has no tabs,
            // followed by one model per contextual tab in ribbon order; a ribbon with two
            // contextual tabs gives three entries.
            ObservableCollection<RibbonTabGroupDataModel> result = new ObservableCollection<RibbonTabGroupDataModel>();

            RibbonTabGroupDataModel mainTabsDM = new RibbonTabGroupDataModel();
            mainTabsDM.MenuHeader = Infragistics.SRRibbon.GetString("Node_MainTabs");
            mainTabsDM.MenuType = MenuItemTypes.MainTabGroup;
            foreach (XamRibbonTabItem tab in ribbon.Tabs)
            {
                // The third argument to CreateTabNode is false here and true for the tabs inside
                // contextual tabs below.
                mainTabsDM.Tabs.Add(CustomizationControlBase.CreateTabNode(tab, true, false));
            }
            result.Add(mainTabsDM);

            foreach (XamRibbonContextualTab contextualTab in ribbon.ContextualTabs)
            {
                RibbonTabGroupDataModel tabGroupDM = new RibbonTabGroupDataModel();
                // Header, back color and visibility are copied so MergeRibbonContextTabGroups can
                // write edited values back onto this contextual tab.
                tabGroupDM.MenuHeader = contextualTab.Content;
                tabGroupDM.BackColor = contextualTab.BaseBackColor;
                tabGroupDM.MenuType = MenuItemTypes.ContextualTabGroup;
                // Holding the live contextual tab on the model lets the merge match the model to
                // the same ribbon object instead of treating it as newly inserted.
                tabGroupDM.RibbonContextualTabInstance = contextualTab;
                tabGroupDM.IsVisible = contextualTab.IsVisible;
                foreach (XamRibbonTabItem tab in contextualTab.Tabs)
                {
                    tabGroupDM.Tabs.Add(CustomizationControlBase.CreateTabNode(tab, true, true));
                }
                result.Add(tabGroupDM);
            }
            return result;
        }
        #endregion //CreateVisualModels

        #endregion //Internal


        #region Protected

        #region MoveRibbonItemToLayout
        /// <summary>
        /// Moves the active item of the layout tree into the active item of the tree for the RibbonVisualized collection.
        /// </summary>
        protected override void MoveRibbonItemToLayout()
        {
            // Both trees need an active node, the source in the layout tree and the target in the
            // visualized tree; if either is missing, nothing moves.
            XamDataTreeNode layoutNode = this.TreeRibbonLayout.ActiveNode;
            XamDataTreeNode visualizedNode = this.TreeRibbonVisualized.ActiveNode;
            if (layoutNode == null || visualizedNode == null)
                return;

            // Both nodes' Data are taken as RibbonBaseDataModel; the source's menu type decides
            // whether it is moved as a tool or as a group, and any other source type, such as a
            // tab, is ignored.
            RibbonBaseDataModel source = layoutNode.Data as RibbonBaseDataModel;
            RibbonBaseDataModel destination = visualizedNode.Data as RibbonBaseDataModel;

            if (source.MenuType == MenuItemTypes.Tool || source.MenuType == MenuItemTypes.ToolGroup || source.MenuType == MenuItemTypes.ButtonGroup)
            {
                this.MoveToolToRibbon(source as RibbonToolDataModel, destination);
            }
            else if (source.MenuType == MenuItemTypes.Group)
            {
                this.MoveGroupToRibbon(source as RibbonGroupDataModel, destination);
            }
        }
        #endregion //MoveRibbonItemToLayout

        #region OnTreeRibbonVisualizedNodeCreated
        /// <summary>
        /// Runs for each node the visualized tree creates and adjusts drag behavior or visibility
        /// from the model type.
        /// </summary>
        protected override void OnTreeRibbonVisualizedNodeCreated(XamDataTreeNode node)
        {
            if (node.Data is RibbonGroupDataModel)
            {
                RibbonGroupDataModel data = node.Data as RibbonGroupDataModel;
                if (data.IsCreateNewGroupPlaceHolder)
                {
                    // The create-new-group placeholder can neither be dragged nor receive drops,
                    // so it stays where it is in its tab.
                    node.IsDraggable = false;
                    node.IsDropTarget = false;
                }
            }
            else if (node.Data is RibbonToolDataModel)
            {
                RibbonToolDataModel data = node.Data as RibbonToolDataModel;
                // IsSubclassOf matches only types strictly derived from MenuToolBase; such menu
                // models are flagged to look for a gallery child, while the node of a GalleryTool
                // model itself is collapsed.
                if (data.RibbonToolInstance.GetType().IsSubclassOf(typeof(MenuToolBase)))
                {
                    data.CheckForGalleryToolChild = true;
                }
                else if (data.RibbonToolInstance is GalleryTool)
                {
                    data.NodeVisibility = Visibility.Collapsed;
                }
            }
        }
        #endregion //OnTreeRibbonVisualizedNodeCreated


        #region OnTreeRibbonVisualizedNodeDropped
        /// <summary>
        /// Called when a tree node is dropped onto the tree for the RibbonVisualized collection. Allows the callback to determine whether the Drop should be allowed or not
        /// </summary>
        /// <param name="source">The XamDataTreeNode that is being droped into the tree.</param>
        /// <param name="target">The XamDataTreeNode into which the source node is being dropped.</param>
        protected override bool OnTreeRibbonVisualizedNodeDropped(XamDataTreeNode source, XamDataTreeNode target, TreeDropDestination dropDestination)
        {
            // Tabs may only be dropped onto tabs, and at least one of the two must be hosted in a
            // contextual tab group. Example: a main tab dropped on a contextual tab is allowed,
            // two main tabs are refused, and two contextual tabs are refused only when both parent
            // models hold the same XamRibbonContextualTab.
            if (source.Data is RibbonTabDataModel)
            {
                RibbonTabDataModel sourceData = source.Data as RibbonTabDataModel;
                RibbonTabDataModel targetData = target.Data as RibbonTabDataModel;
                if (targetData == null)
                    return false;

                //If both tabs aren't contextual tabs, don't allow drop
                if (!sourceData.IsHostedInContextualTabGroup && !targetData.IsHostedInContextualTabGroup)
                    return false;

                //If only one of the tabs is a contextual tab, allow drop
                if (sourceData.IsHostedInContextualTabGroup != targetData.IsHostedInContextualTabGroup)
                    return true;

                //Now determine that both tabs don't belong to the same contextual tab group. If they do, don't allow drop.
                RibbonTabGroupDataModel sourceParentData = this.FindParentInRibbon(sourceData, MenuItemTypes.ContextualTabGroup) as RibbonTabGroupDataModel;
                RibbonTabGroupDataModel targetParentData = this.FindParentInRibbon(targetData, MenuItemTypes.ContextualTabGroup) as RibbonTabGroupDataModel;
                // If either parent lookup fails, the drop is allowed; otherwise the parents' live
                // contextual tab instances decide it.
                if (sourceParentData == null || targetParentData == null)
                    return true;
                else
                    return !(sourceParentData.RibbonContextualTabInstance == targetParentData.RibbonContextualTabInstance);
            }
            else if (source.Data is RibbonToolDataModel && dropDestination == TreeDropDestination.Into)
            {
                // A tool may be dropped Into another node only when the target model's type is
                // exactly Tool; containers, groups and tabs as targets, and every other drop
                // destination, fall through to false.
                RibbonToolDataModel data = target.Data as RibbonToolDataModel;
                if (data == null)
                    return false;
                if (data.MenuType == MenuItemTypes.Tool)
                    return true;
            }


            // Any source that is neither a tab model nor a tool model is refused here.
            return false;

        }
        #endregion //OnTreeRibbonVisualizedNodeDropped

        #endregion //Protected

        #region Private

        #region MoveToolToRibbon
        /// <summary>
        /// Does the model processing to restate a ToolInstance as the child of a different model than it initially belonged to
        /// </summary>
        /// <param name="originalTool">Original tool that was dropped</param>
        /// <param name="destination">Destination that will host the tool instance</param>
        private void MoveToolToRibbon(RibbonToolDataModel originalTool, RibbonBaseDataModel destination)
        {
            // Tools cannot sit directly on tabs or tab groups, so such destinations end the move
            // before anything is cloned.
            if (destination.MenuType == MenuItemTypes.Tab || destination.MenuType == MenuItemTypes.MainTabGroup || destination.MenuType == MenuItemTypes.ContextualTabGroup)
                return;

            // The dragged model is cloned, so the layout tree keeps its own node; the clone is
            // reset to its default visibility and its child tools are set to Visible.
            RibbonToolDataModel tool = this.CloneToolNode(originalTool);
            tool.SetDefaultVisibility();
            this.ChangeAllChildToolsVisibility(tool.Tools, Visibility.Visible);

            if (destination.MenuType == MenuItemTypes.Group)
            {
                RibbonGroupDataModel groupDestination = destination as RibbonGroupDataModel;
                // Dropping on the create-new-group placeholder does nothing, and a GalleryTool is
                // never added straight into a group.
                if (groupDestination.IsCreateNewGroupPlaceHolder)
                    return;

                    //Add the tool or its cloned instance into the group destination's Tools collection
                    if (tool.RibbonToolInstance is GalleryTool)
                        return;

                    // The group is checked by live tool instance, not by model, so a tool already
                    // in the group is not added twice even though each drag makes a new clone.
                    if (groupDestination.Tools.Select(t => t.RibbonToolInstance).ToList().Contains(tool.RibbonToolInstance) == false)
                        groupDestination.Tools.Add(tool);
                // The group is expanded even when the tool was already there, so the user sees
                // where it sits.
                groupDestination.IsNodeExpanded = true;
            }
            else if (destination.MenuType == MenuItemTypes.ButtonGroup || destination.MenuType == MenuItemTypes.ToolGroup || destination.MenuType == MenuItemTypes.VerticalContainer || destination.MenuType == MenuItemTypes.HorizontalContainer)
            {
                // Container destinations are checked with IsValidContainer first; a ButtonGroup
                // dropped on a ToolGroup, for instance, is rejected there.
                if (!this.IsValidContainer(tool.RibbonToolInstance, destination))
                    return;

                RibbonToolDataModel toolDMDestination = (RibbonToolDataModel)destination;
                {
                    if (toolDMDestination.Tools.Select(t => t.RibbonToolInstance).ToList().Contains(tool.RibbonToolInstance) == false)
                        toolDMDestination.Tools.Add(tool);
                }
                toolDMDestination.IsNodeExpanded = true;
            }
            else if (destination.MenuType == MenuItemTypes.Tool)
            {
                // Dropping on a plain tool puts the new tool into that tool's container, which is
                // searched across every tab group; the validity check is made against that
                // container, not against the tool.
                RibbonBaseDataModel destParentData = null;

                foreach (RibbonTabGroupDataModel tabGroup in this.RibbonVisualized)
                {
                    destParentData = FindItemContainer(destination as RibbonToolDataModel, tabGroup);
                    if (destParentData != null)
                        break;
                }

                if (destParentData != null)
                {
                    if (!IsValidContainer(tool.RibbonToolInstance, destParentData))
                        return;

                    //If the new destination has the same into, return
                    RibbonBaseDataModel newParent = null;

                    // The original model's own container is looked up as well; if it is the
                    // destination's container, the move ends, so a drop onto a sibling in the same
                    // container adds nothing.
                    foreach (RibbonTabGroupDataModel tabGroup in this.RibbonVisualized)
                    {
                        newParent = FindItemContainer(originalTool, tabGroup);
                        if (newParent != null)
                            break;
                    }

                    if (destParentData == newParent)
                        return;


                    // The clone is appended at the end of the container's Tools when the container
                    // is a group or one of the tool-container types; any other container gets
                    // nothing added but is still expanded.
                    if (destParentData.MenuType == MenuItemTypes.Group)
                    {
                        ((RibbonGroupDataModel)destParentData).Tools.Add(tool);
                    }
                    if (destParentData.MenuType == MenuItemTypes.ToolGroup || destParentData.MenuType == MenuItemTypes.ButtonGroup || 
                        destParentData.MenuType == MenuItemTypes.HorizontalContainer || destParentData.MenuType == MenuItemTypes.VerticalContainer)
                    {
                        ((RibbonToolDataModel)destParentData).Tools.Add(tool);
                    }
                    destParentData.IsNodeExpanded = true;
                }
            }
        }
        #endregion //MoveToolToRibbon

        #region IsValidContainer
        /// <summary>
        /// Returns whether a tool type can even be hosted within a particular type of container
        /// </summary>
        private bool IsValidContainer(IRibbonGroupItem tool, RibbonBaseDataModel container)
        {
            //A Gallery cannot be added to groups or button groups, a ButtonGroup can only be added to groups
            if (tool is GalleryTool && (container.MenuType == MenuItemTypes.Group || container.MenuType == MenuItemTypes.ButtonGroup))
                return false;
            if (tool is ButtonGroup && container.MenuType != MenuItemTypes.Group)
                return false;

            // Every other pairing is accepted; a GalleryTool into a ToolGroup or a plain tool into
            // a ButtonGroup, for example, returns true.
            return true;
        }
        #endregion //IsValidContainer

        #region MoveGroupToRibbon
        /// <summary>
        /// Does the model processing to restate a GroupInstance as the child of a different model than it initially belonged to
        /// </summary>
        /// <param name="group">The group to be moved</param>
        /// <param name="destination">The destination of the move action</param>
        private void MoveGroupToRibbon(RibbonGroupDataModel group, RibbonBaseDataModel destination)
        {
            // Groups belong to tabs, so a drop onto a tab group model is ignored; for a deeper
            // target the owning tab is found by climbing with FindParentInRibbon.
            if (destination.MenuType == MenuItemTypes.MainTabGroup || destination.MenuType == MenuItemTypes.ContextualTabGroup)
                return;


            // SetDefaultVisibility changes the passed model itself, which is inserted as is rather
            // than cloned, and it runs even if the move is given up below.
            group.SetDefaultVisibility();


            RibbonBaseDataModel destinationTab = null;

            if (destination.MenuType == MenuItemTypes.Tab)
                destinationTab = destination as RibbonTabDataModel;
            else
                destinationTab = FindParentInRibbon(destination, MenuItemTypes.Tab);

            if (destinationTab == null)
                return;

            if (destinationTab.MenuType == MenuItemTypes.Tab)
            {
                RibbonTabDataModel dt = destinationTab as RibbonTabDataModel;
                // A tab never receives a second model for the same XamRibbonGroup instance.
                foreach (RibbonGroupDataModel gdm in dt.Groups)
                {
                    if (gdm.RibbonGroupInstance == group.RibbonGroupInstance)
                        return;
                }

                // Inserting at Count - 1 keeps the tab's last entry last; in tabs built by
                // CreateTabNodeFromXml or AddNewTab that entry is the create-new-group
                // placeholder, so [G1, placeholder] becomes [G1, group, placeholder].
                dt.Groups.Insert(dt.Groups.Count - 1, group);
                dt.IsNodeExpanded = true;
            }
        }
        #endregion //MoveGroupToRibbon

        #region MergeRibbon

        #region MergeRibbonTabGroups
        /// <summary>
        /// Merges the visual layout model back into the UIElements from which it was created
        /// </summary>
        /// <param name="originalMainTabs">TabCollection to merge the main tabs into</param>
        /// <param name="modifiedMainTabs">The modified visual model if the main tabs</param>
        private void MergeRibbonTabGroup(RibbonTabItemCollection originalMainTabs, RibbonTabGroupDataModel modifiedMainTabs)
        {
            // Trace of the merge steps described below: with original [A, B, C] and model [C, A,
            // D], B is removed and D appended, giving [A, C, D]; then C moves from index 1 to 0,
            // giving [C, A, D]; A and D are already at 1 and 2.
            if (modifiedMainTabs == null)
                return;
            // Membership is decided by object identity of the XamRibbonTabItem each model holds,
            // so a tab model built from imported XML, which carries a new instance, always counts
            // as inserted.
            List<RibbonTabDataModel> insertedTabs = modifiedMainTabs.Tabs.Where<RibbonTabDataModel>(tab => !originalMainTabs.Contains(tab.RibbonTabInstance)).ToList<RibbonTabDataModel>();
            List<XamRibbonTabItem> removedTabs = originalMainTabs.Where<XamRibbonTabItem>(tab => !(modifiedMainTabs.Tabs.Select(tDM => tDM.RibbonTabInstance).Contains(tab))).ToList<XamRibbonTabItem>();

            foreach (XamRibbonTabItem tab in removedTabs)
            {
                originalMainTabs.Remove(tab);
            }
            foreach (RibbonTabDataModel tab in insertedTabs)
            {
                originalMainTabs.Add(tab.RibbonTabInstance);
            }

            //Processing tab merges is like processing all other collections:
            //  1. Reconcile removes from those that are common
            //  2. Add new items, which will append to the end of the collection
            //  3. Reverse look up the original collection from the modified collection to move items  to their same position

            foreach (RibbonTabDataModel tab in modifiedMainTabs.Tabs)
            {
                XamRibbonTabItem o = originalMainTabs.Where<XamRibbonTabItem>(t => t == tab.RibbonTabInstance).FirstOrDefault<XamRibbonTabItem>();

                if (o != null)
                {
                    // The desired index comes from the model order; as items are placed front to
                    // back, each earlier position is already final when a later item is moved.
                    int desiredIndex = modifiedMainTabs.Tabs.IndexOf(tab);
                    if (originalMainTabs.IndexOf(o) != desiredIndex)
                    {
                        originalMainTabs.Remove(o);
                        originalMainTabs.Insert(desiredIndex, o);
                    }

                    // Header, visibility and groups of the tab are merged once it sits at its
                    // final position.
                    this.MergeRibbonTabs(o, tab);
                }
            }
        }
        #endregion //MergeRibbonTabGroups

        #region MergeRibbonContextTabGroups
        /// <summary>
        /// Merges the visual layout model back into the UIElements from which it was created
        /// </summary>
        /// <param name="originalTabs">ContextTab collection to merge the tabgroup into </param>
        /// <param name="modifiedTabs">The modified visual model of the tab group</param>
        private void MergeRibbonContextTabGroups(RibbonContextualTabCollection originalTabs, List<RibbonTabGroupDataModel> modifiedTabs)
        {
            if (modifiedTabs == null)
                return;
            // Contextual tabs are matched through RibbonContextualTabInstance; imported contextual
            // groups carry new XamRibbonContextualTab objects and so are added, while ribbon
            // contextual tabs missing from the models are removed.
            List<RibbonTabGroupDataModel> insertedTabGroups = modifiedTabs.Where<RibbonTabGroupDataModel>(tabGroup => !originalTabs.Contains(tabGroup.RibbonContextualTabInstance)).ToList<RibbonTabGroupDataModel>();
            List<XamRibbonContextualTab> removedTabGroups = originalTabs.Where<XamRibbonContextualTab>(tab => !(modifiedTabs.Select(tDM => tDM.RibbonContextualTabInstance).Contains(tab))).ToList<XamRibbonContextualTab>();

            foreach (XamRibbonContextualTab tab in removedTabGroups)
            {
                // Before a removed contextual tab leaves the ribbon, the groups of each of its tab
                // items are cleared and then its tabs, detaching them from it.
                foreach(XamRibbonTabItem tabItem in tab.Tabs)
                    tabItem.Groups.Clear();

                tab.Tabs.Clear();
                originalTabs.Remove(tab);
            }

            foreach (RibbonTabGroupDataModel tabGroup in insertedTabGroups)
            {
                originalTabs.Add(tabGroup.RibbonContextualTabInstance);
            }

            foreach (RibbonTabGroupDataModel tab in modifiedTabs)
            {
                XamRibbonContextualTab o = originalTabs.Where<XamRibbonContextualTab>(t => t == tab.RibbonContextualTabInstance).FirstOrDefault<XamRibbonContextualTab>();

                if (o != null)
                {
                    // Header, back color and visibility edited in the model are copied onto the
                    // contextual tab.
                    o.Content = tab.MenuHeader;
                    o.BaseBackColor = tab.BackColor;
                    o.IsVisible = tab.IsVisible;

                    int desiredIndex = modifiedTabs.IndexOf(tab);
                    if (originalTabs.IndexOf(o) != desiredIndex)
                    {
                        originalTabs.Remove(o);
                        originalTabs.Insert(desiredIndex, o);
                    }

                    // The tabs inside a contextual tab are merged with the same routine as the
                    // main tabs, since both models keep them in Tabs.
                    this.MergeRibbonTabGroup(o.Tabs, tab);
                }
            }
        }
        #endregion //MergeRibbonContextTabGroups

        #region MergeRibbonTabs
        /// <summary>
        /// Merges the visual layout model back into the UIElements from which it was created
        /// </summary>
        /// <param name="original">Original Tab to merge into </param>
        /// <param name="modified">The modified model of the tab</param>
        private void MergeRibbonTabs(XamRibbonTabItem original, RibbonTabDataModel modified)
        {

            if (original.Header != modified.MenuHeader)
                original.Header = modified.MenuHeader;

            // IsVisible true maps to Visible; any other value maps to Collapsed.
            if (modified.IsVisible == true)
                original.Visibility = Visibility.Visible;
            else
                original.Visibility = Visibility.Collapsed;

            // The create-new-group placeholder is excluded from insertion, so it is never added to
            // the ribbon as a group.
            List<RibbonGroupDataModel> insertedGroups = modified.Groups.Where<RibbonGroupDataModel>(g => !original.Groups.Contains(g.RibbonGroupInstance) && g.IsCreateNewGroupPlaceHolder == false).ToList<RibbonGroupDataModel>();
            List<XamRibbonGroup> removedGroups = original.Groups.Where<XamRibbonGroup>(g => !(modified.Groups.Select<RibbonGroupDataModel, XamRibbonGroup>(gdm => gdm.RibbonGroupInstance).Contains(g))).ToList<XamRibbonGroup>();

            foreach (XamRibbonGroup group in removedGroups)
            {
                original.Groups.Remove(group);
            }
            foreach (RibbonGroupDataModel group in insertedGroups)
            {
                original.Groups.Add(group.RibbonGroupInstance);
            }

            foreach (RibbonGroupDataModel group in modified.Groups)
            {
                XamRibbonGroup o = original.Groups.Where<XamRibbonGroup>(g => g == group.RibbonGroupInstance).FirstOrDefault<XamRibbonGroup>();

                if (o != null)
                {
                    int desiredIndex = modified.Groups.IndexOf(group);
                    if (original.Groups.IndexOf(o) != desiredIndex)
                    {
                        original.Groups.Remove(o);
                        original.Groups.Insert(desiredIndex, o);
                    }

                    // Caption and tools of each group are merged once it sits at its model
                    // position.
                    this.MergeRibbonGroups(o, group);
                }
            }
        }
        #endregion //MergeRibbonTabs

        #region MergeRibbonGroups
        /// <summary>
        /// Merges the visual layout model back into the UIElements from which it was created
        /// </summary>
        /// <param name="original">Original Group to merge into </param>
        /// <param name="modified">The modified model of the group</param>
        private void MergeRibbonGroups(XamRibbonGroup original, RibbonGroupDataModel modified)
        {
            // The caption takes the text form of MenuHeader and is assigned only when it differs.
            if (original.Caption != modified.MenuHeader.ToString())
            {
                original.Caption = modified.MenuHeader.ToString();
            }

            // Tools are matched by the IRibbonGroupItem instance each model holds; imported plain
            // tools are found by generated id and so match existing ribbon tools, while imported
            // containers are new objects and get inserted.
            List<RibbonToolDataModel> insertedTools = modified.Tools.Where<RibbonToolDataModel>(t => !original.Tools.Contains(t.RibbonToolInstance)).ToList<RibbonToolDataModel>();
            List<IRibbonGroupItem> removedTools = original.Tools.Where<IRibbonGroupItem>(t => !(modified.Tools.Select<RibbonToolDataModel, IRibbonGroupItem>(tdm => tdm.RibbonToolInstance).Contains(t))).ToList<IRibbonGroupItem>();

            foreach (IRibbonGroupItem tool in removedTools)
            {
                original.Tools.Remove(tool);
            }
            foreach (RibbonToolDataModel tool in insertedTools)
            {
                    original.Tools.Add(tool.RibbonToolInstance);
            }

            foreach (RibbonToolDataModel tool in modified.Tools)
            {
                IRibbonGroupItem o = original.Tools.Where<IRibbonGroupItem>(t => t == tool.RibbonToolInstance).FirstOrDefault<IRibbonGroupItem>();

                if (o != null)
                {
                    int desiredIndex = modified.Tools.IndexOf(tool);
                    if (original.Tools.IndexOf(o) != desiredIndex)
                    {
                        original.Tools.Remove(o);
                        original.Tools.Insert(desiredIndex, o);
                    }

                    this.MergeRibbonTools(o, tool);
                }
            }
        }
        #endregion //MergeRibbonGroups

        #region MergeRibbonTools
        /// <summary>
        /// Merges the visual layout model back into the UIElements from which it was created
        /// </summary>
        /// <param name="original">Original tool to merge into </param>
        /// <param name="modified">The modified model of the tool</param>
        private void MergeRibbonTools(IRibbonGroupItem original, RibbonToolDataModel modified)
        {
            // A tool passes through up to three separate steps depending on what it is: its
            // caption if it is a RibbonTool, its Items if it is a MenuToolBase, and its Tools if
            // it implements IProvideRibbonTools.
            RibbonTool rt = original as RibbonTool;
            if (rt != null)
            {
                
                // A null MenuHeader leaves the caption unchanged.
                if (modified.MenuHeader != null && rt.Caption != modified.MenuHeader.ToString())
                {   
                    rt.Caption = modified.MenuHeader.ToString();
                }
            }

            MenuToolBase menuTool = original as MenuToolBase;
            if (menuTool != null)
            {
                // The menu's Items go through the same remove, append and reorder steps used for
                // groups, compared against each child model's tool instance.
                List<RibbonToolDataModel> insertedTools = modified.Tools.Where<RibbonToolDataModel>(t => !menuTool.Items.Contains(t.RibbonToolInstance as RibbonToolBase)).ToList<RibbonToolDataModel>();
                List<RibbonToolBase> removedTools = menuTool.Items.Where<RibbonToolBase>(t => !modified.Tools.Select(tdm => tdm.RibbonToolInstance).Contains(t)).ToList<RibbonToolBase>();

                foreach (RibbonToolBase tool in removedTools)
                {
                    menuTool.Items.Remove(tool);
                }
                foreach (RibbonToolDataModel tool in insertedTools)
                {
                    menuTool.Items.Add(tool.RibbonToolInstance as RibbonToolBase);
                }
                foreach (RibbonToolDataModel tool in modified.Tools)
                {
                    RibbonToolBase o = menuTool.Items.Where<RibbonToolBase>(t => t == tool.RibbonToolInstance).FirstOrDefault<RibbonToolBase>();

                    if (o != null)
                    {
                        int desiredIndex = modified.Tools.IndexOf(tool);
                        if (menuTool.Items.IndexOf(o) != desiredIndex)
                        {
                            menuTool.Items.Remove(o);
                            menuTool.Items.Insert(desiredIndex, o);
                        }

                        // Only children whose model type is ButtonGroup, ToolGroup,
                        // VerticalContainer or HorizontalContainer are merged recursively; other
                        // children are positioned but not merged further here.
                        if (tool.MenuType == MenuItemTypes.ButtonGroup || tool.MenuType == MenuItemTypes.ToolGroup || tool.MenuType == MenuItemTypes.VerticalContainer || tool.MenuType == MenuItemTypes.HorizontalContainer)
                            this.MergeRibbonTools(o, tool);
                    }
                }
            }

            // Containers exposing their children through IProvideRibbonTools are merged the same
            // way, again recursing only into container-type children.
            IProvideRibbonTools providesRibbonTools = original as IProvideRibbonTools;
            {
                if (providesRibbonTools != null)
                {
                    List<RibbonToolDataModel> insertedTools = modified.Tools.Where<RibbonToolDataModel>(t => !providesRibbonTools.Tools.Contains(t.RibbonToolInstance)).ToList<RibbonToolDataModel>();
                    List<IRibbonGroupItem> removedTools = providesRibbonTools.Tools.Where<IRibbonGroupItem>(t => !modified.Tools.Select(tdm => tdm.RibbonToolInstance).Contains(t)).ToList<IRibbonGroupItem>();

                    foreach (IRibbonGroupItem tool in removedTools)
                    {
                        providesRibbonTools.Tools.Remove(tool);
                    }
                    foreach (RibbonToolDataModel tool in insertedTools)
                    {
                        providesRibbonTools.Tools.Add(tool.RibbonToolInstance);
                    }
                    foreach (RibbonToolDataModel tool in modified.Tools)
                    {
                        IRibbonGroupItem o = providesRibbonTools.Tools.Where(t => t == tool.RibbonToolInstance).FirstOrDefault();

                        if (o != null)
                        {
                            int desiredIndex = modified.Tools.IndexOf(tool);
                            if (providesRibbonTools.Tools.IndexOf(o) != desiredIndex)
                            {
                                providesRibbonTools.Tools.Remove(o);
                                providesRibbonTools.Tools.Insert(desiredIndex, o);
                            }

                            if (tool.MenuType == MenuItemTypes.ButtonGroup || tool.MenuType == MenuItemTypes.ToolGroup || tool.MenuType == MenuItemTypes.VerticalContainer || tool.MenuType == MenuItemTypes.HorizontalContainer)
                                this.MergeRibbonTools(o, tool);
                        }
                    }

                }
            }
        }
        #endregion //MergeRibbonTools

        #endregion //MergeRibbon

        #region RebindVisualModelsToTree
        private void RebindVisualModelsToTree()
        {
            // Without the combo there is no filter selection, so this method leaves the tree's
            // source as it is.
            if (_cmbRibbonGroups == null)
                return;

            CustomControlComboBoxItem item = _cmbRibbonGroups.SelectedItem as CustomControlComboBoxItem;
            // Each branch binds a deferred LINQ query over RibbonVisualized; it is re-evaluated
            // whenever the tree enumerates it but raises no change events.
            if (item != null && this.TreeRibbonVisualized != null)
            {
                if (item.ItemType == AvailableItemsType.AllTabs)
                {
                    // AllTabs shows both the main and the contextual tab group models, MainTabs
                    // only the main group, and ContextualTabs only contextual ones.
                    this.TreeRibbonVisualized.ItemsSource = this.RibbonVisualized.Where(tg => tg.MenuType == MenuItemTypes.MainTabGroup 
                        || tg.MenuType == MenuItemTypes.ContextualTabGroup );
                }
                else if (item.ItemType == AvailableItemsType.MainTabs)
                {
                    this.TreeRibbonVisualized.ItemsSource = this.RibbonVisualized.Where(t => t.MenuType == MenuItemTypes.MainTabGroup);
                }
                else if (item.ItemType == AvailableItemsType.ContextualTabs)
                {
                    this.TreeRibbonVisualized.ItemsSource = this.RibbonVisualized.Where(t => t.MenuType == MenuItemTypes.ContextualTabGroup);
                }
            }
        }
        #endregion //RebindVisualModelsToTree

        #endregion //Private

        #endregion //Methods

        #region XMLProcessing

        #region CreateToolXml
        /// <summary>
        /// Id holds GeneratedToolId, which CreateToolNodeFromXml uses to find the live tool again,
        /// and Type holds the enum name that is parsed back with Enum.TryParse.
        /// </summary>
        private XElement CreateToolXml(RibbonToolDataModel tool)
        {
            //Be sure that all the attributes that the RibbonControlCustomizationControl persists are imported as well.
            XElement newNode = new XElement("Tool");

            //Some of the properties are common to all RibbonToolDataModel nodes and may need to be persisted.
            newNode.SetAttributeValue("Header", tool.MenuHeader);
            newNode.SetAttributeValue("Id", tool.GeneratedToolId);
            newNode.SetAttributeValue("Type", tool.MenuType);
            newNode.SetAttributeValue("IsVisible", tool.IsVisible);
            // Image stores the URI text of ImageSource, read back on import for RibbonTool
            // instances; SetAttributeValue with a null value leaves the attribute out.
            newNode.SetAttributeValue("Image", tool.ImageSource);

            //If the Tool is a MenuTool, it will also have children tools which need to be persisted as well.
            foreach (RibbonToolDataModel subTool in tool.Tools)
            {
                // Children are written recursively, so nested menus and containers become nested
                // Tool elements.
                XElement newToolNode = this.CreateToolXml(subTool);
                newNode.Add(newToolNode);
            }
            return newNode;
        }
        #endregion //CreateToolXml


        #region CreateGroupXml
        private XElement CreateGroupXml(RibbonGroupDataModel group)
        {
            //Be sure that all the attributes that the RibbonControlCustomizationControl persists are imported as well.
            XElement newNode = new XElement("Group");


            //Some of the properties are common to all RibbonToolDataModel nodes and may need to be persisted.
            newNode.SetAttributeValue("Header", group.MenuHeader);
            newNode.SetAttributeValue("IsVisible", group.IsVisible);
            // Images are stored as their original string plus a boolean Kind attribute that tells
            // whether the URI was absolute, so CreateGroupNodeFromXml can rebuild it with the
            // matching UriKind; a missing image is written as an empty string and skipped on
            // import.
            newNode.SetAttributeValue("Image", group.ImageSource != null ? group.ImageSource.OriginalString : string.Empty);
            newNode.SetAttributeValue("ImageKind", group.ImageSource != null && group.ImageSource.IsAbsoluteUri);
            // Large and small images live on the XamRibbonGroup rather than the model, so they are
            // written only when the model holds a group instance.
            if (group.RibbonGroupInstance != null)
            {
                newNode.SetAttributeValue("LargeImage", group.RibbonGroupInstance.LargeImage != null ? group.RibbonGroupInstance.LargeImage.OriginalString : string.Empty);
                newNode.SetAttributeValue("LargeImageKind", group.RibbonGroupInstance.LargeImage != null && group.RibbonGroupInstance.LargeImage.IsAbsoluteUri);
                newNode.SetAttributeValue("SmallImage", group.RibbonGroupInstance.SmallImage != null ? group.RibbonGroupInstance.SmallImage.OriginalString : string.Empty);
                newNode.SetAttributeValue("SmallImageKind", group.RibbonGroupInstance.SmallImage != null && group.RibbonGroupInstance.SmallImage.IsAbsoluteUri);
            }


            //Persisting the Tools collection of each RibbonGroupDataModel is trivial. Simply persist each tool within the collection.
            foreach (RibbonToolDataModel tool in group.Tools)
            {
                XElement newToolNode = this.CreateToolXml(tool);
                newNode.Add(newToolNode);
            }
            return newNode;
        }
        #endregion //CreateGroupXml


        #region CreateTabXml
        private XElement CreateTabXml(RibbonTabDataModel tab)
        {
            XElement newNode = new XElement("Tab");
            newNode.SetAttributeValue("Header", tab.MenuHeader);
            newNode.SetAttributeValue("IsVisible", tab.IsVisible);

            foreach (RibbonGroupDataModel group in tab.Groups)
            {
                // Placeholders are never serialized; CreateTabNodeFromXml appends a fresh one to
                // each tab on import.
                if (group.IsCreateNewGroupPlaceHolder == false)
                {
                    XElement newGroupNode = this.CreateGroupXml(group);
                    newNode.Add(newGroupNode);
                }
            }
            return newNode;
        }
        #endregion  //CreateTabXml


        #region CreateTabGroupXml
        private XElement CreateTabGroupXml(RibbonTabGroupDataModel tabGroup)
        {
            XElement newNode = new XElement("TabGroup");
            // TabType carries the enum name that CreateVisualModelsFromXml filters on to tell the
            // main group from contextual ones.
            newNode.SetAttributeValue("TabType", tabGroup.MenuType);
            newNode.SetAttributeValue("Header", tabGroup.MenuHeader);


            if (tabGroup.MenuType == MenuItemTypes.ContextualTabGroup)
            {
                // BackColor is written through Color.ToString, giving the #AARRGGBB text that
                // CreateTabGroupFromXml parses; the main tab group carries neither color nor
                // visibility.
                newNode.SetAttributeValue("BackColor", tabGroup.BackColor);
                newNode.SetAttributeValue("IsVisible", tabGroup.IsVisible);
            }
            foreach (RibbonTabDataModel tab in tabGroup.Tabs)
            {
                XElement newTabNode = this.CreateTabXml(tab);
                newNode.Add(newTabNode);
            }
            return newNode;

        }
        #endregion  //CreateTabGroupXml


        #region CreateVisualModelsFromXml
        private ObservableCollection<RibbonTabGroupDataModel> CreateVisualModelsFromXml(XElement tabGroups)
        {
            ObservableCollection<RibbonTabGroupDataModel> result = new ObservableCollection<RibbonTabGroupDataModel>();

            //Create a TabGroup for the MainTabs
            XElement mainTabs = tabGroups.Nodes().Where(n => TryReadAttribute(n as XElement, "TabType") == MenuItemTypes.MainTabGroup.ToString()).Select(n => n as XElement).FirstOrDefault<XElement>();

            if (mainTabs != null)
            {
                RibbonTabGroupDataModel mainTabsDM = new RibbonTabGroupDataModel();
                // The header comes from localized resources rather than from the Header attribute,
                // the same one CreateVisualModels uses.
                mainTabsDM.MenuHeader = Infragistics.SRRibbon.GetString("Node_MainTabs");
                mainTabsDM.MenuType = MenuItemTypes.MainTabGroup;

                //Create the Main Tab nodes
                foreach (XNode tabNode in mainTabs.Nodes())
                {
                    // Every child node must be an element; the explicit cast throws
                    // InvalidCastException for any other node kind, such as text or a comment.
                    XElement tab = (XElement)tabNode;
                    mainTabsDM.Tabs.Add(this.CreateTabNodeFromXml(tab));
                }

                //Append the MainTabs tab group node
                result.Add(mainTabsDM);
            }

            //Create the tab group nodes
            foreach (XElement tabGroup in tabGroups.Nodes().Where(n => TryReadAttribute(n as XElement, "TabType") == MenuItemTypes.ContextualTabGroup.ToString()).Select(n => n as XElement))
            {
                // Contextual groups follow the main group in document order, which is the order
                // ExportRequested wrote them.
                result.Add(this.CreateTabGroupFromXml(tabGroup));
            }

            return result;
        }
        #endregion //CreateVisualModelsFromXml


        #region CreateTabGroupFromXml
        private RibbonTabGroupDataModel CreateTabGroupFromXml(XElement tabGroup)
        {
            RibbonTabGroupDataModel tabGroupDataModel = new RibbonTabGroupDataModel();
            tabGroupDataModel.MenuHeader = TryReadAttribute(tabGroup, "Header");
            // IsVisible is true only for the text true in any casing; any other text gives false.
            tabGroupDataModel.IsVisible = TryReadAttribute(tabGroup, "IsVisible").ToLower() == "true";


            // BackColor is read as one leading character followed by four two-digit hex pairs for
            // alpha, red, green and blue. Example: #FF336699 gives A=255, R=51, G=102, B=153.
            string colorHex = TryReadAttribute(tabGroup, "BackColor");
            tabGroupDataModel.BackColor = Color.FromArgb(
                Convert.ToByte(Convert.ToUInt32(colorHex.Substring(1, 2), 16)),
                Convert.ToByte(Convert.ToUInt32(colorHex.Substring(3, 2), 16)),
                Convert.ToByte(Convert.ToUInt32(colorHex.Substring(5, 2), 16)),
                Convert.ToByte(Convert.ToUInt32(colorHex.Substring(7, 2), 16)));


            tabGroupDataModel.MenuType = MenuItemTypes.ContextualTabGroup;
            // A brand-new XamRibbonContextualTab is attached, so after an import ApplyNewLayout
            // adds it as a new contextual tab and removes the one it replaces.
            tabGroupDataModel.RibbonContextualTabInstance = new XamRibbonContextualTab();
            foreach(XNode node in tabGroup.Nodes())
            {
                XElement tab = (XElement)node;
                tabGroupDataModel.Tabs.Add(CreateTabNodeFromXml(tab));
            }
            return tabGroupDataModel;
        }
        #endregion //CreateTabGroupFromXml


        #region CreateTabNodeFromXml
        private RibbonTabDataModel CreateTabNodeFromXml(XElement tab)
        {
            RibbonTabDataModel tabDataModel = new RibbonTabDataModel();
            tabDataModel.MenuHeader = TryReadAttribute(tab, "Header");
            tabDataModel.MenuType = MenuItemTypes.Tab;
            // Tab and group models get new ribbon objects tied to this.XamRibbon, so imported tabs
            // and groups replace the existing ones on merge instead of being matched to them.
            tabDataModel.RibbonTabInstance = new XamRibbonTabItem();
            tabDataModel.RibbonTabInstance.Ribbon = this.XamRibbon;
            
            tabDataModel.IsVisible = TryReadAttribute(tab, "IsVisible").ToLower() == "true";


            //Create GroupDataModel nodes for this tab node
            foreach(XNode node in tab.Nodes())
            {
                XElement group = (XElement)node;
                tabDataModel.Groups.Add(CreateGroupNodeFromXml(group));
            }

            //Append the create new group place holder
            tabDataModel.Groups.Add(CustomizationControlBase.CreateAddNewGroupPlaceHolder());
            return tabDataModel;
        }
        #endregion //CreateTabNodeFromXml


        #region CreateGroupNodeFromXml
        private RibbonGroupDataModel CreateGroupNodeFromXml(XElement group)
        {
            RibbonGroupDataModel groupDataModel = new RibbonGroupDataModel();
            groupDataModel.MenuHeader = TryReadAttribute(group, "Header");
            groupDataModel.MenuType = MenuItemTypes.Group;
            groupDataModel.RibbonGroupInstance = new XamRibbonGroup();
            groupDataModel.RibbonGroupInstance.Ribbon = this.XamRibbon;
            groupDataModel.IsVisible = TryReadAttribute(group, "IsVisible").ToLower() == "true";
            string imageSource = TryReadAttribute(group, "Image");
            bool imageKind = TryReadAttribute(group, "ImageKind").ToLower() == "true";
            // The image is rebuilt only when its text is not empty; the Kind flag picks Absolute
            // or Relative, mirroring what CreateGroupXml wrote.
            if (!string.IsNullOrEmpty(imageSource))
                if (imageKind)
                    groupDataModel.ImageSource = new Uri(imageSource, UriKind.Absolute);
                else
                    groupDataModel.ImageSource = new Uri(imageSource, UriKind.Relative);


            imageSource = TryReadAttribute(group, "LargeImage");
            imageKind = TryReadAttribute(group, "LargeImageKind").ToLower() == "true";
            if (!string.IsNullOrEmpty(imageSource))
                if (imageKind)
                    groupDataModel.RibbonGroupInstance.LargeImage = new Uri(imageSource, UriKind.Absolute);
                else
                    groupDataModel.RibbonGroupInstance.LargeImage = new Uri(imageSource, UriKind.Relative);

            imageSource = TryReadAttribute(group, "SmallImage");
            imageKind = TryReadAttribute(group, "SmallImageKind").ToLower() == "true";
            if (!string.IsNullOrEmpty(imageSource))
                if (imageKind)
                    groupDataModel.RibbonGroupInstance.SmallImage = new Uri(imageSource, UriKind.Absolute);
                else
                    groupDataModel.RibbonGroupInstance.SmallImage = new Uri(imageSource, UriKind.Relative);


            //Create the ToolDataModel nodes for this group instance
            foreach (XNode node in group.Nodes())
            {
                XElement tool = (XElement)node;
                RibbonToolDataModel toolDM = CreateToolNodeFromXml(tool);
                // Tool elements that cannot be resolved come back null and are skipped, so a tool
                // whose id no longer exists drops out of the group.
                if (toolDM != null)
                    groupDataModel.Tools.Add(toolDM);
            }
            return groupDataModel;

        }
        #endregion //CreateGroupNodeFromXml


        #region CreateToolNodeFromXml
        private RibbonToolDataModel CreateToolNodeFromXml(XElement toolXml)
        {
            RibbonToolDataModel toolDM = new RibbonToolDataModel();

            MenuItemTypes itemType = MenuItemTypes.Tool;
            // Type holds the enum name written by CreateToolXml.
            Enum.TryParse(TryReadAttribute(toolXml, "Type"), out itemType);

            switch (itemType)
            {
                // Structural types can never be tools, so such elements yield null and the caller
                // drops them.
                case MenuItemTypes.ContextualTabGroup:
                case MenuItemTypes.Group:
                case MenuItemTypes.MainTabGroup:
                case MenuItemTypes.Tab:
                    return null;
            }

            IRibbonGroupItem t;
            // Horizontal and vertical containers are created new and tied to this ribbon; every
            // other type is looked up among existing tools by generated id, and when Id does not
            // parse, int.TryParse leaves 0 as the id.
            if (itemType == MenuItemTypes.HorizontalContainer)
            {
                t = new HorizontalRibbonToolContainer();
                (t as HorizontalRibbonToolContainer).Ribbon = this.XamRibbon;
            }
            else if (itemType == MenuItemTypes.VerticalContainer)
            {
                t = new VerticalRibbonToolContainer();
                (t as VerticalRibbonToolContainer).Ribbon = this.XamRibbon;
            }
            else
            {
                int toolId = 0;
                int.TryParse(TryReadAttribute(toolXml, "Id"), out toolId);
                t = this.XamRibbon.FindToolByGeneratedId(toolId);
            }

            // When no tool matches, the element is dropped.
            if (t == null)
                return null;


            toolDM.MenuHeader = TryReadAttribute(toolXml, "Header");
            toolDM.MenuType = itemType;
            toolDM.RibbonToolInstance = t;
            toolDM.IsVisible = TryReadAttribute(toolXml, "IsVisible").ToLower() == "true";
            // The id is re-read from the found tool through XamRibbon.GetIdOnTool rather than
            // copied from the attribute.
            toolDM.GeneratedToolId = XamRibbon.GetIdOnTool(t);

            RibbonTool rt = t as RibbonTool;
            // Only RibbonTool instances take the Image attribute, parsed with
            // UriKind.RelativeOrAbsolute.
            if (rt!=null) 
                toolDM.ImageSource = new Uri(TryReadAttribute(toolXml,"Image"),UriKind.RelativeOrAbsolute);




            // Any type other than Tool, such as a menu or a container, rebuilds its child elements
            // recursively into Tools.
            if (toolDM.MenuType != MenuItemTypes.Tool)
            {
                foreach (XNode node in toolXml.Nodes())
                {
                    XElement tool = (XElement)node;
                    RibbonToolDataModel toolDMFromXml = CreateToolNodeFromXml(tool);
                    if (toolDMFromXml != null)
                        toolDM.Tools.Add(toolDMFromXml);
                }
            }
            return toolDM;

        }
        #endregion CreateToolNodeFromXml

        #region FindParentInRibbon
        /// <summary>
        /// Searches each tab group for the item's direct container, then keeps climbing through
        /// FindItemContainer within that tab group until a container of the wanted type appears.
        /// Example: for a tool in a group, asking for Tab climbs from tool to group to tab. The
        /// result is null when the item is not found or no ancestor has that type.
        /// </summary>
        private RibbonBaseDataModel FindParentInRibbon(RibbonBaseDataModel item, MenuItemTypes desiredParent)
        {

            RibbonBaseDataModel itemParent = null;
            foreach (RibbonTabGroupDataModel tabGroup in this.RibbonVisualized)
            {
                itemParent = FindItemContainer(item, tabGroup);
                if (itemParent != null)
                {
                    while (itemParent != null && itemParent.MenuType != desiredParent)
                    {
                        itemParent = FindItemContainer(itemParent, tabGroup);
                    }
                    break;
                }
            }
            return itemParent;
        }
        #endregion  //FindParentInRibbon
        #endregion




        #region CreateNewTab
        /// <summary>
        /// Creates a new tab with a Tab node and a new group
        /// </summary>
        public void AddNewTab()
        {
            // The new tab model gets a fresh XamRibbonTabItem with a localized header; it reaches
            // the ribbon only when ApplyNewLayout inserts it.
            XamDataTreeNode dataNode = this.TreeRibbonVisualized.ActiveNode;   //Used to determine the containing RibbonTabGroup

            XamRibbonTabItem rtvw = new XamRibbonTabItem();
            rtvw.Header = Infragistics.SRRibbon.GetString("Node_CreateNewTab");
            RibbonTabDataModel rvm = new RibbonTabDataModel();
            rvm.MenuHeader = rtvw.Header;
            rvm.MenuType = MenuItemTypes.Tab;
            rvm.RibbonTabInstance = rtvw;
            rvm.IsVisible = true;

            // With no active node the tab goes to the end of the main tab group, and nothing is
            // added if that group is missing.
            if (dataNode == null)
            {
                //Append st the end of the Tab collection of the MainTabGroup.
                RibbonTabGroupDataModel mainTabGroup = this.RibbonVisualized.Where(tg => tg.MenuType == MenuItemTypes.MainTabGroup).FirstOrDefault();
                if (mainTabGroup != null)
                    mainTabGroup.Tabs.Add(rvm);
            }
            else
            {
                //Insert into the Tab collection of the tab group that the tab is being created in.
                RibbonBaseDataModel dmObject = null;
                // Climbs from the active node through parent nodes until one carries a tab group
                // model, so a selection anywhere under a contextual group puts the new tab into
                // that group.
                while (dmObject == null)
                {
                    if (dataNode.Data is RibbonTabGroupDataModel)
                    {
                        dmObject = dataNode.Data as RibbonBaseDataModel;
                    }
                    dataNode = dataNode.Manager.ParentNode;
                }

                if (dmObject != null)
                {
                    RibbonTabGroupDataModel RTG = dmObject as RibbonTabGroupDataModel;
                    RTG.Tabs.Add(rvm);
                
                }
            }


            // The first group is added before the placeholder: with Groups still empty,
            // AddNewGroup uses Add, then the placeholder is appended, giving [new group,
            // placeholder].
            this.AddNewGroup(rvm);                    //Append a new group to the RTG dm
            rvm.Groups.Add(CustomizationControlBase.CreateAddNewGroupPlaceHolder());
        }
        #endregion //CreateNewTab


        #region AddNewGroup
        /// <summary>
        /// Adds a new XamRibbonGroup instance to the active tab
        /// </summary>
        public void AddNewGroup()
        {
            XamDataTreeNode dataNode = this.TreeRibbonVisualized.ActiveNode;   //Used to determine the containing tab

            if (dataNode != null)
            {
                RibbonBaseDataModel dmObject = null;
                dmObject = dataNode.Data as RibbonBaseDataModel;
                // Walks up from the active node until it reaches a tab or a tab group; only a tab
                // gets the new group, so with a tab group selected nothing happens.
                while (!(dmObject.MenuType == MenuItemTypes.Tab || dmObject.MenuType == MenuItemTypes.MainTabGroup || dmObject.MenuType == MenuItemTypes.ContextualTabGroup))
                {
                    dataNode = dataNode.Manager.ParentNode;
                    dmObject = dataNode.Data as RibbonBaseDataModel;
                }

                if (dmObject.MenuType == MenuItemTypes.Tab)
                {
                    RibbonTabDataModel RTVW = (RibbonTabDataModel)dmObject;
                    this.AddNewGroup(RTVW);

                }
            }
        }
        #endregion //AddNewGroup


        #region AddNewGroup(tab)
        /// <summary>
        /// Adds a new XamRibbonGroup instance to the active tab
        /// </summary>
        public void AddNewGroup(RibbonTabDataModel tab)
        {
            if (tab == null)
                return;
            //Associate a group dm with a new ribboned group and add it to the tab.

            XamRibbonGroup rg = new XamRibbonGroup();
            // The new group and its model share the localized caption, and the group joins the
            // ribbon only when ApplyNewLayout merges the tab. With [G1, placeholder] the insert
            // below gives [G1, new group, placeholder].
            rg.Caption = Infragistics.SRRibbon.GetString("Node_CreateNewGroup");
            RibbonGroupDataModel dm = new RibbonGroupDataModel();

            dm.MenuHeader = rg.Caption;
            dm.MenuType = MenuItemTypes.Group;
            dm.RibbonGroupInstance = rg;

            //Insert new group before placeHolder
            if (tab.Groups.Count > 0)
                tab.Groups.Insert(tab.Groups.Count - 1, dm);
            else
                tab.Groups.Add(dm);

        }
        #endregion //AddNewGroup(tab)


        #region RenameNode
        public override void RenameNode(XamDataTreeNode node)
        {
            // Renaming happens inline by putting the node into the visualized tree's edit mode.
            this.TreeRibbonVisualized.EnterEditMode(node);
        }
        #endregion  //RenameNode


        #region ToggleNodeVisibility
        /// <summary>
        /// Changes the IsVisible value of any RibbonBaseDataModel node
        /// </summary>
        public override void ToggleNodeVisibility(XamDataTreeNode node)
        {
            if (node.Data is RibbonBaseDataModel)
            {
                RibbonBaseDataModel data = node.Data as RibbonBaseDataModel;
                // Only the model flag flips; for tabs and contextual tab groups the merge in
                // ApplyNewLayout copies it onto the ribbon.
                data.IsVisible = !data.IsVisible;
            }
        }
        #endregion  //ToggleNodeVisibility


        #region RemoveNode
        /// <summary>
        /// Removes a node from the layout
        /// </summary>
        /// <param name="node">XamDataTreeNode that should be removed</param>
        public override void RemoveNode(XamDataTreeNode node)
        {
            // The node's direct container is searched across every tab group, and the model is
            // removed from the child collection that matches the container's type.
            RibbonBaseDataModel rbdm = node.Data as RibbonBaseDataModel;

            RibbonBaseDataModel nodeParent = null;

            foreach (RibbonTabGroupDataModel tabGroup in this.RibbonVisualized)
            {
                nodeParent = FindItemContainer(rbdm, tabGroup);
                if (nodeParent != null)
                    break;
            }
            if (nodeParent != null)
            {
                if (nodeParent.MenuType == MenuItemTypes.MainTabGroup || nodeParent.MenuType == MenuItemTypes.ContextualTabGroup)
                    ((RibbonTabGroupDataModel)nodeParent).Tabs.Remove(rbdm as RibbonTabDataModel);
                if (nodeParent.MenuType == MenuItemTypes.Tab)
                    ((RibbonTabDataModel)nodeParent).Groups.Remove(rbdm as RibbonGroupDataModel);
                if (nodeParent.MenuType == MenuItemTypes.Group)
                    ((RibbonGroupDataModel)nodeParent).Tools.Remove(rbdm as RibbonToolDataModel);
                if (nodeParent.MenuType == MenuItemTypes.ToolGroup || nodeParent.MenuType == MenuItemTypes.ButtonGroup 
                    || nodeParent.MenuType == MenuItemTypes.HorizontalContainer || nodeParent.MenuType == MenuItemTypes.VerticalContainer)
                    ((RibbonToolDataModel)nodeParent).Tools.Remove(rbdm as RibbonToolDataModel);
            }
            else
            {
                // A model with no container is a top-level tab group; only a contextual one is
                // removed, so the main tab group always stays.
                if(rbdm.MenuType == MenuItemTypes.ContextualTabGroup)
                    this.RibbonVisualized.Remove(rbdm as RibbonTabGroupDataModel);
            }
        }
        #endregion  //RemoveNode

        #region CmbRibbonGroups_SelectionChanged
        private void CmbRibbonGroups_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // Events with no added item, such as the selection reset when InitializeDisplay clears
            // the items, are ignored, so the tree is not rebound against an empty selection.
            if (e.AddedItems.Count == 0)
                return;
            
            this.RebindVisualModelsToTree();
            
            
        }

        #endregion //CmbRibbonGroups_SelectionChanged
    }
}
