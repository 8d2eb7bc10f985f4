/*
 * Lets the key tip system reach the drop-down segment of a menu tool control. The key tip manager
 * reads this Grid's properties: the key tip text comes from the owning tool's DropDownKeyTip, and
 * the caption and mnemonic come from the tool's Caption. The key tip is enabled only when the tool
 * has child items and the owner control is enabled. Activating it opens the owner's drop-down.
 * OwnerMenu must be set before most members are used, since they read through it without a null
 * check.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Globalization;

namespace Infragistics.Controls.Menus.Primitives
{
	/// <summary>
	/// Provides keytip support for MenuToolControls.
	/// </summary>
    public class SegmentedMenuControlSplitButton : Grid, IKeyTipProvider
    {
        #region Members

        private Point _location;

        #endregion //Members

        #region Properties

        #region Public Properties

        #region OwnerMenu

        /// <summary>
        /// Gets/sets the reference to the owner menu control.
        /// </summary>
        public MenuToolControlBase OwnerMenu { get; set; }

        #endregion //OwnerMenu

        #endregion //Public Properties

        #endregion //Properties	
    
        #region IKeyTipProvider

        #region Methods

        bool IKeyTipProvider.Activate()
        {
            // Opening the owner's drop-down is this key tip's action; pending ribbon key input is
            // then cleared, and true is returned.
            this.OwnerMenu.IsDroppedDown = true;
            this.OwnerMenu.Tool.Ribbon.ClearKeyInput();
            
            return true;
        }

        bool IKeyTipProvider.Equals(IKeyTipProvider provider)
        {
            // Reference comparison, so only this same instance counts as equal.
            return provider == (IKeyTipProvider)this;
        }

        IKeyTipContainer IKeyTipProvider.GetContainer()
        {
            return this.OwnerMenu;
        }

        #endregion //Methods

        #region Properties

        KeyTipAlignment IKeyTipProvider.Alignment
        {
            get
            {
                return Primitives.KeyTipAlignment.BottomCenter;
            }
        }

        string IKeyTipProvider.AutoGeneratePrefix
        {
            get { return null; }
        }

        string IKeyTipProvider.Caption
        {
            get { return ((MenuToolBase)this.OwnerMenu.Tool).Caption; }
        }

        bool IKeyTipProvider.DeactivateParentContainersOnActivate
        {
            get { return true; }
        }

        bool IKeyTipProvider.IsKeyTipEnabled
        {
            get { 
                // With no child items there is nothing to drop down, so the key tip is disabled
                // even when the control itself is enabled.
                if (((MenuToolBase)this.OwnerMenu.Tool).Items.Count <= 0)
                    return false;
                
                return this.OwnerMenu.IsEnabled;
            }
        }

        bool IKeyTipProvider.IsVisible
        {
            get { return ((UIElement)this.OwnerMenu).Visibility == Visibility.Visible; }
        }

        string IKeyTipProvider.KeyTipValue
        {
            get { return ((SegmentedMenuToolBase)this.OwnerMenu.Tool).DropDownKeyTip; }
        }

        string IKeyTipProvider.KeyTipValueResolved
        {
            get
            {
                // The explicit interface member forwards to the protected virtual property, so
                // subclasses can override how the resolved value is stored.
                return KeyTipValueResolved;
            }
            set
            {
                KeyTipValueResolved = value;
            }
        }

        /// <summary>
        /// Gets/sets the resolved key tip value
        /// </summary>
        protected virtual string KeyTipValueResolved { get; set; }

        Point IKeyTipProvider.KeyTipLocation
        {
            get
            {
                // Takes the top-left corner relative to the application root visual, then shifts
                // it by location: up 6 in a menu, down 28 in the application menu or its submenu.
                // For example, (100, 40) in a menu becomes (100, 34).
                GeneralTransform tempTransform = this.TransformToVisual(Application.Current.RootVisual);
                _location = tempTransform.Transform(new Point(0, 0));

                if (this.OwnerMenu.Location == ToolLocation.Menu)
                {
                    _location.Y -= 6;
                }
                else if (this.OwnerMenu.Location == ToolLocation.ApplicationMenu ||
                    this.OwnerMenu.Location == ToolLocation.ApplicationMenuSubmenu)
                    _location.Y += 28;

                return _location;
            }
        }

        char IKeyTipProvider.Mnemonic
        {
            get
            {
                // Takes the first mnemonic character of the tool's caption under the current
                // culture.
                return Utilities.GetFirstMnemonicChar(((RibbonTool)this.OwnerMenu.Tool).Caption, CultureInfo.CurrentCulture);
            }
        }

        UIElement IKeyTipProvider.AdornedElement
        {
            get { return this; }
        }

        char IKeyTipProvider.DefaultPrefix
        {
            get { return 'S'; }
        }

        bool IKeyTipProvider.CanAutoGenerateKeyTip
        {
            get { return true; }
        }

        #endregion //Properties

        #endregion //IKeyTipProvider
    }
}
