using System.Windows;
using System.Windows.Automation;
using System.Windows.Automation.Provider;
using System.Windows.Controls.Primitives;

namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// The XamRibbonCustomization commands that add special UI logic.
    /// </summary>
    public enum XamRibbonCustomizationCommand
    {
        /// <summary>
        /// Closes the dialog
        /// </summary>
        Close,
        
        /// <summary>
        /// Commits the set of changes and closes the dialog.
        /// </summary>
        Ok,
        
        /// <summary>
        /// Shifts the currently selected island to the right
        /// </summary>
        ShiftRight,
        
        /// <summary>
        /// Shifts the currently selected island up
        /// </summary>
        ShiftUp,
        
        /// <summary>
        /// Shifts the currently selected island down
        /// </summary>
        ShiftDown,
        
        /// <summary>
        /// Adds a new tab
        /// </summary>
        AddNewTab,
        
        /// <summary>
        /// Adds a new group
        /// </summary>
        AddNewGroup,
        
        /// <summary>
        /// Renames the selected node
        /// </summary>
        RenameNode,
        
        /// <summary>
        /// Toggles node visibility
        /// </summary>
        ToggleNodeVisibility,

        /// <summary>
        /// Removes the currently selected tab or group
        /// </summary>
        RemoveNode,
        
        /// <summary>
        /// Resets the currently selected tab control
        /// </summary>
        ResetCurrentSelectedControl,
        
        /// <summary>
        /// Hard reset
        /// </summary>
        ResetEverything,

        /// <summary>
        /// Pops up a dialog to show the user files to open containing a saved RibbonState xml
        /// </summary>
        DoImportForEverything,

        /// <summary>
        /// Pops up a dialog to get the user to save the current ribbons state in a xml file format of ribbonCustomizationAllState.ribbon
        /// </summary>
        DoExportForEverything,

        /// <summary>
        /// Used to collapse the tree node manager panel
        /// </summary>
        CollapseLeft,

        /// <summary>
        /// Used to expand the tree node manager panel
        /// </summary>
        CollapseRight,

        /// <summary>
        /// Used to track the Tab selection changed for updating the UI of the buttons.
        /// </summary>
        TabSelectionChanged
    }
}
