using System;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Markup;
using System.Windows.Media.Animation;
using Infragistics.Controls.Interactions;
using Infragistics.Controls.Menus;
using Infragistics.Controls.Menus.Primitives;
using System.IO.IsolatedStorage;
using System.Xml.Linq;
using System.Xml;
using System.Security;
using Infragistics.Collections;
using Infragistics.Controls.Menus.CompatControls;
using System.Windows.Threading;
using System.Windows.Interop;
namespace Infragistics.Controls.Menus.Primitives
{
    public abstract partial class CustomizationControlBase : CommandBarBase
    {
        #region Events

        #region RenameSelectionRequested Event

        /// <summary>
        /// Identifies the <see cref="RenameSelectionRequested"/> routed event.
        /// </summary>
        /// <seealso cref="RenameSelectionRequested"/>
        /// <seealso cref="RenameSelectionRequestedEventArgs"/>
        /// <seealso cref="OnRenameSelectionRequested"/>
        public static readonly RoutedEvent RenameSelectionRequestedEvent = EventManager.RegisterRoutedEvent("RenameSelectionRequested", RoutingStrategy.Bubble, typeof(EventHandler<RenameSelectionRequestedEventArgs>), typeof(CustomizationControlBase));

        /// <summary>
        /// Occurs when a the user requests to rename a tab, group, or tool in the XamRibbon.
        /// </summary>
        /// <remarks>
        /// <para class="body">
        /// RenameSelectionRequested may be raised when the user has expanded the Customization UI and clicked on the Name button on any tab, group or tool.
        /// </para>
        /// <para class="body">
        ///  RenameSelectionRequested can be handled and cancelled.
        /// </para>
        /// </remarks>
        ///<seealso cref="RenameSelectionRequestedEvent"/>
        ///<seealso cref="RenameSelectionRequestedEventArgs"/>
        ///<seealso cref="OnRenameSelectionRequested"/>
        public event EventHandler<RenameSelectionRequestedEventArgs> RenameSelectionRequested
        {
            add
            {
                // Each handler is stored on the routed event, not in a field, so handlers attached
                // on an ancestor element also see this event as it bubbles up.
                this.AddHandler(CustomizationControlBase.RenameSelectionRequestedEvent, value);
            }
            remove
            {
                // Removal has to pass the same delegate that was added; a new lambda with the same
                // body is a different delegate and will not match.
                this.RemoveHandler(CustomizationControlBase.RenameSelectionRequestedEvent, value);
            }
        }

        /// <summary>
        /// Called when the <see cref="RenameSelectionRequestedEvent"/> has been raised.
        /// </summary>
        /// <seealso cref="RenameSelectionRequested"/>
        /// <seealso cref="RenameSelectionRequestedEventArgs"/>
        /// <seealso cref="RenameSelectionRequestedEvent"/>
        protected virtual void OnRenameSelectionRequested(RenameSelectionRequestedEventArgs e)
        {
            // Raising bubbles the args from this control toward the root, so any handler along the
            // way can mark the event as handled.
            this.RaiseEvent(e);
        }

        #endregion //RenameSelectionRequested Event

        #region RevertCustomizationsRequested Event

        /// <summary>
        /// Identifies the <see cref="RevertCustomizationsRequested"/> routed event.
        /// </summary>
        /// <seealso cref="RevertCustomizationsRequested"/>
        /// <seealso cref="RevertCustomizationsRequestedEventArgs"/>
        /// <seealso cref="OnRevertCustomizationsRequested"/>
        public static readonly RoutedEvent RevertCustomizationsRequestedEvent = EventManager.RegisterRoutedEvent("RevertCustomizationsRequested", RoutingStrategy.Bubble, typeof(EventHandler<RevertCustomizationsRequestedEventArgs>), typeof(CustomizationControlBase));

        /// <summary>
        /// Occurs when a the user requests to revert the customizations in the XamRibbon.
        /// </summary>
        /// <remarks>
        /// <para class="body">
        /// RevertCustomizationsRequested may be raised when the user has expanded the Customization UI and has clicked on the Revert Customizations Button.
        /// </para>
        /// <para class="body">
        ///  RevertCustomizationsRequested can be handled and cancelled.
        /// </para>
        /// <para class="body">
        ///  Upon Revert, the LayoutHasChanged Value of the XamRibbon will be returned to false.
        /// </para>
        /// </remarks>
        ///<seealso cref="RevertCustomizationsRequestedEvent"/>
        ///<seealso cref="RevertCustomizationsRequestedEventArgs"/>
        ///<seealso cref="OnRevertCustomizationsRequested"/>
        public event EventHandler<RevertCustomizationsRequestedEventArgs> RevertCustomizationsRequested
        {
            add
            {
                // Adding and removing go through the routed event store, so this event behaves
                // like the other customization events in bubbling and handling.
                this.AddHandler(CustomizationControlBase.RevertCustomizationsRequestedEvent, value);
            }
            remove
            {
                this.RemoveHandler(CustomizationControlBase.RevertCustomizationsRequestedEvent, value);
            }
        }

        /// <summary>
        /// Called when the <see cref="RevertCustomizationsRequestedEvent"/> has been raised.
        /// </summary>
        /// <seealso cref="RevertCustomizationsRequested"/>
        /// <seealso cref="RevertCustomizationsRequestedEventArgs"/>
        /// <seealso cref="RevertCustomizationsRequestedEvent"/>
        protected virtual void OnRevertCustomizationsRequested(RevertCustomizationsRequestedEventArgs e)
        {
            // The args are raised as given, so a derived class that overrides this must call the
            // base method or handlers will never run.
            this.RaiseEvent(e);
        }

        #endregion //RevertCustomizationsRequested Event

        #region ImportCustomizationsRequest Event

        /// <summary>
        /// Identifies the <see cref="ImportCustomizationsRequested"/> routed event.
        /// </summary>
        /// <seealso cref="ImportCustomizationsRequested"/>
        /// <seealso cref="ImportCustomizationsRequestedEventArgs"/>
        /// <seealso cref="OnImportCustomizationsRequested"/>
        public static readonly RoutedEvent ImportCustomizationsRequestedEvent = EventManager.RegisterRoutedEvent("ImportCustomizationsRequest", RoutingStrategy.Bubble, typeof(EventHandler<ImportCustomizationsRequestedEventArgs>), typeof(CustomizationControlBase));

        /// <summary>
        /// Occurs when a the user requests to import the customization layout xml into the ribbon.
        /// </summary>
        /// <remarks>
        /// <para class="body">
        /// ImportCustomizationsRequested may be raised when the user has expanded the Customization UI and has clicked on the import link button.
        /// </para>
        ///<para class="body">
        ///ImportCustomizationsRequested was raised but not handled. The default settings are applied.
        ///</para>
        /// <para class="body">
        ///  ImportCustomizationsRequested can be handled. When handled, developers will be provided the completd XElement upon Import.
        /// </para>
        /// <para class="body">
        ///  The ImportCustomizationsRequest Event will optionally raise the LayoutHasChanged Event if the user confirms the intended operation.
        /// </para>
        /// </remarks>
        ///<seealso cref="ImportCustomizationsRequestedEvent"/>
        ///<seealso cref="ImportCustomizationsRequestedEventArgs"/>
        ///<seealso cref="OnImportCustomizationsRequested"/>
        public event EventHandler<ImportCustomizationsRequestedEventArgs> ImportCustomizationsRequested
        {
            add
            {
                // Handlers are kept on the routed event, so an element above this control in the
                // tree can handle import without a direct reference to it.
                this.AddHandler(CustomizationControlBase.ImportCustomizationsRequestedEvent, value);
            }
            remove
            {
                this.RemoveHandler(CustomizationControlBase.ImportCustomizationsRequestedEvent, value);
            }
        }

        /// <summary>
        /// Called when the <see cref="ImportCustomizationsRequestedEvent"/> has been raised.
        /// </summary>
        /// <seealso cref="ImportCustomizationsRequested"/>
        /// <seealso cref="ImportCustomizationsRequestedEventArgs"/>
        /// <seealso cref="ImportCustomizationsRequestedEvent"/>
        protected virtual void OnImportCustomizationsRequested(ImportCustomizationsRequestedEventArgs e)
        {
            // Handlers see the args in bubbling order, from this control outward toward the root.
            this.RaiseEvent(e);
        }

        #endregion //ImportCustomizationsRequest Event

        #region ExportCustomizationsRequest Event

        /// <summary>
        /// Identifies the <see cref="ExportCustomizationsRequested"/> routed event.
        /// </summary>
        /// <seealso cref="ExportCustomizationsRequested"/>
        /// <seealso cref="ExportCustomizationsRequestedEventArgs"/>
        /// <seealso cref="OnExportCustomizationsRequested"/>
        public static readonly RoutedEvent ExportCustomizationsRequestedEvent = EventManager.RegisterRoutedEvent("ExportCustomizationsRequested", RoutingStrategy.Bubble, typeof(EventHandler<ExportCustomizationsRequestedEventArgs>), typeof(CustomizationControlBase));

        /// <summary>
        /// Occurs when a the user requests to export the customization layout into Xml.
        /// </summary>
        /// <remarks>
        /// <para class="body">
        /// ExportCustomizationsRequested may be raised when the user has expanded the Customization UI and has clicked on the export link button.
        /// </para>
        ///<para class="body">
        ///ExportCustomizationsRequested was raised but not handled. By Default the customized layout is exported to Xml.
        ///</para>
        /// <para class="body">
        ///  ExportCustomizationsRequested can be handled for a custom user Xml experience.
        /// </para>
        /// </remarks>
        ///<seealso cref="ExportCustomizationsRequestedEvent"/>
        ///<seealso cref="ExportCustomizationsRequestedEventArgs"/>
        ///<seealso cref="OnExportCustomizationsRequested"/>
        public event EventHandler<ExportCustomizationsRequestedEventArgs> ExportCustomizationsRequested
        {
            add
            {
                // Handlers are kept on the routed event, so one handler on an ancestor can serve
                // exports from several customization controls.
                this.AddHandler(CustomizationControlBase.ExportCustomizationsRequestedEvent, value);
            }
            remove
            {
                this.RemoveHandler(CustomizationControlBase.ExportCustomizationsRequestedEvent, value);
            }
        }

        /// <summary>
        /// Called when the <see cref="ExportCustomizationsRequestedEvent"/> has been raised.
        /// </summary>
        /// <seealso cref="ExportCustomizationsRequested"/>
        /// <seealso cref="ExportCustomizationsRequestedEventArgs"/>
        /// <seealso cref="ExportCustomizationsRequestedEvent"/>
        protected virtual void OnExportCustomizationsRequested(ExportCustomizationsRequestedEventArgs e)
        {
            // A handler may set the args as handled, and later listeners on the route only run if
            // they were registered to receive handled events.
            this.RaiseEvent(e);
        }

        #endregion //ExportCustomizationsRequest Event

        #region DeleteSelectionRequested Event

        /// <summary>
        /// Identifies the <see cref="DeleteSelectionRequested"/> routed event.
        /// </summary>
        /// <seealso cref="DeleteSelectionRequested"/>
        /// <seealso cref="DeleteSelectionRequestedEventArgs"/>
        /// <seealso cref="OnDeleteSelectionRequested"/>
        public static readonly RoutedEvent DeleteSelectionRequestedEvent = EventManager.RegisterRoutedEvent("DeleteSelectionRequested", RoutingStrategy.Bubble, typeof(EventHandler<DeleteSelectionRequestedEventArgs>), typeof(CustomizationControlBase));

        /// <summary>
        /// Occurs when a the user requests to delete a tab group or a tab that was not natively defined.
        /// </summary>
        /// <remarks>
        /// <para class="body">
        /// DeleteSelectionRequested will not be raised on ribbon tabs or ribbon tab groups that were initially defined within the XamRibbon using profiles, but instead
        /// are dynamically created from end user interaction with the QuickAccessToolbar. Deletion of those tabs are custon runtime disposal of the ribbon tabs wit
        /// the RibbonTabGenerated and RibbonTabGroupGenerated events.
        /// </para>
        /// <para class="body">
        /// DeleteSelectionRequested may be raised when the user has expanded the Customization UI and has clicked on the name button some tabs or tab groups.
        /// </para>
        /// <para class="body">
        ///  DeleteSelectionRequested can be handled and cancelled.
        /// </para>
        /// </remarks>
        ///<seealso cref="DeleteSelectionRequestedEvent"/>
        ///<seealso cref="DeleteSelectionRequestedEventArgs"/>
        ///<seealso cref="OnDeleteSelectionRequested"/>
        public event EventHandler<DeleteSelectionRequestedEventArgs> DeleteSelectionRequested
        {
            add
            {
                // Handlers are kept on the routed event store, the same way as the other
                // customization events.
                this.AddHandler(CustomizationControlBase.DeleteSelectionRequestedEvent, value);
            }
            remove
            {
                this.RemoveHandler(CustomizationControlBase.DeleteSelectionRequestedEvent, value);
            }
        }

        /// <summary>
        /// Called when the <see cref="DeleteSelectionRequestedEvent"/> has been raised.
        /// </summary>
        /// <seealso cref="DeleteSelectionRequested"/>
        /// <seealso cref="DeleteSelectionRequestedEventArgs"/>
        /// <seealso cref="DeleteSelectionRequestedEvent"/>
        protected virtual void OnDeleteSelectionRequested(DeleteSelectionRequestedEventArgs e)
        {
            // The args are raised without any other checks here, so any filtering of which tabs or
            // groups may be deleted has to happen before this call.
            this.RaiseEvent(e);
        }

        #endregion //DeleteSelectionRequested Event

        #endregion //Events

        #region Methods
        /// <summary>
        /// Called when the user wants to export the customization layout to Xml.
        /// </summary>
        /// <returns><see cref="XElement"/>. The customization layout will then be converted to a string. It is then saved and exported as an xml file.
        /// </returns>
        public virtual XElement ExportRequested()
        {
            // The base export is an empty "Root" element with no children; a subclass overrides
            // this to write its own layout.
            return new XElement("Root");
        }

        /// <summary>
        /// Called when the user wants to import the Ribbon Customization Layout Xml.
        /// </summary>
        public virtual void ImportRequested(XElement element)
        {

        }
        #endregion //Methods


    }
}
