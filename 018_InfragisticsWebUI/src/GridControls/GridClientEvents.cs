/*
 * Exposes the data grid's client-side event settings as seventeen string properties, one for each
 * browser event the grid can raise. Each property reads and writes its value through the base
 * class's GetProperty and SetProperty, keyed by a fixed integer id. The constructor registers the
 * event names in the same order as those ids. Attributes on every property drive the designer:
 * which editor to open, which description to show, which arguments the handler receives, and which
 * default is left out of markup. PostBackAction decides per event whether firing it causes a
 * server round trip: two events are handled here, and all others go to the base class.
 */
using System;
using System.ComponentModel;
using System.Drawing.Design;

using Infragistics.Web.UI.Framework;

namespace Infragistics.Web.UI.GridControls
{
    /// <summary>
    /// Owned by a WebDataGrid, and the constructor only accepts that type. PostBackAction relies on
    /// this when it casts Owner back to WebDataGrid to read the grid's postback and Ajax settings.
    /// </summary>
    public class GridClientEvents : ClientEventsBase
    {
        /// <summary>
        /// Ids run from 3 up to 19 with no gaps, one per event property. The names array below
        /// lists the events in this same order, so entry i corresponds to id 3 + i; for example
        /// "Click" at index 8 corresponds to ClickID 11. A new event needs the next id, and its
        /// name must go at the matching position in the array.
        /// </summary>
        private const int KeyDownID = 3;
        private const int KeyPressID = 4;
        private const int KeyUpID = 5;
        private const int MouseOverID = 6;
        private const int MouseOutID = 7;
        private const int MouseMoveID = 8;
        private const int MouseDownID = 9;
        private const int MouseUpID = 10;
        private const int ClickID = 11;
        private const int ContextMenuID = 12;
        private const int DoubleClickID = 13;
        private const int DataBindingID = 14;
        private const int DataBoundID = 15;
        private const int HeaderCheckBoxClickingID = 16;
        private const int HeaderCheckBoxClickedID = 17;
        private const int RowRenderingID = 18;
        private const int RowRenderedID = 19;

        /// <summary>
        /// Equals the count of local ids, 3 through 19, which is seventeen, and the length of
        /// _namesLocal.
        /// </summary>
        private const int NumberOfPropertiesLocal = 17;
        /// <summary>
        /// Hides the base constant with `new`. The value 20 is the highest local id (19) plus one,
        /// so a derived class that adds events would start its own ids at 20.
        /// </summary>
        protected new const int NumberOfProperties = 20;

        /// <summary>
        /// trackViewState is passed through to the base constructor unchanged; this class does
        /// nothing with it.
        /// </summary>
        protected internal GridClientEvents(WebDataGrid owner, bool trackViewState)
            : base(owner, trackViewState)
        {
            // Appends this class's event names after construction of the base part. The static
            // array is already filled by then, because static field initializers run before any
            // instance is created.
            AddNames(_namesLocal);
        }



        /// <summary>
        /// Shared by all instances and never modified here. Its order, not the property order, must
        /// match the ids: ContextMenu is declared before Click below, but "Click" comes first here
        /// because ClickID is 11 and ContextMenuID is 12.
        /// </summary>
        private static string[] _namesLocal = new string[] 
        {
            "KeyDown",
            "KeyPress",
            "KeyUp",
            "MouseOver",
            "MouseOut",
            "MouseMove",
            "MouseDown",
            "MouseUp",
            "Click",
            "ContextMenu",
            "DoubleClick",
            "DataBinding",
            "DataBound",
            "HeaderCheckBoxClicking",
            "HeaderCheckBoxClicked",
            "RowRendering",
            "RowRendered"
        };



        /// <summary>
        /// The editor is named by an assembly-qualified string rather than a type reference, so the
        /// runtime assembly compiles and loads without the design assembly. DefaultValue("") means
        /// an empty handler is treated as the default, and the designer does not write it to
        /// markup.
        /// </summary>
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        [SwitchToDesignView(true)]
        [LocalizedDescription("LD_CV_GridEventsKeyDown")]
        [NotifyParentProperty(true)]
        [ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebDataGrid", "eventArgs", "Infragistics.Web.UI.BrowserEventArgs"})]
        [DefaultValue("")]
        public string KeyDown
        {
            // Getter and setter use the same id, so this property always maps to a single slot in
            // the base storage; pairing it with another event's id would make two properties share
            // one value.
            get { return GetProperty(KeyDownID); }
            set { SetProperty(KeyDownID, value); }
        }


        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        [SwitchToDesignView(true)]
        [LocalizedDescription("LD_CV_GridEventsKeyPress")]
        [NotifyParentProperty(true)]
        [ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebDataGrid", "eventArgs", "Infragistics.Web.UI.BrowserEventArgs" })]
        [DefaultValue("")]
        public string KeyPress
        {
            get { return GetProperty(KeyPressID); }
            set { SetProperty(KeyPressID, value); }
        }


        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        [SwitchToDesignView(true)]
        [LocalizedDescription("LD_CV_GridEventsKeyUp")]
        [NotifyParentProperty(true)]
        [ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebDataGrid", "eventArgs", "Infragistics.Web.UI.BrowserEventArgs" })]
        [DefaultValue("")]
        public string KeyUp
        {
            get { return GetProperty(KeyUpID); }
            set { SetProperty(KeyUpID, value); }
        }



        /// <summary>
        /// The mouse and click events declare ItemEventArgs for the handler, while the three key
        /// events above declare BrowserEventArgs. These argument lists describe the handler
        /// signature for the designer and do not change what is stored.
        /// </summary>
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        [SwitchToDesignView(true)]
        [LocalizedDescription("LD_CV_GridEventsMouseOver")]
        [NotifyParentProperty(true)]
        [ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebDataGrid", "eventArgs", "Infragistics.Web.UI.ItemEventArgs" })]
        [DefaultValue("")]
        public string MouseOver
        {
            get { return GetProperty(MouseOverID); }
            set { SetProperty(MouseOverID, value); }
        }



        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        [SwitchToDesignView(true)]
        [LocalizedDescription("LD_CV_GridEventsMouseOut")]
        [NotifyParentProperty(true)]
        [ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebDataGrid", "eventArgs", "Infragistics.Web.UI.ItemEventArgs" })]
        [DefaultValue("")]
        public string MouseOut
        {
            get { return GetProperty(MouseOutID); }
            set { SetProperty(MouseOutID, value); }
        }


        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        [SwitchToDesignView(true)]
        [LocalizedDescription("LD_CV_GridEventsMouseMove")]
        [NotifyParentProperty(true)]
        [ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebDataGrid", "eventArgs", "Infragistics.Web.UI.ItemEventArgs" })]
        [DefaultValue("")]
        public string MouseMove
        {
            get { return GetProperty(MouseMoveID); }
            set { SetProperty(MouseMoveID, value); }
        }


        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        [SwitchToDesignView(true)]
        [LocalizedDescription("LD_CV_GridEventsMouseDown")]
        [NotifyParentProperty(true)]
        [ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebDataGrid", "eventArgs", "Infragistics.Web.UI.ItemEventArgs" })]
        [DefaultValue("")]
        public string MouseDown
        {
            get { return GetProperty(MouseDownID); }
            set { SetProperty(MouseDownID, value); }
        }



        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        [SwitchToDesignView(true)]
        [LocalizedDescription("LD_CV_GridEventsMouseUp")]
        [NotifyParentProperty(true)]
        [ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebDataGrid", "eventArgs", "Infragistics.Web.UI.ItemEventArgs" })]
        [DefaultValue("")]
        public string MouseUp
        {
            get { return GetProperty(MouseUpID); }
            set { SetProperty(MouseUpID, value); }
        }



        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        [SwitchToDesignView(true)]
        [LocalizedDescription("LD_CV_GridEventsContextMenu")]
        [NotifyParentProperty(true)]
        [ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebDataGrid", "eventArgs", "Infragistics.Web.UI.ItemEventArgs" })]
        [DefaultValue("")]
        public string ContextMenu
        {
            get { return GetProperty(ContextMenuID); }
            set { SetProperty(ContextMenuID, value); }
        }


        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        [SwitchToDesignView(true)]
        [LocalizedDescription("LD_CV_GridEventsClick")]
        [NotifyParentProperty(true)]
        [ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebDataGrid", "eventArgs", "Infragistics.Web.UI.ItemEventArgs" })]
        [DefaultValue("")]
        public string Click
        {
            get { return GetProperty(ClickID); }
            set { SetProperty(ClickID, value); }
        }



        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        [SwitchToDesignView(true)]
        [LocalizedDescription("LD_CV_GridEventsDoubleClick")]
        [NotifyParentProperty(true)]
        [ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebDataGrid", "eventArgs", "Infragistics.Web.UI.ItemEventArgs" })]
        [DefaultValue("")]
        public string DoubleClick
        {
            get { return GetProperty(DoubleClickID); }
            set { SetProperty(DoubleClickID, value); }
        }



        /// <summary>
        /// DataBinding declares CancelEventArgs, which signals to the designer that a handler can
        /// cancel binding. DataBound, below, declares only a sender and no event arguments.
        /// </summary>
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        [SwitchToDesignView(true)]
        [LocalizedDescription("LD_CV_GridEventsDataBinding")]
        [NotifyParentProperty(true)]
        [ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebDataGrid", "eventArgs", "Infragistics.Web.UI.CancelEventArgs" })]
        [DefaultValue("")]
        public string DataBinding
        {
            get { return GetProperty(DataBindingID); }
            set { SetProperty(DataBindingID, value); }
        }


        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        [SwitchToDesignView(true)]
        [LocalizedDescription("LD_CV_GridEventsDataBound")]
        [NotifyParentProperty(true)]
        [ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebDataGrid" })]
        [DefaultValue("")]
        public string DataBound
        {
            get { return GetProperty(DataBoundID); }
            set { SetProperty(DataBoundID, value); }
        }





        /// <summary>
        /// Clicking and Clicked form a pair: the clicking event declares cancellable arguments, and
        /// the clicked event declares plain header checkbox arguments. Only the clicked event has
        /// special handling in PostBackAction.
        /// </summary>
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        [SwitchToDesignView(true)]
        [LocalizedDescription("LD_CV_GridEventsHeaderCheckBoxClicking")]
        [NotifyParentProperty(true)]
        [ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebDataGrid", "eventArgs", "Infragistics.Web.UI.CancelHeaderCheckBoxEventArgs" })]
        [DefaultValue("")]
        public string HeaderCheckBoxClicking
        {
            get { return GetProperty(HeaderCheckBoxClickingID); }
            set { SetProperty(HeaderCheckBoxClickingID, value);}
        }

        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        [SwitchToDesignView(true)]
        [LocalizedDescription("LD_CV_GridEventsHeaderCheckBoxClicked")]
        [NotifyParentProperty(true)]
        [ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebDataGrid", "eventArgs", "Infragistics.Web.UI.HeaderCheckBoxEventArgs" })]
        [DefaultValue("")]
        public string HeaderCheckBoxClicked
        {
            get { return GetProperty(HeaderCheckBoxClickedID); }
            set { SetProperty(HeaderCheckBoxClickedID, value);}
        }

        /// <summary>
        /// Rendering and rendered events each declare their own argument type. Both use the base
        /// class's default postback behaviour, because PostBackAction does not mention their ids.
        /// </summary>
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        [SwitchToDesignView(true)]
        [LocalizedDescription("LD_CV_GridEventsRowRendering")]
        [NotifyParentProperty(true)]
        [ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebDataGrid", "eventArgs", "Infragistics.Web.UI.RowRenderingEventArgs" })]
        [DefaultValue("")]
        public string RowRendering
        {
            get { return GetProperty(RowRenderingID); }
            set { SetProperty(RowRenderingID, value);}
        }

        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        [SwitchToDesignView(true)]
        [LocalizedDescription("LD_CV_GridEventsRowRendered")]
        [NotifyParentProperty(true)]
        [ClientSideEventArguments(new string[] { "sender", "Infragistics.Web.UI.WebDataGrid", "eventArgs", "Infragistics.Web.UI.RowRenderedEventArgs" })]
        [DefaultValue("")]
        public string RowRendered
        {
            get { return GetProperty(RowRenderedID); }
            set { SetProperty(RowRenderedID, value);}
        }

        /// <summary>
        /// Receives an event id, the same integers as the constants above, and returns how firing
        /// that event should reach the server. Two ids are decided here; every other id falls
        /// through to the base implementation.
        /// </summary>
        protected override AutoPostBackFlag PostBackAction(int indexOfClientEventName)
        {
            // KeyDown never triggers a postback, whatever the base class would decide for it.
            if ( indexOfClientEventName == KeyDownID)
                return AutoPostBackFlag.Off;

            if (indexOfClientEventName == HeaderCheckBoxClickedID) // refresh the grid view
            {
                // Turning the header-checkbox postback off on the grid overrides everything else,
                // so the checks below only apply once it is enabled.
                if (!((WebDataGrid)Owner).AutoPostBackFlags.HeaderCheckBoxChecked)
                    return AutoPostBackFlag.Off;

                // With the postback flag enabled, the result depends on Ajax. For example,
                // HeaderCheckBoxChecked true with EnableAjax false gives On, a full postback. The
                // same flag with EnableAjax true skips this branch and gives Async.
                if (!((WebDataGrid)Owner).EnableAjax)
                    return AutoPostBackFlag.On;

                return AutoPostBackFlag.Async;
            }

            // HeaderCheckBoxClicked returns from inside the block in every case, so only ids other
            // than 3 and 17 reach this call.
            return base.PostBackAction(indexOfClientEventName);
        }
    }
}
