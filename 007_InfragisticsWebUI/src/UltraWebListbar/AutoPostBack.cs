namespace Infragistics.WebUI.UltraWebListbar
{
    using Infragistics.WebUI.Shared;
    using System.ComponentModel;
    using System.Resources;
    using System.Web;
    using System.Web.UI;

    /// <summary>
    /// Class containing available properties for AutoPostBack settings
    /// </summary>
    public class AutoPostBack
    {
        // Fields
        internal const string GroupClickedID = "APB_C";
        /// <summary>
        /// These keys must stay equal to the literals used in the property accessors below; Reset
        /// removes entries by these constants.
        /// </summary>
        internal const string GroupCollapsedID = "APB_B";
        internal const string GroupExpandedID = "APB_A";
        internal const string ItemClickedID = "APB_D";
        private StateBag viewState;

        // Methods
        internal AutoPostBack(StateBag viewState)
        {
            // The bag belongs to the owning control, so values written here are saved and restored
            // with that control's page state.
            this.viewState = viewState;
        }

        //
        // Summary:
        //     Returns true if all of the property values are defaults, or have not been initialized
        //
        // Returns:
        //     If all of the property values are defaults, or have not been initialized, true
        //     is returned; otherwise, false is returned.
        internal bool IsEmpty()
        {
            // This returns true only when every switch is true. Every getter falls back to true
            // when nothing is stored, so true here means "all defaults", and ToString then returns
            // an empty string.
            return (this.GroupExpanded && this.GroupCollapsed) && (this.GroupClicked && this.ItemClicked);
        }

        //
        // Summary:
        //     Reset all of the properties to their default value.
        public void Reset()
        {
            // Removing the key, instead of storing true, lets the getter fall back to its default,
            // and the value is no longer written to page state.
            if (this.ViewState[GroupExpandedID] != null)
            {
                this.ViewState.Remove(GroupExpandedID);
            }
            if (this.ViewState[GroupCollapsedID] != null)
            {
                this.ViewState.Remove(GroupCollapsedID);
            }
            if (this.ViewState[GroupClickedID] != null)
            {
                this.ViewState.Remove(GroupClickedID);
            }
            if (this.ViewState[ItemClickedID] != null)
            {
                this.ViewState.Remove(ItemClickedID);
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
                try
                {
                    // A missing resource leaves the result as an empty string, so the caller
                    // cannot tell "has data" from "no data".
                    hasDataText = SR.GetString("ToString_HasData");
                }
                catch (MissingManifestResourceException)
                {
                }
            }
            return hasDataText;
        }

        // Properties
        [DefaultValue(true), NotifyParentProperty(true), LocalizedDescription("LD_AutoPostBack_GroupClicked")]
        public bool GroupClicked
        {
            get
            {
                object viewStateValue = this.ViewState["APB_C"];
                // A missing value or one of another type reads as true, matching the
                // DefaultValue(true) attribute above.
                return ((viewStateValue is bool) ? ((bool) viewStateValue) : true);
            }
            set
            {
                this.ViewState["APB_C"] = value;
            }
        }

        [NotifyParentProperty(true), DefaultValue(true), LocalizedDescription("LD_AutoPostBack_GroupCollapsed")]
        public bool GroupCollapsed
        {
            get
            {
                object viewStateValue = this.ViewState["APB_B"];
                return ((viewStateValue is bool) ? ((bool) viewStateValue) : true);
            }
            set
            {
                this.ViewState["APB_B"] = value;
            }
        }

        [NotifyParentProperty(true), DefaultValue(true), LocalizedDescription("LD_AutoPostBack_GroupExpanded")]
        public bool GroupExpanded
        {
            get
            {
                object viewStateValue = this.ViewState["APB_A"];
                return ((viewStateValue is bool) ? ((bool) viewStateValue) : true);
            }
            set
            {
                this.ViewState["APB_A"] = value;
            }
        }

        [LocalizedDescription("LD_AutoPostBack_ItemClicked"), DefaultValue(true), NotifyParentProperty(true)]
        public bool ItemClicked
        {
            get
            {
                object viewStateValue = this.ViewState["APB_D"];
                return ((viewStateValue is bool) ? ((bool) viewStateValue) : true);
            }
            set
            {
                this.ViewState["APB_D"] = value;
            }
        }

        //
        // Summary:
        //     Holds state for the AutoPostBack class.
        private StateBag ViewState
        {
            get
            {
                return this.viewState;
            }
        }
    }
}
