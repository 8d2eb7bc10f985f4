namespace Infragistics.Controls.Menus.Primitives
{
    /// <summary>
    /// Represents an item that will be added to the Custom Control Availability combo box, this makes it easier for the end ux to see which items are available on the custom control based to filter out
    /// certain item types if the case should arise
    /// </summary>
    public class CustomControlComboBoxItem
    {
        /// <summary>
        /// Gets and sets the name that will be displayed in the combo box
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// Gets and Sets the availabl item type
        /// </summary>
        public AvailableItemsType ItemType { get; set; }
    }
}
