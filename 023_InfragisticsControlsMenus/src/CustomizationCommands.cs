using System.Windows.Input;
using Infragistics;
using Infragistics.Controls;
using System.Windows;

namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// Shows the <see cref="XamRibbon"/> customization dialog to allow customization of the QuickAccessToolbar.
    /// </summary>
    public class CustomizeQATCommand : ToolCommandBase
    {
        /// <summary>
        /// Executes the action represented by this command type if the <see cref="XamRibbon"/> parameter isn't null.
        /// </summary>
        /// <param name="ribbon">A ribbon object to execute the command on.</param>
        public override void Execute(XamRibbon ribbon)
        {
            // A null ribbon makes this command, and each of the other ribbon commands here, a
            // no-op rather than an error.
            if (ribbon != null)
            {
                ribbon.ShowCustomizationDialog(RibbonCustomizationType.QuickAccessToolbar);
            }
        }
    }
    /// <summary>
    /// Shows the <see cref="XamRibbon"/> customization dialog to allow customization of the Ribbon.
    /// </summary>
    public class CustomizeRibbonCommand : ToolCommandBase
    {
        /// <summary>
        /// Executes the action represented by this command type if the <see cref="XamRibbon"/> parameter isn't null.
        /// </summary>
        /// <param name="ribbon">A ribbon object to execute the command on.</param>
        public override void Execute(XamRibbon ribbon)
        {
            if (ribbon != null)
            {
                ribbon.ShowCustomizationDialog(RibbonCustomizationType.Ribbon);
            }
        }
    }
    /// <summary>
    /// Updates the location of the <see cref="XamRibbon"/> tool items in the QuickAccessToolbar to show them above the ribbon.
    /// </summary>
    public class ShowQATAboveRibbonCommand : ToolCommandBase
    {
        /// <summary>
        /// Executes the action represented by this command type if the <see cref="XamRibbon"/> parameter isn't null.
        /// </summary>
        /// <param name="ribbon">A ribbon object to execute the command on.</param>
        public override void Execute(XamRibbon ribbon)
        {
            if (ribbon != null)
            {
                // The ribbon's location property is set directly, so executing this command when
                // the toolbar is already above the ribbon changes nothing visible.
                ribbon.QuickAccessToolbarLocation = QuickAccessToolbarLocation.AboveRibbon;
            }
        }
    }
    /// <summary>
    /// Updates the location of the <see cref="XamRibbon"/> tool items in the QuickAccessToolbar to show them below the ribbon.
    /// </summary>
    public class ShowQATBelowRibbonCommand : ToolCommandBase
    {
        /// <summary>
        /// Executes the action represented by this command type if the <see cref="XamRibbon"/> parameter isn't null.
        /// </summary>
        /// <param name="ribbon">A ribbon object to execute the command on.</param>
        public override void Execute(XamRibbon ribbon)
        {
            if (ribbon != null)
            {
                ribbon.QuickAccessToolbarLocation = QuickAccessToolbarLocation.BelowRibbon;
            }
        }
    }

    /// <summary>
    /// Stores command types that a user can execute to change the ribbon or quick access toolbar
    /// </summary>
    public class CustomizationCommandSource : Infragistics.Controls.CommandSource
    {
        /// <summary>
        /// Gets or sets the command property that defines the type of command to execute
        /// </summary>
        public EndUserCustomizations CommandType { get; set; }

        /// <summary>
        /// Method to retrieve a command based on the setting of the command type
        /// </summary>
        /// <returns></returns>
        protected override ICommand ResolveCommand()
        {
            // Each resolve creates a new command instance, so no command state is shared between
            // sources or between calls.
            switch (this.CommandType)
            {
                // AddToQATCommand and RemoveFromQATCommand are mapped here like the other command
                // types.
                case EndUserCustomizations.AddToQAT: return new AddToQATCommand();
                case EndUserCustomizations.CustomizeQAT: return new CustomizeQATCommand();
                case EndUserCustomizations.CustomizeRibbon: return new CustomizeRibbonCommand();
                case EndUserCustomizations.RemoveFromQAT: return new RemoveFromQATCommand();
                case EndUserCustomizations.ShowQATAboveRibbon: return new ShowQATAboveRibbonCommand();
                case EndUserCustomizations.ShowQATBelowRibbon: return new ShowQATBelowRibbonCommand();
            }

            // Any CommandType value not listed above resolves to null, so the source has no
            // command to execute.
            return null;
        }
    }
}
