namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// Interface implemented by items that can be placed in a ribbon group.
    /// </summary>
    public interface IRibbonGroupItem
    {
        /// <summary>
        /// Returns the item type to help cast it to the proper type.
        /// </summary>
        RibbonGroupItemType ItemType { get; }
        
        /// <summary>
        /// Returns the id assigned to this command when the ribbon was created. 
        /// </summary>
        /// <remarks>
        /// <para class="note">
        /// The Id will be unique within the Ribbon and will not be changed if
        /// the items are moved within the Ribbon.
        /// </para>
        /// </remarks>
        string Id
        {
            // The Id is unique within the ribbon and stays the same when the item moves, so it can
            // be used to look items up across layout changes.
            get;
        }

        /// <summary>
        /// Gets and sets the ribbon that this group item is in
        /// </summary>
        XamRibbon Ribbon { get; set; }
    }
}
