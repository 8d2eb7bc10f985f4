#region using statements...
using System;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Security.Permissions;
using System.ComponentModel;
using Infragistics.Web.UI.Framework;
using System.Drawing.Design;
#endregion
namespace Infragistics.Web.UI.ListControls
{
    /// <summary>
    /// A class that is used by the WebImageViewer that lets you set the names of 
    /// client script functions to be called when events occur on the client.
    /// </summary>
    public class ImageViewerClientEvents : ClientEventsBase
    {
        #region Base class overrides

			#region PostBackAction
        /// <summary>
		/// Determines what action to take on the server when a
		/// client event is fired.
		/// </summary>
		/// <param name="indexOfClientEventName">The index of the client event name for which
		/// this method is calculating the PostBackAction.</param>
        protected override Infragistics.Web.UI.Framework.AutoPostBackFlag PostBackAction(int indexOfClientEventName)
        {
            //do not do a postback if this feature is not enabled
            if (indexOfClientEventName == ImageSelectedId && ((WebImageViewer)this.Owner).HasSelectedIndexChanged)
            {
                // Only the ImageSelected event is forced to post back, and only when a server-side
                // SelectedIndexChanged handler is attached; the owner must be a WebImageViewer or
                // this cast throws.
                return AutoPostBackFlag.On;
            }
            
            // Every other event, and ImageSelected with no server listener, keeps whatever
            // postback action the base class assigns.
            return base.PostBackAction(indexOfClientEventName);
        }

		#endregion //PostBackAction	
 
        #endregion // Base class overrides

        #region Members
        /// <summary>
        /// The order of these names must match the IDs below: ImageMouseOver is ID 3, and each
        /// later name takes the next ID through ImageItemInserted at 11. Reordering, inserting or
        /// removing a name without changing the IDs would link a property to the wrong client
        /// event.
        /// </summary>
        private static string[] _namesLocal = { "ImageMouseOver", "ImageMouseOut", "ImageClick", "NextButtonClicked", "PrevButtonClicked", "ImageSelected", "ImageItemAdded", "ImageItemRemoved", "ImageItemInserted" };
        /// <summary>
        /// Property ID for the ImageMouseOver property. This field is constant.
        /// </summary>
        private const int ImageMouseOverID = 3;

        /// <summary>
        /// Property ID for the ImageMouseOut property. This field is constant.
        /// </summary>
        private const int ImageMouseOutID = 4;

        /// <summary>
        /// Property ID for the ImageClick property. This field is constant.
        /// </summary>
        private const int ImageClickID = 5; 

        /// <summary>
        /// Property ID for the NextButtonClicked property. This field is constant.
        /// </summary>
        private const int NextButtonClickedID = 6; 

        /// <summary>
        /// Property ID for the PrevButtonClicked property. This field is constant.
        /// </summary>
        private const int PrevButtonClickedID = 7; 

        /// <summary>
        /// Property ID for the ImageSelected property. This field is constant.
        /// </summary>
        private const int ImageSelectedId = 8;

        /// <summary>
        /// Property ID for the ImageItemAdded property. This field is constant.
        /// </summary>
        private const int ImageItemAddedID = 9;

        /// <summary>
        /// Property ID for the ImageItemRemoved property. This field is constant.
        /// </summary>
        private const int ImageItemRemovedID = 10;

        /// <summary>
        /// Property ID for the ImageItemInserted property. This field is constant.
        /// </summary>
        private const int ImageItemInsertedID = 11; 

        /// <summary>
        /// Must equal the length of _namesLocal (9). The IDs 3 to 11 are nine slots that follow the
        /// properties the base class holds.
        /// </summary>
        private const int NumberOfPropertiesLocal = 9;

        /// <summary>
        /// The number of base properties this instance will need to hold.
        /// </summary>
        protected const int NumberOfProperties = ClientEventsBase.NumberOfProperties + NumberOfPropertiesLocal;

        #endregion
        #region Public Methods
        #region  Constructors
        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="owner">The owner of this instance.</param>
        /// <param name="trackViewState">True if view state should be tracked at start-up, false otherwise.</param>
        protected internal ImageViewerClientEvents(WebImageViewer owner, bool trackViewState)
            : base(owner, trackViewState)
        {
            // Registers the local event names after the base constructor has registered its own,
            // so they line up with IDs that start after the base properties.
            AddNames(_namesLocal);

		}
        #endregion
        #region Events
        /// <summary>
        /// The name of client script function that will be called when an image is moused over.
        /// </summary>
        [LocalizedDescription("LD_CV_ImageMouseOver"),
        DefaultValue(""),
        NotifyParentProperty(true),
        Framework.ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebImageViewer", "eventArgs", "Infragistics.Web.UI.EventArgs" }),
        SwitchToDesignView(true),
        Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		public string ImageMouseOver
		{
			get
			{
				// An unset handler reads as the declared default, an empty string, which means no
				// client function is attached.
				return this.GetProperty(ImageMouseOverID);
			}
			set
			{
				// Stored by property ID so that the value can take part in the base class's view
				// state tracking.
				this.SetProperty(ImageMouseOverID, value);
			}

		}

        /// <summary>
        /// The name of client script function that will be called when an image is moused out.
        /// </summary>
		[LocalizedDescription("LD_CV_ImageMouseOut"),
        DefaultValue(""),
        NotifyParentProperty(true),
        Framework.ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebImageViewer", "eventArgs", "Infragistics.Web.UI.EventArgs" }),
        SwitchToDesignView(true),
        Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		public string ImageMouseOut
		{
			get
			{
				// Reads the slot at ID 4, which lines up with "ImageMouseOut" in _namesLocal.
				return this.GetProperty(ImageMouseOutID);
			}
			set
			{
				// Keep the ID in step with the getter, or the value will be written to one event
				// slot and read from another.
				this.SetProperty(ImageMouseOutID, value);
			}
		}

        /// <summary>
        /// The name of client script function that will be called when an image is clicked.
        /// </summary>
        [LocalizedDescription("LD_CV_ImageClick"),
        DefaultValue(""),
        NotifyParentProperty(true),
        Framework.ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebImageViewer", "eventArgs", "Infragistics.Web.UI.ImageViewerEventArgs" }),
        SwitchToDesignView(true),
        Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		public string ImageClick
		{
			get
			{
				// ID 5 lines up with "ImageClick". This event's arguments are
				// ImageViewerEventArgs, not the plain EventArgs that the mouse events get.
				return this.GetProperty(ImageClickID);
			}
			set
			{
				// Assigning this property names a client function and does not by itself cause a
				// postback.
				this.SetProperty(ImageClickID, value);
			}
		}


        /// <summary>
        /// The name of client script function that will be called when the next button is clicked.
        /// </summary>
        [LocalizedDescription("LD_CV_NextButtonClicked"),
        DefaultValue(""),
        NotifyParentProperty(true),
        Framework.ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebImageViewer", "eventArgs", "Infragistics.Web.UI.ImageViewerButtonEventArgs" }),
        SwitchToDesignView(true),
        Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		public string NextButtonClicked
		{
			get
			{
				// ID 6 lines up with "NextButtonClicked".
				return this.GetProperty(NextButtonClickedID);
			}
			set
			{
				// The handler named here gets ImageViewerButtonEventArgs, the same as
				// PrevButtonClicked.
				this.SetProperty(NextButtonClickedID, value);
			}
		}

        /// <summary>
        /// The name of client script function that will be called when the previous button is clicked.
        /// </summary>
        [LocalizedDescription("LD_CV_PrevButtonClicked"),
        DefaultValue(""),
        NotifyParentProperty(true),
        Framework.ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebImageViewer", "eventArgs", "Infragistics.Web.UI.ImageViewerButtonEventArgs" }),
        SwitchToDesignView(true),
        Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		public string PrevButtonClicked
		{
			get
			{
				// ID 7 lines up with "PrevButtonClicked".
				return this.GetProperty(PrevButtonClickedID);
			}
			set
			{
				// Keep the ID in step with the getter.
				this.SetProperty(PrevButtonClickedID, value);
			}
		}

        /// <summary>
        /// The name of client script function that will be called when a image is selected.
        /// </summary>
        [LocalizedDescription("LD_CV_ImageSelected"),
        DefaultValue(""),
        NotifyParentProperty(true),
        Framework.ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebImageViewer", "eventArgs", "Infragistics.Web.UI.ImageViewerEventArgs" }),
        SwitchToDesignView(true),
        Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		public string ImageSelected
		{
			get
			{
				// ImageSelectedId is the ID that PostBackAction checks to decide whether to force
				// a postback.
				return this.GetProperty(ImageSelectedId);
			}
			set
			{
				// The postback for selection depends on a server handler being attached, not on
				// whether this name is set.
				this.SetProperty(ImageSelectedId, value);
			}
		}

        /// <summary>
        /// The name of client script function that will be called when image item is added.
        /// </summary>
        [LocalizedDescription("LD_CV_ImageItemAdded"),
        DefaultValue(""),
        NotifyParentProperty(true),
        Framework.ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebImageViewer", "eventArgs", "Infragistics.Web.UI.ImageViewerEventArgs" }),
        SwitchToDesignView(true),
        Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		public string ImageItemAdded
		{
			get
			{
				// ID 9 lines up with "ImageItemAdded".
				return this.GetProperty(ImageItemAddedID);
			}
			set
			{
				// Keep the ID in step with the getter.
				this.SetProperty(ImageItemAddedID, value);
			}
		}

        /// <summary>
        /// The name of client script function that will be called when image item is removed.
        /// </summary>
        [LocalizedDescription("LD_CV_ImageItemRemoved"),
        DefaultValue(""),
        NotifyParentProperty(true),
        Framework.ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebImageViewer", "eventArgs", "Infragistics.Web.UI.ImageViewerEventArgs" }),
        SwitchToDesignView(true),
        Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		public string ImageItemRemoved
		{
			get
			{
				// ID 10 lines up with "ImageItemRemoved".
				return this.GetProperty(ImageItemRemovedID);
			}
			set
			{
				// Keep the ID in step with the getter.
				this.SetProperty(ImageItemRemovedID, value);
			}
		}

        /// <summary>
        /// The name of client script function that will be called when image item is inserted.
        /// </summary>
        [LocalizedDescription("LD_CV_ImageItemInserted"),
        DefaultValue(""),
        NotifyParentProperty(true),
        Framework.ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebImageViewer", "eventArgs", "Infragistics.Web.UI.ImageViewerEventArgs" }),
        SwitchToDesignView(true),
        Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		public string ImageItemInserted
		{
			get
			{
				// ID 11 is the last local slot, so it must stay within NumberOfProperties.
				return this.GetProperty(ImageItemInsertedID);
			}
			set
			{
				// Keep the ID in step with the getter.
				this.SetProperty(ImageItemInsertedID, value);
			}
		}

        #endregion // Events

        #endregion // Public Methods	
    }

}
