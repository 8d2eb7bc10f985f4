namespace Infragistics.Controls.Menus
{
    using System.Linq;
    using Infragistics.Controls.Menus.Primitives;
    using System.IO;
    using System.Windows;
    using System.Windows.Controls;
    using System.Windows.Media;

    using System.Xml.Linq;
  
    /// <summary>
    /// Base class for XamRibbon custumization commands like: Ok, Reset etc.
    /// </summary>
    public abstract class XamRibbonCustomizationCommandBase : Infragistics.CommandBase
    {
        #region CanExecute
        /// <summary>
        /// If dialog container is disabled, all its primitives will re resolved as disabled from theme level.
        /// The only action for which there is important to have disabled state is ok, and command itself verifies the integrity of the changes done
        /// </summary>
        public override bool CanExecute(object parameter)
        {
            // Always true. Disabled appearance comes from the container, and the Ok path relies on
            // the dialog checking its own changes.
            return true;
        }
        #endregion

        #region Execute
        /// <summary>
        /// Called when the command is about to be executed.
        /// </summary>
        public override void Execute(object parameter)
        {
            // A dialog window parameter runs only the window overload, then returns before
            // base.Execute.
            XamRibbonCustomizationDialogWindow w = parameter as XamRibbonCustomizationDialogWindow;

            if (w != null)
            {
                this.ExecuteCommand(w);
                return;
            }
            else
            {
                CustomizationControlBase control = parameter as CustomizationControlBase;

                if (control != null)
                {

                    // Export, import and reset act on the whole dialog, so for them the window is
                    // found by walking up from the control. If no window is found, only the
                    // control overload below runs.
                    if (this is XamRibbonCustomizationDoExportCommand ||
                        this is XamRibbonCustomizationDoImportCommand ||
                        this is XamRibbonCustomizationResetLayoutCommand)
                    {
                        XamRibbonCustomizationDialogWindow window = this.FindParentContainer<XamRibbonCustomizationDialogWindow>(control);

                        if (window != null)
                            this.ExecuteCommand(window, control);
                    }

                    // This runs for every command given a control, including the three above, so
                    // it follows their window overload. Those three leave this overload empty, so
                    // the call has no further effect for them.
                    this.ExecuteCommand(control);
                    
                }

                // A node parameter is checked independently of the control branch, so a parameter
                // that is neither a window, a control nor a node reaches only base.Execute.
                XamDataTreeNode node = parameter as XamDataTreeNode;

                if (node != null)
                {
                    // The owning control is found from the node's tree. If none is found, control1
                    // is null and the node overload receives null.
                    CustomizationControlBase control1 = this.FindParentContainer<CustomizationControlBase>(node.NodeLayout.Tree);
                    this.ExecuteCommand(control1, node);
                }
            }

            // This runs for every parameter except a dialog window, which returns early above, so
            // a window-targeted command never reaches the base implementation.
            base.Execute(parameter);
        }

        /// <summary>
        /// Executes command on the customization dialog window
        /// </summary>
        protected virtual void ExecuteCommand(XamRibbonCustomizationDialogWindow window)
        {
        }

        /// <summary>
        /// Searches for the specific parent container type, by recursively calling visual tree/inherit chain
        /// </summary>
        /// <typeparam name="TParentType"> Class type we are searching</typeparam>
        private TParentType FindParentContainer<TParentType>(UIElement element) where TParentType : class
        {
            // A null element ends the recursion, so default(TParentType), which is null for this
            // class constraint, means no ancestor of that type exists.
            if (element == null)
                return default(TParentType);

            if (element is TParentType)
                return (element as TParentType);

            // The visual parent is tried first. Only if that chain yields nothing is the logical
            // Parent tried, which covers elements whose visual parent chain does not reach the
            // container.
            TParentType result = this.FindParentContainer<TParentType>(VisualTreeHelper.GetParent(element) as UIElement);

            // This assumes every element reached here is a FrameworkElement. A plain UIElement
            // with no matching ancestor would make the cast null and throw on .Parent.
            return result ?? this.FindParentContainer<TParentType>((element as FrameworkElement).Parent as UIElement);
        }

        /// <summary>
        /// Executes command on the relevant customization control.
        /// </summary>
        /// <param name="control">
        /// Customization control in the logical child of the selected control.
        /// </param>
        protected virtual void ExecuteCommand(CustomizationControlBase control)
        {

        }

        /// <summary>
        /// Executes command on the customization dialog and the selected customization control
        /// </summary>
        /// <param name="window">The customization dialog</param>
        /// <param name="control">The customization control</param>
        protected virtual void ExecuteCommand(XamRibbonCustomizationDialogWindow window, CustomizationControlBase control)
        {

        }

        /// <summary>
        /// Executes the tree view node command with the specific customization control passed in.
        /// </summary>
        protected virtual void ExecuteCommand(CustomizationControlBase control, XamDataTreeNode node)
        {

        }

        #endregion
        }

    #region XamRibbonCustomizationCloseCommand

    /// <summary>
    /// Implements closing command.
    /// </summary>
    public class XamRibbonCustomizationCloseCommand : XamRibbonCustomizationCommandBase
    {
        #region ExecuteCommand
        /// <summary>
        /// Close command implementation
        /// </summary>
        protected override void ExecuteCommand(XamRibbonCustomizationDialogWindow window)
        {
            window.CloseDialog(false);
        }
        #endregion
    }
    #endregion

    #region XamRibbonCustomizationOkCommand
    /// <summary>
    /// Implements ok command.
    /// </summary>
    public class XamRibbonCustomizationOkCommand : XamRibbonCustomizationCommandBase
    {
        /// <summary>
        /// OK command implementation.
        /// </summary>
        protected override void ExecuteCommand(XamRibbonCustomizationDialogWindow window)
        {
            window.CloseDialog(true);
        }
    }
    #endregion

    #region XamRibbonCustomizationAddNewTabCommand
    /// <summary>
    /// Implements adding new tab command.
    /// </summary>
    public class XamRibbonCustomizationAddNewTabCommand : XamRibbonCustomizationCommandBase
    {
        /// <summary>
        /// Add new tab command implementation.
        /// </summary>
        protected override void ExecuteCommand(CustomizationControlBase control)
        {
            RibbonCustomizationControl ribbonCC = control as RibbonCustomizationControl;
            if (ribbonCC != null)
            {
                // Only a ribbon customization control can add tabs, so the command does nothing
                // for other customization controls.
                ribbonCC.AddNewTab();
            }
        }
    }
    #endregion

    #region XamRibbonCustomizationAddNewGroupCommand
    /// <summary>
    /// Implements adding new group command.
    /// </summary>
    public class XamRibbonCustomizationAddNewGroupCommand : XamRibbonCustomizationCommandBase
    {
        /// <summary>
        /// Add new group command implementation.
        /// </summary>
        protected override void ExecuteCommand(CustomizationControlBase control)
        {
            RibbonCustomizationControl ribbonCC = control as RibbonCustomizationControl;
            if (ribbonCC != null)
            {
                // As with tabs, groups are added only through the ribbon customization control,
                // and other controls are skipped.
                ribbonCC.AddNewGroup();
            }
        }
    }
    #endregion

    #region XamRibbonCustomizationRenameNodeCommand
    /// <summary>
    /// Implements rename command.
    /// </summary>
    public class XamRibbonCustomizationRenameNodeCommand : XamRibbonCustomizationCommandBase
    {
        /// <summary>
        /// Rename command implementation.
        /// </summary>
        /// <remarks>
        /// Rename command can only be undertaken when no drag and drop operation is in process.
        /// Calling rename node in the event when drag/drop operation is in process will result in the dragging operation to silently die.
        /// </remarks>
        protected override void ExecuteCommand(CustomizationControlBase control, XamDataTreeNode node)
        {
            // The drag check guards against ending an active drag operation without notice, as the
            // remarks describe.
            if (!control.IsNodeDraggingInProcess)
                control.RenameNode(node);
        }
    }
    #endregion

    #region XamRibbonCustomizationToggleNodeVisibilityCommand
    /// <summary>
    /// Implements toggle visibility  command.
    /// </summary>
    public class XamRibbonCustomizationToggleNodeVisibilityCommand : XamRibbonCustomizationCommandBase
    {
        /// <summary>
        /// Toggle node visibility command implementation.
        /// </summary>
        /// <remarks>
        /// Toggle node visibility  can only be undertaken when no drag and drop operation is in process.
        /// Calling toggle node visibility in the event when drag/drop operation is in process will result in the dragging operation to silently die.
        /// </remarks>
        protected override void ExecuteCommand(CustomizationControlBase control, XamDataTreeNode node)
        {
            if (!control.IsNodeDraggingInProcess)
                control.ToggleNodeVisibility(node);
        }
    }
    #endregion

    #region XamRibbonCustomizationRemoveNodeCommand
    /// <summary>
    /// Implements remove node command.
    /// </summary>
    public class XamRibbonCustomizationRemoveNodeCommand : XamRibbonCustomizationCommandBase
    {
        /// <summary>
        /// Remove node command implementation.
        /// </summary>
        /// <remarks>
        /// Remove node  can only be undertaken when no drag and drop operation is in process.
        /// Calling remove node in the event when drag/drop operation is in process will result in the dragging operation to silently die.
        /// </remarks>
        protected override void ExecuteCommand(CustomizationControlBase control, XamDataTreeNode node)
        {
            if (!control.IsNodeDraggingInProcess)
                control.RemoveNode(node);
        }     
    }
    #endregion

    #region XamRibbonCustomizationShiftRightCommand
    /// <summary>
    /// Implements node shifting to the right command.
    /// </summary>
    public class XamRibbonCustomizationShiftRightCommand : XamRibbonCustomizationCommandBase
    {
        /// <summary>
        /// Node shifting right command implementation.
        /// </summary>
        protected override void ExecuteCommand(CustomizationControlBase control)
        {
            // Unlike add tab and add group, the shift commands do not check the control type and
            // call any customization control directly.
            control.ShiftLayoutItem(ShiftRibbonItemDirection.Right);
        }
    }
    #endregion

    #region XamRibbonCustomizationShiftUpCommand
    /// <summary>
    /// Impelements node shifting up command.
    /// </summary>
    public class XamRibbonCustomizationShiftUpCommand : XamRibbonCustomizationCommandBase
    {
        /// <summary>
        /// Node shifting up command implementation.
        /// </summary>
        protected override void ExecuteCommand(CustomizationControlBase control)
        {
            control.ShiftLayoutItem(ShiftRibbonItemDirection.Up);
        }
    }
    #endregion

    #region XamRibbonCustomizationShiftDownCommand
    /// <summary>
    /// Implements node shifitng down command.
    /// </summary>
    public class XamRibbonCustomizationShiftDownCommand : XamRibbonCustomizationCommandBase
    {
        /// <summary>
        /// Node shifting down command implementation.
        /// </summary>
        protected override void ExecuteCommand(CustomizationControlBase control)
        {
            control.ShiftLayoutItem(ShiftRibbonItemDirection.Down);
        }
    }
    #endregion

    #region XamRibbonCustomizationResetLayoutCommand
    /// <summary>
    /// Implements reset everything command.
    /// </summary>
    public class XamRibbonCustomizationResetLayoutCommand : XamRibbonCustomizationCommandBase
    {
        private bool _onlySelectedControl;

        /// <summary>
        /// Conctructor
        /// </summary>
        /// <param name="onlySelectedControl">
        /// Determines, whether the command is to be applied only to the customization control selected on the particular tab item, or to the both customization
        /// controls.
        /// </param>
        public XamRibbonCustomizationResetLayoutCommand(bool onlySelectedControl)
        {
            _onlySelectedControl = onlySelectedControl;
        }

        /// <summary>
        /// Reset command and its execution
        /// </summary>
        protected override void ExecuteCommand(XamRibbonCustomizationDialogWindow window, CustomizationControlBase control)
        {
            // True means the reset applies only to the control that raised the command. False
            // reverts both the ribbon and the quick access toolbar controls together.
            if (_onlySelectedControl)
            {
                control.RevertLayout();
            }
            else
            {
                window.RibbonCustomizationControl.RevertLayout();
                window.QatCustomizationControl.RevertLayout();
            }
        }
    }
    #endregion

    #region XamRibbonCustomizationDoImportCommand
    /// <summary>
    /// Implements importing all data command.
    /// </summary>
    public class XamRibbonCustomizationDoImportCommand : XamRibbonCustomizationCommandBase
    {
        /// <summary>
        /// Do import for everything command implementation.
        /// </summary>
        protected override void ExecuteCommand(XamRibbonCustomizationDialogWindow window, CustomizationControlBase control)
        {
            XDocument document = null;

            OpenFileDialog openDialog = new OpenFileDialog();
            openDialog.Filter = "XML Files|*.xml";

            if (openDialog.ShowDialog() == true)
            {
                using (StreamReader reader = openDialog.File.OpenText())
                {
                    // XDocument.Load throws on malformed XML, and nothing here catches it, so the
                    // exception propagates out of Execute.
                    document = XDocument.Load(reader);
                }
            }

            // A cancelled dialog leaves document null, and any root other than
            // XamWebRibbonExportData is ignored. In either case nothing is imported and neither
            // control changes.
            if ((document == null) ||
                (document.Root == null) ||
                (document.Root.Name != "XamWebRibbonExportData"))
                return;

            // Only element children are handed on, and comments, text and other node kinds are
            // skipped. Every element goes to both controls, so each control must ignore elements
            // that are not its own.
            foreach (XNode rootNode in document.Root.Nodes())
            {
                XElement el = rootNode as XElement;

                if (el == null)
                    continue;

                window.RibbonCustomizationControl.ImportRequested(el);
                window.QatCustomizationControl.ImportRequested(el);
            }            
        }
    }
    #endregion

    #region XamRibbonCustomizationDoExportCommand
    /// <summary>
    /// Implements export everything command.
    /// </summary>
    public class XamRibbonCustomizationDoExportCommand : XamRibbonCustomizationCommandBase
    {
        /// <summary>
        /// Do export for everything command implementation.
        /// </summary>
        protected override void ExecuteCommand(XamRibbonCustomizationDialogWindow window, CustomizationControlBase control)
        {
            // The export is built before the save dialog opens, so the controls are queried even
            // if the user then cancels.
            XDocument doc = new XDocument();

            // This root name must match the name the import checks for, or exported files cannot
            // be read back.
            var rootNode = new XElement("XamWebRibbonExportData");
            doc.Add(rootNode);

            // The order is ribbon first, then quick access toolbar. Import sends every element to
            // both controls, so it does not depend on this order.
            rootNode.Add(window.RibbonCustomizationControl.ExportRequested());
            rootNode.Add(window.QatCustomizationControl.ExportRequested());

            SaveFileDialog exportFileDialog = new SaveFileDialog();
            exportFileDialog.DefaultExt = ".xml";
            exportFileDialog.Filter = "XML Files|*.xml";

            // ShowDialog returns a nullable bool. Only an explicit true saves, and cancel or null
            // writes nothing.
            if (exportFileDialog.ShowDialog() == true)
            {
                using (Stream outputStream = exportFileDialog.OpenFile())
                {
                    doc.Save(outputStream);
                }
            }
        }
    }
    #endregion

    #region XamRibbonCustomizationCollapseLeftCommand
    /// <summary>
    /// Implements collapse to the left command.
    /// </summary>
    public class XamRibbonCustomizationCollapseLeftCommand : XamRibbonCustomizationCommandBase
    {
        /// <summary>
        /// Collapse left command implementation.
        /// </summary>
        protected override void ExecuteCommand(CustomizationControlBase control)
        {
            control.CollapseLeft();
        }
    }
    #endregion

    #region XamRibbonCustomizationCollapseRightCommand
    /// <summary>
    /// Implements collapse to the right command.
    /// </summary>
    public class XamRibbonCustomizationCollapseRightCommand : XamRibbonCustomizationCommandBase
    {
        /// <summary>
        /// Collapse right command implementation.
        /// </summary>
        protected override void ExecuteCommand(CustomizationControlBase control)
        {
            control.CollapseRight();
        }
    }
    #endregion

    #region XamRibbonCustomizationTabSelectionChangedCommand
    /// <summary>
    /// Implements resetting the customization controls of the dialog window.
    /// </summary>
    public class XamRibbonCustomizationTabSelectionChangedCommand : XamRibbonCustomizationCommandBase
    {
        /// <summary>
        /// Selection change notification.
        /// </summary>
        protected override void ExecuteCommand(XamRibbonCustomizationDialogWindow window)
        {
            window.ResetCustomizationControls();
        }
    }
    #endregion

    /// <summary>
    /// Command source uses one on the predefined commands to respond to events.
    /// </summary>
    public class XamRibbonCustomizationCommandSource : Infragistics.Controls.CommandSource
    {
        /// <summary>
        /// Gets or sets type of command that will be associated with this source.
        /// </summary>
        public XamRibbonCustomizationCommand CommandType
        {
            // The command is resolved from this value, so it should be set before ResolveCommand
            // is called.
            get;
            set;
        }


        /// <summary>
        /// Resolves the command that should be associated with this command source.
        /// </summary>
        protected override System.Windows.Input.ICommand ResolveCommand()
        {
            System.Windows.Input.ICommand cmd = null;

            switch (CommandType)
            {
                case XamRibbonCustomizationCommand.Close:
                    cmd = new XamRibbonCustomizationCloseCommand();
                    break;
                case XamRibbonCustomizationCommand.Ok:
                    cmd = new XamRibbonCustomizationOkCommand();
                    break;
                case XamRibbonCustomizationCommand.ShiftRight:
                    cmd = new XamRibbonCustomizationShiftRightCommand();
                    break;
                case XamRibbonCustomizationCommand.ShiftUp:
                    cmd = new XamRibbonCustomizationShiftUpCommand();
                    break;
                case XamRibbonCustomizationCommand.ShiftDown:
                    cmd = new XamRibbonCustomizationShiftDownCommand();
                    break;
                case XamRibbonCustomizationCommand.AddNewTab:
                    cmd = new XamRibbonCustomizationAddNewTabCommand();
                    break;
                case XamRibbonCustomizationCommand.AddNewGroup:
                    cmd = new XamRibbonCustomizationAddNewGroupCommand();
                    break;
                case XamRibbonCustomizationCommand.RenameNode:
                    cmd = new XamRibbonCustomizationRenameNodeCommand();
                    break;
                case XamRibbonCustomizationCommand.ToggleNodeVisibility:
                    cmd = new XamRibbonCustomizationToggleNodeVisibilityCommand();
                    break;
                case XamRibbonCustomizationCommand.RemoveNode:
                    cmd = new XamRibbonCustomizationRemoveNodeCommand();
                    break;
                case XamRibbonCustomizationCommand.ResetCurrentSelectedControl:
                case XamRibbonCustomizationCommand.ResetEverything:
                    // Both reset kinds share one class. The flag is true only for
                    // ResetCurrentSelectedControl; ResetEverything passes false.
                    cmd = new XamRibbonCustomizationResetLayoutCommand(this.CommandType == XamRibbonCustomizationCommand.ResetCurrentSelectedControl ? true : false);
                    break;
                case XamRibbonCustomizationCommand.DoImportForEverything:
                    cmd = new XamRibbonCustomizationDoImportCommand();
                    break;
                case XamRibbonCustomizationCommand.DoExportForEverything:
                    cmd = new XamRibbonCustomizationDoExportCommand();
                    break;
                case XamRibbonCustomizationCommand.CollapseLeft:
                    cmd = new XamRibbonCustomizationCollapseLeftCommand();
                    break;
                case XamRibbonCustomizationCommand.CollapseRight   :
                    cmd = new XamRibbonCustomizationCollapseRightCommand();
                    break;
                case XamRibbonCustomizationCommand.TabSelectionChanged:
                    cmd = new XamRibbonCustomizationTabSelectionChangedCommand();
                    break;
                
                
            }

            // Any command kind not listed above yields null, so the source gets no command for it.
            return cmd;
        }
    }
}
