/*
 * Holds the client-side script handler text for sixteen listbar events in a lazily created
 * StateBag, and takes part in ASP.NET view state through IStateManager. Each property reads and
 * writes one bag entry keyed by its own name and falls back to an empty string, so an unset
 * handler looks the same as one set to empty. TrackViewState should be called before the changes
 * that need to persist. SaveViewState returns only what the bag reports, SetDirty forces every
 * stored entry into that output, and Reset drops the bag so the next access starts a fresh one.
 */
namespace Infragistics.WebUI.UltraWebListbar
{
    using Infragistics.WebUI.Design;
    using Infragistics.WebUI.Shared;
    using System;
    using System.Collections;
    using System.ComponentModel;
    using System.Drawing.Design;
    using System.Resources;
    using System.Web;
    using System.Web.UI;

    /// <summary>
    /// Class containing available properties for client-side events
    /// </summary>
    public class ClientSideEvents : IStateManager
    {
        // Fields
        private bool isTrackingViewState;
        /// <summary>
        /// This is the assembly-qualified name of the designer's editor type. Every Editor
        /// attribute below takes it as a string, so this assembly needs no compile-time reference
        /// to the design assembly.
        /// </summary>
        private const string TypeReference = "Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics4.WebUI.Design.v11.1, Version=11.1.20111.2064, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";
        /// <summary>
        /// This field stays null until the ViewState getter first creates the bag. Reset sets it
        /// back to null, and both SaveViewState and SetDirty treat null as having no state.
        /// </summary>
        private StateBag _viewState;

        // Methods
        public ClientSideEvents()
        {
        }

        // Properties
        [ClientSideEventArguments("oListbar, oItem, oEvent"), LocalizedDescription("LD_CSEBeforeItemSelected"), DefaultValue(""), Editor(TypeReference, typeof(UITypeEditor)), NotifyParentProperty(true)]
        public string BeforeItemSelected
        {
            // Reading any handler goes through ViewState, so even a plain read creates the bag if
            // it does not exist yet.
            get
            {
                object viewStateValue = this.ViewState["BeforeItemSelected"];
                // A missing key, or a stored value that is not a string, yields an empty string.
                // This matches the DefaultValue of "" in the attribute, so the designer treats
                // empty as the default.
                return ((viewStateValue is string) ? ((string) viewStateValue) : string.Empty);
            }
            set
            {
                // The value is stored under the property's own name. The bag was created
                // case-sensitive, so the key here must match the getter's key exactly. While the
                // bag is tracking, this write is recorded as a change to save.
                this.ViewState["BeforeItemSelected"] = value;
            }
        }

        [LocalizedDescription("LD_CSEAfterItemSelected"), NotifyParentProperty(true), Editor(TypeReference, typeof(UITypeEditor)), DefaultValue(""), ClientSideEventArguments("oListbar, oItem, oEvent")]
        public string AfterItemSelected
        {
            get
            {
                object viewStateValue = this.ViewState["AfterItemSelected"];
                return ((viewStateValue is string) ? ((string) viewStateValue) : string.Empty);
            }
            set
            {
                this.ViewState["AfterItemSelected"] = value;
            }
        }

        /// <summary>
        /// Group events list oGroup where item events list oItem in their argument names; the
        /// storage pattern is the same.
        /// </summary>
        [Editor(TypeReference, typeof(UITypeEditor)), DefaultValue(""), NotifyParentProperty(true), ClientSideEventArguments("oListbar, oGroup, oEvent"), LocalizedDescription("LD_CSEBeforeGroupSelected")]
        public string BeforeGroupSelected
        {
            get
            {
                object viewStateValue = this.ViewState["BeforeGroupSelected"];
                return ((viewStateValue is string) ? ((string) viewStateValue) : string.Empty);
            }
            set
            {
                this.ViewState["BeforeGroupSelected"] = value;
            }
        }

        [Editor(TypeReference, typeof(UITypeEditor)), NotifyParentProperty(true), LocalizedDescription("LD_CSEAfterGroupSelected"), DefaultValue(""), ClientSideEventArguments("oListbar, oGroup, oEvent")]
        public string AfterGroupSelected
        {
            get
            {
                object viewStateValue = this.ViewState["AfterGroupSelected"];
                return ((viewStateValue is string) ? ((string) viewStateValue) : string.Empty);
            }
            set
            {
                this.ViewState["AfterGroupSelected"] = value;
            }
        }

        /// <summary>
        /// This is the only event whose argument list has just two names, with no item or group.
        /// </summary>
        [ClientSideEventArguments("oListbar, oEvent"), LocalizedDescription("LD_CSEInitializeListbar"), Editor(TypeReference, typeof(UITypeEditor)), NotifyParentProperty(true), DefaultValue("")]
        public string InitializeListbar
        {
            get
            {
                object viewStateValue = this.ViewState["InitializeListbar"];
                return ((viewStateValue is string) ? ((string) viewStateValue) : string.Empty);
            }
            set
            {
                this.ViewState["InitializeListbar"] = value;
            }
        }

        [ClientSideEventArguments("oListbar, oGroup, oEvent"), LocalizedDescription("LD_CSEBeforeGroupExpanded"), DefaultValue(""), Editor(TypeReference, typeof(UITypeEditor)), NotifyParentProperty(true)]
        public string BeforeGroupExpanded
        {
            get
            {
                object viewStateValue = this.ViewState["BeforeGroupExpanded"];
                return ((viewStateValue is string) ? ((string) viewStateValue) : string.Empty);
            }
            set
            {
                this.ViewState["BeforeGroupExpanded"] = value;
            }
        }

        [ClientSideEventArguments("oListbar, oGroup, oEvent"), LocalizedDescription("LD_CSEAfterGroupExpanded"), DefaultValue(""), Editor(TypeReference, typeof(UITypeEditor)), NotifyParentProperty(true)]
        public string AfterGroupExpanded
        {
            get
            {
                object viewStateValue = this.ViewState["AfterGroupExpanded"];
                return ((viewStateValue is string) ? ((string) viewStateValue) : string.Empty);
            }
            set
            {
                this.ViewState["AfterGroupExpanded"] = value;
            }
        }

        [ClientSideEventArguments("oListbar, oGroup, oEvent"), DefaultValue(""), LocalizedDescription("LD_CSEBeforeGroupCollapsed"), Editor(TypeReference, typeof(UITypeEditor)), NotifyParentProperty(true)]
        public string BeforeGroupCollapsed
        {
            get
            {
                object viewStateValue = this.ViewState["BeforeGroupCollapsed"];
                return ((viewStateValue is string) ? ((string) viewStateValue) : string.Empty);
            }
            set
            {
                this.ViewState["BeforeGroupCollapsed"] = value;
            }
        }

        [Editor(TypeReference, typeof(UITypeEditor)), ClientSideEventArguments("oListbar, oGroup, oEvent"), LocalizedDescription("LD_CSEAfterGroupCollapsed"), DefaultValue(""), NotifyParentProperty(true)]
        public string AfterGroupCollapsed
        {
            get
            {
                object viewStateValue = this.ViewState["AfterGroupCollapsed"];
                return ((viewStateValue is string) ? ((string) viewStateValue) : string.Empty);
            }
            set
            {
                this.ViewState["AfterGroupCollapsed"] = value;
            }
        }

        /// <summary>
        /// MouseOver and MouseOut name their middle argument oSource rather than oItem or oGroup.
        /// </summary>
        [LocalizedDescription("LD_CSEMouseOver"), NotifyParentProperty(true), DefaultValue(""), Editor(TypeReference, typeof(UITypeEditor)), ClientSideEventArguments("oListbar, oSource, oEvent")]
        public string MouseOver
        {
            get
            {
                object viewStateValue = this.ViewState["MouseOver"];
                return ((viewStateValue is string) ? ((string) viewStateValue) : string.Empty);
            }
            set
            {
                this.ViewState["MouseOver"] = value;
            }
        }

        [Editor(TypeReference, typeof(UITypeEditor)), LocalizedDescription("LD_CSEMouseOut"), ClientSideEventArguments("oListbar, oSource, oEvent"), NotifyParentProperty(true), DefaultValue("")]
        public string MouseOut
        {
            get
            {
                object viewStateValue = this.ViewState["MouseOut"];
                return ((viewStateValue is string) ? ((string) viewStateValue) : string.Empty);
            }
            set
            {
                this.ViewState["MouseOut"] = value;
            }
        }

        [NotifyParentProperty(true), Editor(TypeReference, typeof(UITypeEditor)), ClientSideEventArguments("oListbar, oGroup, oEvent"), LocalizedDescription("LD_CSEBeforeGroupMove"), DefaultValue("")]
        public string BeforeGroupMove
        {
            get
            {
                object viewStateValue = this.ViewState["BeforeGroupMove"];
                return ((viewStateValue is string) ? ((string) viewStateValue) : string.Empty);
            }
            set
            {
                this.ViewState["BeforeGroupMove"] = value;
            }
        }

        [Editor(TypeReference, typeof(UITypeEditor)), ClientSideEventArguments("oListbar, oGroup, oEvent"), NotifyParentProperty(true), DefaultValue(""), LocalizedDescription("LD_CSEAfterGroupMove")]
        public string AfterGroupMove
        {
            get
            {
                object viewStateValue = this.ViewState["AfterGroupMove"];
                return ((viewStateValue is string) ? ((string) viewStateValue) : string.Empty);
            }
            set
            {
                this.ViewState["AfterGroupMove"] = value;
            }
        }

        [LocalizedDescription("LD_CSEGroupDrag"), NotifyParentProperty(true), DefaultValue(""), Editor(TypeReference, typeof(UITypeEditor)), ClientSideEventArguments("oListbar, oGroup, oEvent")]
        public string GroupDrag
        {
            get
            {
                object viewStateValue = this.ViewState["GroupDrag"];
                return ((viewStateValue is string) ? ((string) viewStateValue) : string.Empty);
            }
            set
            {
                this.ViewState["GroupDrag"] = value;
            }
        }

        [LocalizedDescription("LD_CSEHeaderClick"), DefaultValue(""), ClientSideEventArguments("oListbar, oGroup, oEvent"), Editor(TypeReference, typeof(UITypeEditor)), NotifyParentProperty(true)]
        public string HeaderClick
        {
            get
            {
                object viewStateValue = this.ViewState["HeaderClick"];
                return ((viewStateValue is string) ? ((string) viewStateValue) : string.Empty);
            }
            set
            {
                this.ViewState["HeaderClick"] = value;
            }
        }

        /// <summary>
        /// This is the last of the sixteen handlers. Any new handler property also needs a term in
        /// IsEmpty; otherwise ToString returns an empty string when that handler is the only one
        /// set.
        /// </summary>
        [Editor(TypeReference, typeof(UITypeEditor)), NotifyParentProperty(true), LocalizedDescription("LD_CSEHeaderDoubleClick"), DefaultValue(""), ClientSideEventArguments("oListbar, oGroup, oEvent")]
        public string HeaderDoubleClick
        {
            get
            {
                object viewStateValue = this.ViewState["HeaderDoubleClick"];
                return ((viewStateValue is string) ? ((string) viewStateValue) : string.Empty);
            }
            set
            {
                this.ViewState["HeaderDoubleClick"] = value;
            }
        }

        //
        // Summary:
        //     Saves any state that was modified after TrackViewState was called.
        //
        // Returns:
        //     The saved state, or null if there is no state.
        object IStateManager.SaveViewState()
        {
            object viewStateValue = null;
            // If no property was ever read or written and no state was loaded, no bag exists and
            // null is returned. In that case nothing is saved for this object.
            if (this._viewState != null)
            {
                // The bag itself decides the output, which covers the entries marked dirty since
                // tracking began.
                viewStateValue = ((IStateManager)this._viewState).SaveViewState();
                return viewStateValue;
            }
            return null;
        }

        //
        // Summary:
        //     Internal use only.
        //
        internal void Reset()
        {
            // Reset drops every stored handler at once but keeps the tracking flag. If tracking
            // was on, the bag created on the next access starts tracking immediately.
            this._viewState = null;
        }

        //
        // Summary:
        //     Starts tracking viewstate changes.
        void IStateManager.TrackViewState()
        {
            // The flag is set before the bag is touched, so a bag created later by the ViewState
            // getter also starts tracking; an existing bag starts tracking right away.
            this.IsTrackingViewState = true;
            if (this._viewState != null)
            {
                ((IStateManager)this._viewState).TrackViewState();
            }
        }

        //
        // Summary:
        //     Marks every stored value as dirty.
        internal void SetDirty()
        {
            // If there is no bag, there is nothing to mark.
            if (this._viewState != null)
            {
                ICollection keys = this._viewState.Keys;
                // Marking each key dirty makes the next SaveViewState include all current values,
                // not only those set after tracking began. The loop only reads the keys, so the
                // key collection is not changed while it is being enumerated.
                foreach (string key in keys)
                {
                    this._viewState.SetItemDirty(key, true);
                }
            }
        }

        /// <summary>
        /// Returns a localized text when any of the properties has a non-default setting.
        /// </summary>
        /// <returns>The localized text if any of the properties has been set; otherwise an empty string.</returns>
        public override string ToString()
        {
            string hasDataText = string.Empty;
            if (!this.IsEmpty())
            {
                // Only MissingManifestResourceException is caught, which leaves the empty string;
                // any other exception from the lookup propagates.
                try
                {
                    hasDataText = SR.GetString("ToString_HasData");
                }
                catch (MissingManifestResourceException)
                {
                }
            }
            return hasDataText;
        }

        //
        // Summary:
        //     Returns true if all of the property values are defaults, or have not been initialized
        internal bool IsEmpty()
        {
            // Returns true only when each of the sixteen handler strings has length zero, and the
            // && chain stops at the first non-empty one. Each term reads a property, so calling
            // this creates the bag if it did not exist.
            return this.AfterGroupCollapsed.Length == 0 && this.AfterGroupExpanded.Length == 0 && this.AfterGroupMove.Length == 0 && this.AfterGroupSelected.Length == 0 && this.AfterItemSelected.Length == 0 && this.BeforeGroupCollapsed.Length == 0 && this.BeforeGroupExpanded.Length == 0 && this.BeforeGroupMove.Length == 0 && this.BeforeGroupSelected.Length == 0 && this.BeforeItemSelected.Length == 0 && this.GroupDrag.Length == 0 && this.HeaderClick.Length == 0 && this.HeaderDoubleClick.Length == 0 && this.InitializeListbar.Length == 0 && this.MouseOut.Length == 0 && this.MouseOver.Length == 0;
        }

        //
        // Summary:
        //     Indicates if the object is currently tracking viewstate changes.
        bool IStateManager.IsTrackingViewState
        {
            get
            {
                return this.IsTrackingViewState;
            }
        }

        //
        // Summary:
        //     Indicates if the object is currently tracking viewstate changes.
        protected bool IsTrackingViewState
        {
            // This setter only changes the flag. Unlike TrackViewState, it does not start tracking
            // on a bag that already exists.
            get
            {
                return this.isTrackingViewState;
            }
            set
            {
                this.isTrackingViewState = value;
            }
        }

        //
        // Summary:
        //     Holds state between round trips.
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
        protected StateBag ViewState
        {
            get
            {
                // The bag is created on first use. If TrackViewState already set the flag, the new
                // bag is put into tracking mode before it is returned, so later writes are saved.
                if (this._viewState == null)
                {
                    // Passing false makes the keys case-sensitive.
                    this._viewState = new StateBag(false);
                    if (this.IsTrackingViewState)
                    {
                        ((IStateManager)this._viewState).TrackViewState();
                    }
                }
                return this._viewState;
            }
        }

        //
        // Summary:
        //     Loads previously saved state.
        //
        // Parameters:
        //   savedState:
        //     An System.Object that represents the state to be restored.
        void IStateManager.LoadViewState(object savedState)
        {
            // A null saved state leaves this object unchanged. Otherwise the ViewState getter
            // creates the bag if needed, and then the state is loaded into it.
            if (savedState != null)
            {
                ((IStateManager)this.ViewState).LoadViewState(savedState);
            }
        }
    }
}
