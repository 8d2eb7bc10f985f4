/*
 * Exposes the names of client-side script handlers for a WebDataGrid's filtering events as string
 * properties, each stored through the inherited GetProperty/SetProperty under its own integer ID.
 * The constructor registers the seven local event names and keeps the grid's Filtering object.
 * PostBackAction reads the grid through that object, so the DataFiltering event posts back
 * asynchronously or fully depending on the grid's EnableAjax setting. Every other event's postback
 * behavior is left to the base class.
 */
using System;
using System.Web.UI.Design;
using System.Drawing.Design;
using Infragistics.Web.UI.LayoutControls;
using System.ComponentModel;
using System.ComponentModel.Design;
using Infragistics.Web.UI.GridControls;
using Infragistics.Web.UI.Framework;

using System.Diagnostics.CodeAnalysis;

namespace Infragistics.Web.UI.GridControls
{
	public class FilteringClientEvents : EditableClientEvents
	{
		/// <summary>
		/// IDs 7 through 13 index the seven filtering events in the same order as the names in
		/// _namesLocal, so reordering one without the other would mismatch properties and names.
		/// </summary>
		private const int DataFilteringID = 7;
		private const int DataFilteredID = 8;
		private const int ColumnFilterAddedID = 9;
		private const int FilterDropdownDisplayingID = 10;
		private const int FilterDropdownDisplayedID = 11;
		private const int FilterDropdownHidingID = 12;
		private const int FilterDropdownHiddenID = 13;
        /// <summary>
        /// Must equal both the count of local ID constants and the length of _namesLocal.
        /// </summary>
        private const int NumberOfPropertiesLocal = 7;
		/// <summary>
		/// Derived classes can use this total to number their own properties after the seven added
		/// here.
		/// </summary>
		protected const int NumberOfProperties = EditableClientEvents.NumberOfProperties + NumberOfPropertiesLocal;
		/// <summary>
		/// Shared by every instance and passed to AddNames from each constructor.
		/// </summary>
		private static string[] _namesLocal = new string[] { "DataFiltering", "DataFiltered", "ColumnFilterAdded", "FilterDropdownDisplaying", "FilterDropdownDisplayed", "FilterDropdownHiding", "FilterDropdownHidden" };
		/// <summary>
		/// Returns the object given to the constructor; PostBackAction dereferences it, so a null
		/// gridFiltering fails only when DataFiltering's postback action is asked for.
		/// </summary>
		private Filtering Filtering
		{
			get
			{
				return (_gridFiltering);
			}
		}
		/// <summary>
		/// trackViewState and owner go straight to the base class; the names are registered before
		/// the filtering reference is stored, and nothing in this constructor reads that reference.
		/// </summary>
		public FilteringClientEvents(WebDataGrid owner, Filtering gridFiltering, bool trackViewState)
			: base(owner, trackViewState)
		{
			this.AddNames(_namesLocal);
			_gridFiltering = gridFiltering;
		}
		private Filtering _gridFiltering;

		/// <summary>
		/// The handler receives the grid as sender and cancelable apply-filters arguments;
		/// DefaultValue("") marks an empty handler name as the designer default.
		/// </summary>
		[ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDataGrid", "eventArgs", "Infragistics.Web.UI.CancelApplyFiltersEventArgs"), DefaultValue(""), SwitchToDesignView(true), LocalizedDescription("LD_CV_DataFiltering"), NotifyParentProperty(true), Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		public string DataFiltering
		{
			get
			{
				return (GetProperty(DataFilteringID));
			}
			set
			{
				SetProperty(DataFilteringID, value);
			}
		}

		/// <summary>
		/// Raised after filtering, with non-cancelable arguments, unlike DataFiltering.
		/// </summary>
		[ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDataGrid", "eventArgs", "Infragistics.Web.UI.DataFilteredArgs"), DefaultValue(""), SwitchToDesignView(true), LocalizedDescription("LD_CV_DataFiltered"), NotifyParentProperty(true), Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		public string DataFiltered
		{
			get
			{
				return (GetProperty(DataFilteredID));
			}
			set
			{
				SetProperty(DataFilteredID, value);
			}
		}

		[ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDataGrid", "eventArgs", "Infragistics.Web.UI.ColumnFilterAddedArgs"), DefaultValue(""), SwitchToDesignView(true), LocalizedDescription("LD_CV_ColumnFilterAdded"), NotifyParentProperty(true), Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		public string ColumnFilterAdded
		{
			get
			{
				return (GetProperty(ColumnFilterAddedID));
			}
			set
			{
				SetProperty(ColumnFilterAddedID, value);
			}
		}

		/// <summary>
		/// The Displaying and Hiding handlers get cancelable dropdown arguments, while Displayed
		/// and Hidden get plain dropdown arguments.
		/// </summary>
		[DefaultValue(""),ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDataGrid", "eventArgs", "Infragistics.Web.UI.CancelDropDownEventArgs"), SwitchToDesignView(true), LocalizedDescription("LD_CV_FilterDropdownDisplaying"), NotifyParentProperty(true), Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		public string FilterDropdownDisplaying
		{
			get
			{
				return(GetProperty(FilterDropdownDisplayingID));
			}
			set
			{
				SetProperty(FilterDropdownDisplayingID, value);
			}
		}

		[ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDataGrid", "eventArgs", "Infragistics.Web.UI.DropDownEventArgs"), DefaultValue(""), SwitchToDesignView(true), LocalizedDescription("LD_CV_FilterDropdownDisplayed"), NotifyParentProperty(true), Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		public string FilterDropdownDisplayed
		{
			get
			{
				return(GetProperty(FilterDropdownDisplayedID));
			}
			set
			{
				SetProperty(FilterDropdownDisplayedID, value);
			}
		}

		[ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDataGrid", "eventArgs", "Infragistics.Web.UI.CancelDropDownEventArgs"), DefaultValue(""), SwitchToDesignView(true), LocalizedDescription("LD_CV_FilterDropdownHiding"), NotifyParentProperty(true), Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		public string FilterDropdownHiding
		{
			get
			{
				return(GetProperty(FilterDropdownHidingID));
			}
			set
			{
				SetProperty(FilterDropdownHidingID, value);
			}
		}

		[ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDataGrid", "eventArgs", "Infragistics.Web.UI.DropDownEventArgs"), DefaultValue(""), SwitchToDesignView(true), LocalizedDescription("LD_CV_FilterDropdownHidden"), NotifyParentProperty(true), Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		public string FilterDropdownHidden
		{
			get
			{
				return(GetProperty(FilterDropdownHiddenID));
			}
			set
			{
				SetProperty(FilterDropdownHiddenID, value);
			}
		}

		/// <summary>
		/// Decides how the server is reached when the client event at the given index fires.
		/// </summary>
		protected override AutoPostBackFlag PostBackAction(int indexOfClientEventName)
		{
			// Only DataFiltering (ID 7) is handled here; for example PostBackAction(8) for
			// DataFiltered goes to the base class.
			if (indexOfClientEventName == DataFilteringID)
			{
				// With EnableAjax true, PostBackAction(7) returns Async; with it false the result
				// is On, a full postback.
				if (this.Filtering.Grid.EnableAjax == true)
					return(AutoPostBackFlag.Async);
				else
					return(AutoPostBackFlag.On);
			}
			else
			{
				return(base.PostBackAction(indexOfClientEventName));
			}
		}
	}
}
