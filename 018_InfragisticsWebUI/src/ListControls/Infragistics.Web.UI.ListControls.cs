namespace Infragistics.Web.UI.ListControls
{
	using System;

	using System.Web;
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using System.Web.UI.WebControls.WebParts;




	using System.Windows.Forms;





	using Infragistics.Web.UI.Framework;

	using Infragistics.Web.UI.Framework.Persistence;
	using Infragistics.Web.UI.Framework.Licensing;



    using System.ComponentModel;
    using System.ComponentModel.Design;
    using System.Reflection;
	using System.Drawing.Design;
	using Infragistics.Web.UI;
	

	using System.Security.Permissions;









    /// <summary>
    /// Represents the ClientEvents of WebDropDown
    /// </summary>
    public class DropDownClientEvents : ClientEventsBase
    {
        /// <summary>
        /// Names of the client events of the drop down.
        /// </summary>
        private static string[] _namesLocal = new string[]{"ItemMouseDown",
													    "ItemMouseOut",
													    "ItemMouseOver",
													    "ValueChanging",
													    "ValueChanged",
													    "Focus",
													    "Blur",
													    "SelectionChanging",
													    "SelectionChanged",
													    "DropDownClosing",
													    "DropDownOpening",
													    "ItemsRequested",
													    "AutoFilterStarted",
													    "AutoFilterStarting",
													    "DropDownClosed",
													    "DropDownOpened",
													    "InputMouseDown",
													    "InputMouseOut",
													    "InputMouseOver",
													    "InputKeyDown",
													    "InputKeyUp",
													    "ItemAdded",
													    "ItemRemoved",
													    "ItemInserted",
													    "ActivationChanging",
													    "ActivationChanged",
													    "DataBinding",
													    "DataBound",
													    "ItemRendering",
													    "ItemRendered"};
												
        /// <summary>
        /// The identifiers start at 3, not 0, so the first three slots come before the local names.
        /// The name at position i of _namesLocal has identifier i + 3; for example, "ItemMouseDown"
        /// at position 0 is 3 and "ItemRendered" at position 29 is 32. Any insertion, removal or
        /// reordering in _namesLocal must shift every identifier below with it, or properties will
        /// read and write the wrong event's handler.
        /// </summary>
        private const int ItemMouseDownID = 3;
        private const int ItemMouseOutID = 4;
        private const int ItemMouseOverID = 5;
        private const int ValueChangingID = 6;
        private const int ValueChangedID = 7;
        private const int FocusID = 8;
        private const int BlurID = 9;
        private const int SelectionChangingID = 10;
        private const int SelectionChangedID = 11;
        private const int DropDownClosingID = 12;
        private const int DropDownOpeningID = 13;
        /// <summary>
        /// The identifiers must stay contiguous and match the order of _namesLocal. A gap or
        /// duplicate would make two properties share one slot, or leave a slot without a name.
        /// </summary>
        private const int ItemsRequestedID = 14;
        /// <summary>
        /// Identifier of AutoFilterStarted event in local array.
        /// </summary>
        private const int AutoFilterStartedID = 15;
        /// <summary>
        /// Identifier of AutoFilterStarting event in local array.
        /// </summary>
        private const int AutoFilterStartingID = 16;
        /// <summary>
        /// Identifier of DropDownClosed event in local array.
        /// </summary>
        private const int DropDownClosedID = 17;
        /// <summary>
        /// Identifier of DropDownOpened event in local array.
        /// </summary>
        private const int DropDownOpenedID = 18;
        /// <summary>
        /// Identifier of InputMouseDown event in local array.
        /// </summary>
        private const int InputMouseDownID = 19;
        /// <summary>
        /// Identifier of InputMouseOut event in local array.
        /// </summary>
        private const int InputMouseOutID = 20;
        /// <summary>
        /// Identifier of InputMouseOver event in local array.
        /// </summary>
        private const int InputMouseOverID = 21;
        /// <summary>
        /// Identifier of InputKeyDown event in local array.
        /// </summary>
        private const int InputKeyDownID = 22;
        /// <summary>
        /// Identifier of InputKeyUp event in local array.
        /// </summary>
        private const int InputKeyUpID = 23;
        /// <summary>
        /// Identifier of ItemAdded event in local array.
        /// </summary>
        private const int ItemAddedID = 24;
        /// <summary>
        /// Identifier of ItemRemoved event in local array.
        /// </summary>
        private const int ItemRemovedID = 25;
        /// <summary>
        /// Identifier of ItemInserted event in local array.
        /// </summary>
        private const int ItemInsertedID = 26;
        /// <summary>
        /// Identifier of ActivationChanging event in local array.
        /// </summary>
        private const int ActivationChangingID = 27;
        /// <summary>
        /// Identifier of ActivationChanged event in local array.
        /// </summary>
        private const int ActivationChangedID = 28;
        /// <summary>
        /// Identifier of DataBinding event in local array.
        /// </summary>
        private const int DataBindingID = 29;
        /// <summary>
        /// Identifier of DataBound event in local array.
        /// </summary>
        private const int DataBoundID = 30;
        /// <summary>
        /// Identifier of ItemRendering event in local array.
        /// </summary>
        private const int ItemRenderingID = 31;
        /// <summary>
        /// Identifier of ItemRendered event in local array.
        /// </summary>
        private const int ItemRenderedID = 32;

        /// <summary>
        /// This is the count of names added by this class: 32 + 1 - 3 = 30, the length of
        /// _namesLocal. If a new event is appended, ItemRenderedID must stop being the last
        /// identifier, and this expression must point at the new last one.
        /// </summary>
        private const int NumberOfPropertiesLocal = ItemRenderedID + 1 - 3;
		/// <summary>
		/// Adds the three leading slots back, giving 33 in total, so that a derived class can
		/// number its own identifiers from this value onward.
		/// </summary>
		protected const int NumberOfProperties = NumberOfPropertiesLocal  + 3;


        /// <summary>
        /// The owner of the instance of the ClientEventsBase class
        /// </summary>
        private WebDropDown _dropDown;

        /// <summary>
        /// Initializes an instance of the DropDownClientEvents class. 
        /// </summary>
        /// <param name="owner">The owner of the DropDownClientEvents</param>
        protected internal DropDownClientEvents(WebDropDown owner, bool trackViewState) : base(owner, trackViewState)
        {
            // AddNames is called with the local array, whose order sets each name's identifier.
            // The array is static and shared by every instance, so it must not be changed at
            // runtime.
            this.AddNames(DropDownClientEvents._namesLocal);
            // The owner is stored only after the base constructor and AddNames have run.
            // PostBackAction dereferences _dropDown, so it cannot be used before this assignment
            // completes.
            _dropDown = owner;
        }

        /// <summary>
        /// Fires when the mouse down over the item element in the drop down list. Only applies when the type is WebDropDown.
        /// </summary>

        [LocalizedDescription("LD_DD_CE_ItemMouseDown")]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]



        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]

        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDropDown", "eventArgs", "Infragistics.Web.UI.DropDownControlEventArgs")]
        public string ItemMouseDown
        {
            get
            {
                // Reads the handler name held in the slot for this identifier. The declared
                // default is an empty string, meaning no handler is attached.
                return this.GetProperty(ItemMouseDownID);
            }
            set
            {
                // Writes into the same slot. The trackViewState argument given to the base
                // constructor decides whether the value is kept in view state across postbacks.
                this.SetProperty(ItemMouseDownID, value);
            }
        }


        /// <summary>
        /// Fires when the mouse leaves the item element in the drop down list. Only applies when the type is WebDropDown.
        /// </summary>

        [LocalizedDescription("LD_DD_CE_ItemMouseOut")]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]



        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]

        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDropDown", "eventArgs", "Infragistics.Web.UI.DropDownControlEventArgs")]
        public string ItemMouseOut
        {
            get
            {
                return this.GetProperty(ItemMouseOutID);
            }
            set
            {
                this.SetProperty(ItemMouseOutID, value);
            }
        }


        /// <summary>
        /// Fires when the mouse is over the item element in the drop down list. Only applies when the type is WebDropDown.
        /// </summary>

        [LocalizedDescription("LD_DD_CE_ItemMouseOver")]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]



        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]

        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDropDown", "eventArgs", "Infragistics.Web.UI.DropDownControlEventArgs")]
        public string ItemMouseOver
        {
            get
            {
                return this.GetProperty(ItemMouseOverID);
            }
            set
            {
                this.SetProperty(ItemMouseOverID, value);
            }
        }


        /// <summary>
        /// Fires when the value is being changed. Both text and value properties of the input can be changed during the event.
        /// </summary>

        [LocalizedDescription("LD_DD_CE_ValueChanging")]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]



        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]

        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDropDown", "eventArgs", "Infragistics.Web.UI.DropDownEditEventArgs")]
        public string ValueChanging
        {
            get
            {
                return this.GetProperty(ValueChangingID);
            }
            set
            {
                this.SetProperty(ValueChangingID, value);
            }
        }


        /// <summary>
        /// Fires after the value is changed.
        /// </summary>

        [LocalizedDescription("LD_DD_CE_ValueChanged")]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]



        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]

        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDropDown", "eventArgs", "Infragistics.Web.UI.DropDownEditEventArgs")]
        public string ValueChanged
        {
            get
            {
                return this.GetProperty(ValueChangedID);
            }
            set
            {
                this.SetProperty(ValueChangedID, value);
            }
        }


        /// <summary>
        /// Fires when the input gets the focus.
        /// </summary>

        [LocalizedDescription("LD_DD_CE_Focus")]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]



        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]

        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDropDown", "eventArgs", "Infragistics.Web.UI.DropDownControlEventArgs")]
        public string Focus
        {
            get
            {
                return this.GetProperty(FocusID);
            }
            set
            {
                this.SetProperty(FocusID, value);
            }
        }


        /// <summary>
        /// Fires when the input lost focus.
        /// </summary>

        [LocalizedDescription("LD_DD_CE_Blur")]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]



        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]

        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDropDown", "eventArgs", "Infragistics.Web.UI.DropDownControlEventArgs")]
        public string Blur
        {
            get
            {
                return this.GetProperty(BlurID);
            }
            set
            {
                this.SetProperty(BlurID, value);
            }
        }


        /// <summary>
        /// Fires when the input has a key down event.
        /// </summary>

        [LocalizedDescription("LD_DD_CE_InputKeyDown")]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]



        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]

        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDropDown", "eventArgs", "Infragistics.Web.UI.DropDownControlEventArgs")]
        public string InputKeyDown
        {
            get
            {
                return this.GetProperty(InputKeyDownID);
            }
            set
            {
                this.SetProperty(InputKeyDownID, value);
            }
        }


        /// <summary>
        /// Fires when the  input has a key up event.
        /// </summary>

        [LocalizedDescription("LD_DD_CE_InputKeyUp")]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]



        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]

        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDropDown", "eventArgs", "Infragistics.Web.UI.DropDownControlEventArgs")]
        public string InputKeyUp
        {
            get
            {
                return this.GetProperty(InputKeyUpID);
            }
            set
            {
                this.SetProperty(InputKeyUpID, value);
            }
        }


        /// <summary>
        /// Fires when the selection is being changed.
        /// </summary>

        [LocalizedDescription("LD_DD_CE_SelectionChanging")]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]



        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]

        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDropDown", "eventArgs", "Infragistics.Web.UI.DropDownSelectionEventArgs")]
        public string SelectionChanging
        {
            get
            {
                return this.GetProperty(SelectionChangingID);
            }
            set
            {
                this.SetProperty(SelectionChangingID, value);
            }
        }


        /// <summary>
        /// Fires after the selection is changed. 
        /// </summary>

        [LocalizedDescription("LD_DD_CE_SelectionChanged")]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]



        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]

        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDropDown", "eventArgs", "Infragistics.Web.UI.DropDownSelectionEventArgs")]
        public string SelectionChanged
        {
            get
            {
                return this.GetProperty(SelectionChangedID);
            }
            set
            {
                this.SetProperty(SelectionChangedID, value);
            }
        }


        /// <summary>
        /// Triggered before the drop down is closing.
        /// </summary>

        [LocalizedDescription("LD_DD_CE_DropDownClosing")]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]



        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]

        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDropDown", "eventArgs", "Infragistics.Web.UI.DropDownContainerEventArgs")]
        public string DropDownClosing
        {
            get
            {
                return this.GetProperty(DropDownClosingID);
            }
            set
            {
                this.SetProperty(DropDownClosingID, value);
            }
        }


        /// <summary>
        /// Triggered before the drop down is opening.
        /// </summary>

        [LocalizedDescription("LD_DD_CE_DropDownOpening")]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]



        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]

        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDropDown", "eventArgs", "Infragistics.Web.UI.DropDownContainerEventArgs")]
        public string DropDownOpening
        {
            get
            {
                return this.GetProperty(DropDownOpeningID);
            }
            set
            {
                this.SetProperty(DropDownOpeningID, value);
            }
        }


        /// <summary>
        /// Triggered after the drop down is closed.
        /// </summary>

        [LocalizedDescription("LD_DD_CE_DropDownClosed")]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]



        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]

        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDropDown", "eventArgs", "Infragistics.Web.UI.DropDownContainerEventArgs")]
        public string DropDownClosed
        {
            get
            {
                return this.GetProperty(DropDownClosedID);
            }
            set
            {
                this.SetProperty(DropDownClosedID, value);
            }
        }


        /// <summary>
        /// Triggered after drop down is opened.
        /// </summary>

        [LocalizedDescription("LD_DD_CE_DropDownOpened")]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]



        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]

        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDropDown", "eventArgs", "Infragistics.Web.UI.DropDownContainerEventArgs")]
        public string DropDownOpened
        {
            get
            {
                return this.GetProperty(DropDownOpenedID);
            }
            set
            {
                this.SetProperty(DropDownOpenedID, value);
            }
        }


        /// <summary>
        /// Fires when the items collection needs to get the items to be displayed in the drop down list.
        /// </summary>

        [LocalizedDescription("LD_DD_CE_ItemsRequested")]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]



        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]

        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDropDown", "eventArgs", "Infragistics.Web.UI.DropDownControlEventArgs")]
        public string ItemsRequested
        {
            get
            {
                return this.GetProperty(ItemsRequestedID);
            }
            set
            {
                this.SetProperty(ItemsRequestedID, value);
            }
        }


        /// <summary>
        /// Fires when the auto filtering is started for the current edit value. 
        /// </summary>

        [LocalizedDescription("LD_DD_CE_AutoFilterStarted")]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]



        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]

        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDropDown", "eventArgs", "Infragistics.Web.UI.DropDownEditEventArgs")]
        public string AutoFilterStarted
        {
            get
            {
                return this.GetProperty(AutoFilterStartedID);
            }
            set
            {
                this.SetProperty(AutoFilterStartedID, value);
            }
        }


        /// <summary>
        /// Fires when the auto filtering is about to start for the current edit value. 
        /// </summary>

        [LocalizedDescription("LD_DD_CE_AutoFilterStarting")]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]



        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]

        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDropDown", "eventArgs", "Infragistics.Web.UI.DropDownEditEventArgs")]
        public string AutoFilterStarting
        {
            get
            {
                return this.GetProperty(AutoFilterStartingID);
            }
            set
            {
                this.SetProperty(AutoFilterStartingID, value);
            }
        }


        /// <summary>
        /// Fires when the mouse down over the input element.
        /// </summary>

        [LocalizedDescription("LD_DD_CE_InputMouseDown")]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]



        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]

        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDropDown", "eventArgs", "Infragistics.Web.UI.DropDownControlEventArgs")]
        public string InputMouseDown
        {
            get
            {
                return this.GetProperty(InputMouseDownID);
            }
            set
            {
                this.SetProperty(InputMouseDownID, value);
            }
        }


        /// <summary>
        /// Fires when the mouse leaves the  input element.
        /// </summary>

        [LocalizedDescription("LD_DD_CE_InputMouseOut")]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]



        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]

        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDropDown", "eventArgs", "Infragistics.Web.UI.DropDownControlEventArgs")]
        public string InputMouseOut
        {
            get
            {
                return this.GetProperty(InputMouseOutID);
            }
            set
            {
                this.SetProperty(InputMouseOutID, value);
            }
        }


        /// <summary>
        /// Fires when the mouse enters the  input element.
        /// </summary>

        [LocalizedDescription("LD_DD_CE_InputMouseOver")]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]



        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]

        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDropDown", "eventArgs", "Infragistics.Web.UI.DropDownControlEventArgs")]
        public string InputMouseOver
        {
            get
            {
                return this.GetProperty(InputMouseOverID);
            }
            set
            {
                this.SetProperty(InputMouseOverID, value);
            }
        }


        /// <summary>
        /// Fires after the item is added to the collection.
        /// </summary>

        [LocalizedDescription("LD_DD_CE_ItemAdded")]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]



        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]

        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDropDown", "eventArgs", "Infragistics.Web.UI.DropDownControlEventArgs")]
        public string ItemAdded
        {
            get
            {
                return this.GetProperty(ItemAddedID);
            }
            set
            {
                this.SetProperty(ItemAddedID, value);
            }
        }


        /// <summary>
        /// Fires after the item is removed from the collection.
        /// </summary>

        [LocalizedDescription("LD_DD_CE_ItemRemoved")]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]



        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]

        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDropDown", "eventArgs", "Infragistics.Web.UI.DropDownControlEventArgs")]
        public string ItemRemoved
        {
            get
            {
                return this.GetProperty(ItemRemovedID);
            }
            set
            {
                this.SetProperty(ItemRemovedID, value);
            }
        }


        /// <summary>
        /// Fires after the item is inserted into the collection.
        /// </summary>

        [LocalizedDescription("LD_DD_CE_ItemInserted")]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]



        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]

        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDropDown", "eventArgs", "Infragistics.Web.UI.DropDownControlEventArgs")]
        public string ItemInserted
        {
            get
            {
                return this.GetProperty(ItemInsertedID);
            }
            set
            {
                this.SetProperty(ItemInsertedID, value);
            }
        }


        /// <summary>
        /// Fires prior to the input active state changed.
        /// </summary>

        [LocalizedDescription("LD_DD_CE_ActivationChanging")]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]



        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]

        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDropDown", "eventArgs", "Infragistics.Web.UI.DropDownActivationEventArgs")]
        public string ActivationChanging
        {
            get
            {
                return this.GetProperty(ActivationChangingID);
            }
            set
            {
                this.SetProperty(ActivationChangingID, value);
            }
        }


        /// <summary>
        /// Fires after the input is activated or deactivated.
        /// </summary>

        [LocalizedDescription("LD_DD_CE_ActivationChanged")]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]



        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]

        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDropDown", "eventArgs", "Infragistics.Web.UI.DropDownActivationEventArgs")]
        public string ActivationChanged
        {
            get
            {
                return this.GetProperty(ActivationChangedID);
            }
            set
            {
                this.SetProperty(ActivationChangedID, value);
            }
        }


        /// <summary>
        /// Triggered prior to the WebDropDown binding occurs.
        /// </summary>

        [LocalizedDescription("LD_DD_CE_DataBinding")]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]



        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]

        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDropDown", "eventArgs", "Infragistics.Web.UI.DropDownControlEventArgs")]
        public string DataBinding
        {
            get
            {
                return this.GetProperty(DataBindingID);
            }
            set
            {
                this.SetProperty(DataBindingID, value);
            }
        }


        /// <summary>
        /// Triggered when the clientside databinding is complete.
        /// </summary>

        [LocalizedDescription("LD_DD_CE_DataBound")]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]



        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]

        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDropDown", "eventArgs", "Infragistics.Web.UI.DropDownControlEventArgs")]
        public string DataBound
        {
            get
            {
                return this.GetProperty(DataBoundID);
            }
            set
            {
                this.SetProperty(DataBoundID, value);
            }
        }


        /// <summary>
        /// Event triggered prior to the item element being rendered in the drop down list.
        /// </summary>

        [LocalizedDescription("LD_DD_CE_ItemRendering")]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]



        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]

        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDropDown", "eventArgs", "Infragistics.Web.UI.DropDownControlEventArgs")]
        public string ItemRendering
        {
            get
            {
                return this.GetProperty(ItemRenderingID);
            }
            set
            {
                this.SetProperty(ItemRenderingID, value);
            }
        }


        /// <summary>
        /// Event triggered after the item element has been rendered in the drop down list.
        /// </summary>

        [LocalizedDescription("LD_DD_CE_ItemRendered")]
        [Editor("Infragistics.Web.UI.Design.ClientSideEventEditor, Infragistics45.Web.Design.v13.1, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]



        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [SwitchToDesignView(true)]

        [ClientSideEventArguments("sender", "Infragistics.Web.UI.WebDropDown", "eventArgs", "Infragistics.Web.UI.DropDownControlEventArgs")]
        public string ItemRendered
        {
            get
            {
                return this.GetProperty(ItemRenderedID);
            }
            set
            {
                this.SetProperty(ItemRenderedID, value);
            }
        }

        /// <summary>
        /// Determines the post-back action of an event from AutoPostBack and the posting-back flags.
        /// </summary>
        /// <param name="indexOfClientEventName">Index of the event in the array of event names.</param>
        /// <returns>
        /// On if AutoPostBack is true for ValueChanged, otherwise the matching posting-back flag, or Off.
        /// </returns>
        protected override AutoPostBackFlag PostBackAction(int indexOfClientEventName)
        {
            // AutoPostBack on the owner takes precedence for ValueChanged only. When it is true,
            // the ValueChanged flag in AutoPostBackFlags is ignored and the result is always On.
            if (this._dropDown.AutoPostBack && indexOfClientEventName == ValueChangedID)
            {
                return Framework.AutoPostBackFlag.On;
            }

            // Reached for ValueChanged only when AutoPostBack is false, so the per-event flag
            // decides the action.
            if (indexOfClientEventName == ValueChangedID)
                return this._dropDown.AutoPostBackFlags.ValueChanged;
            // SelectionChanged always follows its flag, whatever the value of AutoPostBack. Every
            // other event, including ValueChanging and SelectionChanging, returns Off here and
            // never posts back through this method.
            if (indexOfClientEventName == SelectionChangedID)
                return this._dropDown.AutoPostBackFlags.SelectionChanged;
            else 
                return AutoPostBackFlag.Off;
        }
    }
}
