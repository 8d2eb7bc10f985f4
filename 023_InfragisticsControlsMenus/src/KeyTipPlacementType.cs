namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// Describes the general purpose for a KeyTip
    /// </summary>
    public enum KeyTipPlacementType
    {
        /// <summary>
        /// This KeyTip placement is used to identify items that are considered SmallImage buttons. These KeyTips will roughly overlap the item that they are identifying.
        /// </summary>
        SmallImage,

        /// <summary>
        /// This KeyTip placement is used to identify items that have IsChecked properties such as toggle buttons and are not going to be adorned. This placement type indicates these KeyTips should not overlap the item that they are identifying.
        /// </summary>
        CheckIndicator,

        /// <summary>
        /// This KeyTip placement is used to identify items that have Captions that can be used for the KeyTip. These KeyTips will roughly overlap the item that they are identifying.
        /// </summary>
        Caption,

        /// <summary>
        /// This KeyTip placement is used to identify items that have DropDown displays.
        /// 
        /// This is anyone that derives from RibbonItemDropDown or the button. These KeyTips do not really overlap the item that they are identifying.
        /// </summary>
        DropDownButton
    }
}
