/*
 * Exposes the client-side events of a WebDataTree as string properties, each holding the handler
 * text for one browser event. No field in this class stores those strings: every getter and setter
 * goes through the base class's GetProperty and SetProperty with a private integer ID. Each ID
 * equals the event's position in _namesLocal plus three, and both constructors pass that array to
 * AddNames. PostBackAction maps nine of the IDs to the owning tree's AutoPostBackFlags and answers
 * Off for every other ID, or when no tree was given. The attributes on each property tell the
 * designer the client argument types and which editor to open.
 */
using System;
using System.Drawing.Design;
using System.ComponentModel;
using System.Security.Permissions;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls.WebParts;
using Infragistics.WebUI;
using Infragistics.Web.UI.Framework;
using Infragistics.Web.UI.Shared;
using System.Web;
using System.Web.UI.Design;
using System.Web.UI.Design.WebControls;

namespace Infragistics.Web.UI.NavigationControls
{
    /// <summary>
    /// Derives from ClientEventsBase, which owns the property storage and name registration; this
    /// class adds only the ID constants, the event name list and the per-event postback choice.
    /// Adding an event means three things must agree: a new ID constant, a name inserted in
    /// _namesLocal at position ID minus three, and NumberOfProperties and NumberOfPropertiesLocal
    /// raised to match.
    /// </summary>
    public class DataTreeClientEvents : ClientEventsBase
    {
        /// <summary>
        /// Passes a null owner and false to the base. _dataTree is never assigned on this path, so
        /// PostBackAction answers AutoPostBackFlag.Off for every event on an instance built this
        /// way.
        /// </summary>
        public DataTreeClientEvents() : 
                base(null, false) 
             { 
                // _namesLocal is a static field whose initializer runs before any instance
                // constructor, so the array is already filled here. Every instance passes the same
                // shared array rather than a copy of its own.
                AddNames( _namesLocal ); 
             }

        /// <summary>
        /// The owner goes both to the base and into _dataTree. The tree is what PostBackAction
        /// later reads its AutoPostBackFlags from.
        /// </summary>
        public DataTreeClientEvents( WebDataTree owner, bool trackViewState ) : 
                base( owner, trackViewState ) 
            { 

                // Runs after the base constructor has finished, and before _dataTree is set.
                AddNames( _namesLocal ); 
                // Nothing here checks owner for null. A null owner leaves PostBackAction returning
                // Off, the same as the parameterless constructor.
                _dataTree = owner; 
            }

        /// <summary>
        /// The only per-instance state declared here. PostBackAction reads it and checks it for
        /// null first; the constructors are the only code that assigns it.
        /// </summary>
        private WebDataTree _dataTree;
        /// <summary>
        /// Lowest ID in this class, matching index 0 of _namesLocal (0 + 3 = 3). No property here
        /// uses IDs 0 to 2.
        /// </summary>
        private const int KeyDownID = 3;


        /// <summary>
        /// Every event property carries the same attribute set. There is a description key, and an
        /// empty-string default so the designer treats "" as unset. The client argument list gives
        /// name/type pairs: sender is always the WebDataTree and eventArgs varies per event. The
        /// editor is named by an assembly-qualified string, so no compile-time reference to the
        /// design assembly is needed. NotifyParentProperty(true) makes designer edits of this value
        /// count as changes to the owning property.
        /// </summary>
        [LocalizedDescription( "LD_DT_CE_KeyDown" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeNodeEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string KeyDown
        {
            get
            {
                // Reads the value held under ID 3. GetProperty takes only the ID, so a wrong
                // constant here would silently read another event's handler.
                return GetProperty(KeyDownID);
            }
            set
            {
                // Stores under the same ID the getter reads. Getter and setter must share a
                // constant, or a value set would never be read back.
                this.SetProperty(KeyDownID, value);
            }
        }

        /// <summary>
        /// Index 1 in _namesLocal, so 1 + 3 = 4.
        /// </summary>
        private const int KeyPressID = 4;


        [LocalizedDescription( "LD_DT_CE_KeyPress" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeNodeEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string KeyPress
        {
            get
            {
                return GetProperty(KeyPressID);
            }
            set
            {
                this.SetProperty(KeyPressID, value);
            }
        }

        /// <summary>
        /// Index 2 in _namesLocal, so 2 + 3 = 5.
        /// </summary>
        private const int KeyUpID = 5;


        [LocalizedDescription( "LD_DT_CE_KeyUp" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeNodeEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string KeyUp
        {
            get
            {
                return GetProperty(KeyUpID);
            }
            set
            {
                this.SetProperty(KeyUpID, value);
            }
        }

        /// <summary>
        /// Index 3 in _namesLocal (3 + 3 = 6). PostBackAction tests the literal 6 instead of this
        /// constant, so changing this value would stop NodeClick from reaching its
        /// AutoPostBackFlags entry.
        /// </summary>
        private const int NodeClickID = 6;


        [LocalizedDescription( "LD_DT_CE_NodeClick" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeNodeEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string NodeClick
        {
            get
            {
                // NodeClick is the first of the nine events whose postback setting PostBackAction
                // returns from the owning tree.
                return GetProperty(NodeClickID);
            }
            set
            {
                this.SetProperty(NodeClickID, value);
            }
        }

        /// <summary>
        /// Index 4 in _namesLocal. PostBackAction maps this ID to AutoPostBackFlags.NodeCollapsed.
        /// </summary>
        private const int NodeCollapsedID = 7;


        [LocalizedDescription( "LD_DT_CE_NodeCollapsed" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeNodeEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string NodeCollapsed
        {
            get
            {
                return GetProperty(NodeCollapsedID);
            }
            set
            {
                this.SetProperty(NodeCollapsedID, value);
            }
        }

        /// <summary>
        /// Index 5 in _namesLocal. PostBackAction does not test this ID, so it always gets Off.
        /// </summary>
        private const int NodeCollapsingID = 8;


        [LocalizedDescription( "LD_DT_CE_NodeCollapsing" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeNodeEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string NodeCollapsing
        {
            get
            {
                return GetProperty(NodeCollapsingID);
            }
            set
            {
                this.SetProperty(NodeCollapsingID, value);
            }
        }

        /// <summary>
        /// Index 6 in _namesLocal. PostBackAction maps this ID to AutoPostBackFlags.NodeExpanded.
        /// </summary>
        private const int NodeExpandedID = 9;


        [LocalizedDescription( "LD_DT_CE_NodeExpanded" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeNodeEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string NodeExpanded
        {
            get
            {
                return GetProperty(NodeExpandedID);
            }
            set
            {
                this.SetProperty(NodeExpandedID, value);
            }
        }

        /// <summary>
        /// Index 7 in _namesLocal. PostBackAction does not list this ID; for example, 10 falls
        /// through every branch and yields Off.
        /// </summary>
        private const int NodeExpandingID = 10;


        [LocalizedDescription( "LD_DT_CE_NodeExpanding" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeNodeEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string NodeExpanding
        {
            get
            {
                return GetProperty(NodeExpandingID);
            }
            set
            {
                this.SetProperty(NodeExpandingID, value);
            }
        }

        /// <summary>
        /// Index 8 in _namesLocal (8 + 3 = 11).
        /// </summary>
        private const int NodeHoveredID = 11;


        [LocalizedDescription( "LD_DT_CE_NodeHovered" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeNodeEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string NodeHovered
        {
            get
            {
                return GetProperty(NodeHoveredID);
            }
            set
            {
                this.SetProperty(NodeHoveredID, value);
            }
        }

        /// <summary>
        /// Index 9 in _namesLocal (9 + 3 = 12).
        /// </summary>
        private const int NodeUnhoveredID = 12;


        [LocalizedDescription( "LD_DT_CE_NodeUnhovered" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeNodeEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string NodeUnhovered
        {
            get
            {
                return GetProperty(NodeUnhoveredID);
            }
            set
            {
                this.SetProperty(NodeUnhoveredID, value);
            }
        }

        /// <summary>
        /// Index 10 in _namesLocal (10 + 3 = 13).
        /// </summary>
        private const int NodePopulatedID = 13;


        [LocalizedDescription( "LD_DT_CE_NodePopulated" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeNodeEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string NodePopulated
        {
            get
            {
                return GetProperty(NodePopulatedID);
            }
            set
            {
                this.SetProperty(NodePopulatedID, value);
            }
        }

        /// <summary>
        /// Index 11 in _namesLocal (11 + 3 = 14).
        /// </summary>
        private const int NodePopulatingID = 14;


        [LocalizedDescription( "LD_DT_CE_NodePopulating" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeNodeEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string NodePopulating
        {
            get
            {
                return GetProperty(NodePopulatingID);
            }
            set
            {
                this.SetProperty(NodePopulatingID, value);
            }
        }

        /// <summary>
        /// Index 12 in _namesLocal; this starts the six node-editing IDs, 15 to 20.
        /// </summary>
        private const int NodeEditingEnteredID = 15;


        /// <summary>
        /// The "-ed" editing events declare NodeEditingEventArgs. Their "-ing" counterparts declare
        /// CancelNodeEditingEventArgs instead.
        /// </summary>
        [LocalizedDescription( "LD_DT_CE_NodeEditingEntered" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.NodeEditingEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string NodeEditingEntered
        {
            get
            {
                return GetProperty(NodeEditingEnteredID);
            }
            set
            {
                this.SetProperty(NodeEditingEnteredID, value);
            }
        }

        /// <summary>
        /// Index 13 in _namesLocal (13 + 3 = 16).
        /// </summary>
        private const int NodeEditingEnteringID = 16;


        /// <summary>
        /// Unlike NodeEditingEntered above, this property lists CancelNodeEditingEventArgs as its
        /// client argument type.
        /// </summary>
        [LocalizedDescription( "LD_DT_CE_NodeEditingEntering" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.CancelNodeEditingEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string NodeEditingEntering
        {
            get
            {
                return GetProperty(NodeEditingEnteringID);
            }
            set
            {
                this.SetProperty(NodeEditingEnteringID, value);
            }
        }

        /// <summary>
        /// Index 14 in _namesLocal (14 + 3 = 17).
        /// </summary>
        private const int NodeEditingExitedID = 17;


        [LocalizedDescription( "LD_DT_CE_NodeEditingExited" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.NodeEditingEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string NodeEditingExited
        {
            get
            {
                return GetProperty(NodeEditingExitedID);
            }
            set
            {
                this.SetProperty(NodeEditingExitedID, value);
            }
        }

        /// <summary>
        /// Index 15 in _namesLocal (15 + 3 = 18).
        /// </summary>
        private const int NodeEditingExitingID = 18;


        /// <summary>
        /// Pairs with NodeEditingExited and, like NodeEditingEntering, declares
        /// CancelNodeEditingEventArgs.
        /// </summary>
        [LocalizedDescription( "LD_DT_CE_NodeEditingExiting" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.CancelNodeEditingEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string NodeEditingExiting
        {
            get
            {
                return GetProperty(NodeEditingExitingID);
            }
            set
            {
                this.SetProperty(NodeEditingExitingID, value);
            }
        }

        /// <summary>
        /// Index 16 in _namesLocal. PostBackAction compares against this constant to return
        /// AutoPostBackFlags.NodeEditingTextChanged.
        /// </summary>
        private const int NodeEditingTextChangedID = 19;


        /// <summary>
        /// Both text-change events, this one and NodeEditingTextChanging, declare
        /// TextChangeEventArgs.
        /// </summary>
        [LocalizedDescription( "LD_DT_CE_NodeEditingTextChanged" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.TextChangeEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string NodeEditingTextChanged
        {
            get
            {
                return GetProperty(NodeEditingTextChangedID);
            }
            set
            {
                this.SetProperty(NodeEditingTextChangedID, value);
            }
        }

        /// <summary>
        /// Index 17 in _namesLocal (17 + 3 = 20).
        /// </summary>
        private const int NodeEditingTextChangingID = 20;


        [LocalizedDescription( "LD_DT_CE_NodeEditingTextChanging" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.TextChangeEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string NodeEditingTextChanging
        {
            get
            {
                return GetProperty(NodeEditingTextChangingID);
            }
            set
            {
                this.SetProperty(NodeEditingTextChangingID, value);
            }
        }

        /// <summary>
        /// Index 18 in _namesLocal. PostBackAction maps this ID to
        /// AutoPostBackFlags.SelectionChanged.
        /// </summary>
        private const int SelectionChangedID = 21;


        /// <summary>
        /// Both selection events declare DataTreeSelectionEventArgs.
        /// </summary>
        [LocalizedDescription( "LD_DT_CE_SelectionChanged" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeSelectionEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string SelectionChanged
        {
            get
            {
                return GetProperty(SelectionChangedID);
            }
            set
            {
                this.SetProperty(SelectionChangedID, value);
            }
        }

        /// <summary>
        /// Index 19 in _namesLocal (19 + 3 = 22). The next ID in numeric order is DragStartID,
        /// declared further down.
        /// </summary>
        private const int SelectionChangingID = 22;


        [LocalizedDescription( "LD_DT_CE_SelectionChanging" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeSelectionEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string SelectionChanging
        {
            get
            {
                return GetProperty(SelectionChangingID);
            }
            set
            {
                this.SetProperty(SelectionChangingID, value);
            }
        }

        /// <summary>
        /// Declared here, but its name sits at index 30 of _namesLocal, after ActivationChanging
        /// (30 + 3 = 33). The array order, not the order of declarations in this class, must line
        /// up with the IDs. PostBackAction maps this ID to
        /// AutoPostBackFlags.CheckBoxSelectionChanged.
        /// </summary>
        private const int CheckBoxSelectionChangedID = 33;


        /// <summary>
        /// The only property declaring DataTreeCheckBoxSelectionEventArgs.
        /// </summary>
        [LocalizedDescription( "LD_DT_CE_CheckBoxSelectionChanged" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeCheckBoxSelectionEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string CheckBoxSelectionChanged
        {
            get
            {
                return GetProperty(CheckBoxSelectionChangedID);
            }
            set
            {
                this.SetProperty(CheckBoxSelectionChangedID, value);
            }
        }

        /// <summary>
        /// Index 31 in _namesLocal (31 + 3 = 34). It declares the plain DataTreeNodeEventArgs, not
        /// the checkbox selection type.
        /// </summary>
        private const int NodeCheckingID = 34;


        [LocalizedDescription( "LD_DT_CE_NodeChecking" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeNodeEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string NodeChecking
        {
            get
            {
                return GetProperty(NodeCheckingID);
            }
            set
            {
                this.SetProperty(NodeCheckingID, value);
            }
        }

        /// <summary>
        /// Numbering resumes at 23, right after SelectionChangingID (22). The IDs 33 and 34
        /// declared just above belong later in the sequence. DragStart is index 20 in _namesLocal.
        /// </summary>
        private const int DragStartID = 23;


        /// <summary>
        /// DragStart declares DataTreeDragMoveEventArgs, as DragMove does. The other drag and drop
        /// events declare DataTreeDragDropEventArgs.
        /// </summary>
        [LocalizedDescription( "LD_DT_CE_DragStart" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeDragMoveEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string DragStart
        {
            get
            {
                return GetProperty(DragStartID);
            }
            set
            {
                this.SetProperty(DragStartID, value);
            }
        }

        /// <summary>
        /// Index 21 in _namesLocal (21 + 3 = 24).
        /// </summary>
        private const int DragEnterID = 24;


        [LocalizedDescription( "LD_DT_CE_DragEnter" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeDragDropEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string DragEnter
        {
            get
            {
                return GetProperty(DragEnterID);
            }
            set
            {
                this.SetProperty(DragEnterID, value);
            }
        }

        /// <summary>
        /// Index 22 in _namesLocal, where the name is "DragMove" to match this property. The
        /// description key is the only place that uses a different word.
        /// </summary>
        private const int DragMoveID = 25;


        [LocalizedDescription( "LD_DT_CE_DragOver" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeDragMoveEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string DragMove
        {
            get
            {
                return GetProperty(DragMoveID);
            }
            set
            {
                this.SetProperty(DragMoveID, value);
            }
        }
		
        /// <summary>
        /// Index 23 in _namesLocal (23 + 3 = 26).
        /// </summary>
        private const int DragLeaveID = 26;


        [LocalizedDescription( "LD_DT_CE_DragLeave" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeDragDropEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string DragLeave
        {
            get
            {
                return GetProperty(DragLeaveID);
            }
            set
            {
                this.SetProperty(DragLeaveID, value);
            }
        }

        /// <summary>
        /// Index 24 in _namesLocal (24 + 3 = 27).
        /// </summary>
        private const int DragEndID = 27;


        [LocalizedDescription( "LD_DT_CE_DragEnd" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeDragDropEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string DragEnd
        {
            get
            {
                return GetProperty(DragEndID);
            }
            set
            {
                this.SetProperty(DragEndID, value);
            }
        }

        /// <summary>
        /// Index 25 in _namesLocal (25 + 3 = 28).
        /// </summary>
        private const int DragCancelID = 28;


        [LocalizedDescription( "LD_DT_CE_DragCancel" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeDragDropEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string DragCancel
        {
            get
            {
                return GetProperty(DragCancelID);
            }
            set
            {
                this.SetProperty(DragCancelID, value);
            }
        }

        /// <summary>
        /// Index 26 in _namesLocal (26 + 3 = 29). PostBackAction does not list it, so only the
        /// dropped event can have postback.
        /// </summary>
        private const int NodeDroppingID = 29;


        [LocalizedDescription( "LD_DT_CE_DragDroping" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeDragDropEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string NodeDropping
        {
            get
            {
                return GetProperty(NodeDroppingID);
            }
            set
            {
                this.SetProperty(NodeDroppingID, value);
            }
        }

        /// <summary>
        /// Index 27 in _namesLocal. PostBackAction maps this ID to AutoPostBackFlags.NodeDropped.
        /// </summary>
        private const int NodeDroppedID = 30;


        [LocalizedDescription( "LD_DT_CE_DragDroped" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeDragDropEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string NodeDropped
        {
            get
            {
                return GetProperty(NodeDroppedID);
            }
            set
            {
                this.SetProperty(NodeDroppedID, value);
            }
        }

        /// <summary>
        /// Index 28 in _namesLocal (28 + 3 = 31).
        /// </summary>
        private const int ActivationChangedID = 31;


        /// <summary>
        /// Both activation events declare DataTreeActivationEventArgs.
        /// </summary>
        [LocalizedDescription( "LD_DT_CE_ActivationChanged" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeActivationEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string ActivationChanged
        {
            get
            {
                return GetProperty(ActivationChangedID);
            }
            set
            {
                this.SetProperty(ActivationChangedID, value);
            }
        }

        /// <summary>
        /// Index 29 in _namesLocal (29 + 3 = 32). The next ID, 33, is CheckBoxSelectionChangedID,
        /// declared earlier in this class.
        /// </summary>
        private const int ActivationChangingID = 32;


        [LocalizedDescription( "LD_DT_CE_ActivationChanging" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeActivationEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string ActivationChanging
        {
            get
            {
                return GetProperty(ActivationChangingID);
            }
            set
            {
                this.SetProperty(ActivationChangingID, value);
            }
        }

        /// <summary>
        /// Index 32 in _namesLocal (32 + 3 = 35), right after NodeChecking.
        /// </summary>
        private const int DataBindingID = 35;


        /// <summary>
        /// DataBinding, DataBound and the two node collection rendering events declare
        /// DataTreeNodeRangeEventArgs rather than a single-node type.
        /// </summary>
        [LocalizedDescription( "LD_DT_CE_DataBinding" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeNodeRangeEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string DataBinding
        {
            get
            {
                return GetProperty(DataBindingID);
            }
            set
            {
                this.SetProperty(DataBindingID, value);
            }
        }

        /// <summary>
        /// Index 33 in _namesLocal (33 + 3 = 36).
        /// </summary>
        private const int DataBoundID = 36;


        [LocalizedDescription( "LD_DT_CE_DataBound" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeNodeRangeEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string DataBound
        {
            get
            {
                return GetProperty(DataBoundID);
            }
            set
            {
                this.SetProperty(DataBoundID, value);
            }
        }

        /// <summary>
        /// Index 34 in _namesLocal (34 + 3 = 37).
        /// </summary>
        private const int NodeRenderingID = 37;


        [LocalizedDescription( "LD_DT_CE_NodeRendering" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeNodeEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string NodeRendering
        {
            get
            {
                return GetProperty(NodeRenderingID);
            }
            set
            {
                this.SetProperty(NodeRenderingID, value);
            }
        }

        /// <summary>
        /// Index 35 in _namesLocal (35 + 3 = 38).
        /// </summary>
        private const int NodeRenderedID = 38;


        [LocalizedDescription( "LD_DT_CE_NodeRendered" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeNodeEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string NodeRendered
        {
            get
            {
                return GetProperty(NodeRenderedID);
            }
            set
            {
                this.SetProperty(NodeRenderedID, value);
            }
        }

        /// <summary>
        /// Index 36 in _namesLocal (36 + 3 = 39).
        /// </summary>
        private const int NodeCollectionRenderingID = 39;


        [LocalizedDescription( "LD_DT_CE_NodeCollectionRendering" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeNodeRangeEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string NodeCollectionRendering
        {
            get
            {
                return GetProperty(NodeCollectionRenderingID);
            }
            set
            {
                this.SetProperty(NodeCollectionRenderingID, value);
            }
        }

        /// <summary>
        /// Index 37 in _namesLocal (37 + 3 = 40).
        /// </summary>
        private const int NodeCollectionRenderedID = 40;


        [LocalizedDescription( "LD_DT_CE_NodeCollectionRendered" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeNodeRangeEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string NodeCollectionRendered
        {
            get
            {
                return GetProperty(NodeCollectionRenderedID);
            }
            set
            {
                this.SetProperty(NodeCollectionRenderedID, value);
            }
        }

        /// <summary>
        /// Index 38 in _namesLocal (38 + 3 = 41).
        /// </summary>
        private const int NodeAddingID = 41;


        [LocalizedDescription( "LD_DT_CE_NodeAdding" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeNodeEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string NodeAdding
        {
            get
            {
                return GetProperty(NodeAddingID);
            }
            set
            {
                this.SetProperty(NodeAddingID, value);
            }
        }

        /// <summary>
        /// Index 39 in _namesLocal. PostBackAction maps this ID to AutoPostBackFlags.NodeAdded.
        /// </summary>
        private const int NodeAddedID = 42;


        [LocalizedDescription( "LD_DT_CE_NodeAdded" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeNodeEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string NodeAdded
        {
            get
            {
                return GetProperty(NodeAddedID);
            }
            set
            {
                this.SetProperty(NodeAddedID, value);
            }
        }

        /// <summary>
        /// Index 40 in _namesLocal (40 + 3 = 43).
        /// </summary>
        private const int NodeRemovingID = 43;


        [LocalizedDescription( "LD_DT_CE_NodeRemoving" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeNodeEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string NodeRemoving
        {
            get
            {
                return GetProperty(NodeRemovingID);
            }
            set
            {
                this.SetProperty(NodeRemovingID, value);
            }
        }

        /// <summary>
        /// Highest ID here, at the last index, 41, of _namesLocal. NumberOfProperties, 45, is this
        /// value plus one. PostBackAction maps it to AutoPostBackFlags.NodeRemoved.
        /// </summary>
        private const int NodeRemovedID = 44;


        [LocalizedDescription( "LD_DT_CE_NodeRemoved" )]
        [DefaultValue( "" )]
        [ClientSideEventArguments( new string[] { "sender", "Infragistics.Web.UI.WebDataTree", "eventArgs", "Infragistics.Web.UI.DataTreeNodeEventArgs" } )]
        [SwitchToDesignView( true )]
        [Editor( "Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof( UITypeEditor ) )]
        [NotifyParentProperty( true )]
        public string NodeRemoved
        {
            get
            {
                return GetProperty(NodeRemovedID);
            }
            set
            {
                this.SetProperty(NodeRemovedID, value);
            }
        }

		#region PostBackAction
        /// <summary>
        /// Receives a value in the same numbering as the ID constants and returns the postback
        /// setting the owning tree holds for that event. Only nine IDs are mapped: 6, 7, 9, 19, 21,
        /// 30, 33, 42 and 44. Any other ID, and any call with no owner, returns
        /// AutoPostBackFlag.Off. Each mapped case reads the tree's AutoPostBackFlags at call time,
        /// so later changes to those flags take effect without touching this object.
        /// </summary>
        protected override AutoPostBackFlag PostBackAction(int indexOfClientEventName)
        {
            // _dataTree is null when the parameterless constructor was used or a null owner was
            // passed. That case skips straight to Off instead of dereferencing it.
            if (this._dataTree != null)
            {
                // 6 is the value of NodeClickID; every other branch compares against a named
                // constant. The branches test different IDs, so their order does not change the
                // result.
                if (indexOfClientEventName == 6)
                    return this._dataTree.AutoPostBackFlags.NodeClick;
                else if (indexOfClientEventName == NodeEditingTextChangedID)
                    return this._dataTree.AutoPostBackFlags.NodeEditingTextChanged;
                else if (indexOfClientEventName == SelectionChangedID)
                    return this._dataTree.AutoPostBackFlags.SelectionChanged;
                else if (indexOfClientEventName == CheckBoxSelectionChangedID)
                    return this._dataTree.AutoPostBackFlags.CheckBoxSelectionChanged;
                else if (indexOfClientEventName == NodeExpandedID)
                    return this._dataTree.AutoPostBackFlags.NodeExpanded;
                else if (indexOfClientEventName == NodeCollapsedID)
                    return this._dataTree.AutoPostBackFlags.NodeCollapsed;
                else if (indexOfClientEventName == NodeAddedID)
                    return this._dataTree.AutoPostBackFlags.NodeAdded;
                else if (indexOfClientEventName == NodeRemovedID)
                    return this._dataTree.AutoPostBackFlags.NodeRemoved;
                else if (indexOfClientEventName == NodeDroppedID)
                    return this._dataTree.AutoPostBackFlags.NodeDropped;
            }
            // Reached for every unmapped ID, even with an owner present. For example,
            // NodeExpandingID, 10, or KeyDownID, 3, both land here.
            return AutoPostBackFlag.Off;
        }
		#endregion //PostBackAction

        #region Private Constants

        /// <summary>
        /// Holds 42 names, where position i belongs to the property whose ID is i + 3. For example,
        /// "NodeClick" is at index 3 and NodeClickID is 6. The order here groups
        /// CheckBoxSelectionChanged and NodeChecking after ActivationChanging, which is their ID
        /// order, not their declaration order. Inserting or moving a name shifts the match for
        /// every later ID.
        /// </summary>
        private static string[] _namesLocal = new string[] { "KeyDown", "KeyPress", "KeyUp", "NodeClick", "NodeCollapsed", "NodeCollapsing", "NodeExpanded", 
                                                             "NodeExpanding", "NodeHovered", "NodeUnhovered", "NodePopulated", "NodePopulating", "NodeEditingEntered", 
                                                             "NodeEditingEntering", "NodeEditingExited", "NodeEditingExiting", "NodeEditingTextChanged", "NodeEditingTextChanging", "SelectionChanged",
                                                             "SelectionChanging", "DragStart", "DragEnter", "DragMove", "DragLeave", "DragEnd", "DragCancel", "NodeDropping",
                                                             "NodeDropped", "ActivationChanged", "ActivationChanging", "CheckBoxSelectionChanged", "NodeChecking", "DataBinding", "DataBound", "NodeRendering",
                                                             "NodeRendered", "NodeCollectionRendering", "NodeCollectionRendered", "NodeAdding", "NodeAdded", "NodeRemoving", "NodeRemoved" };

        #endregion Private Constants
            /// <summary>
            /// Equals the highest ID, 44, plus one, and also NumberOfPropertiesLocal (42) plus the
            /// three IDs below 3 that this class leaves unassigned.
            /// </summary>
            protected const int NumberOfProperties = 45;
            /// <summary>
            /// Matches the 42 entries of _namesLocal and the 42 event properties declared here.
            /// </summary>
            private const int NumberOfPropertiesLocal = 42;
    }
}
