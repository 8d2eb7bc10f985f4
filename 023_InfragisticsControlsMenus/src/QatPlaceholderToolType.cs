namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// Used in the class <see cref="Infragistics.Controls.Menus.XamRibbonPlaceholderTool"/> to signify the type of
    /// object referenced by the <see cref="Infragistics.Controls.Menus.XamRibbonPlaceholderTool.Owner"/>.
    /// </summary>
    public enum QatPlaceholderToolType
    {
        /// <summary>
        /// Signifies that place holder tool references a <see cref="RibbonToolBase"/>
        /// </summary>
        Tool,
        /// <summary>
        /// Signifies that place holder tool references a<see cref="XamRibbonGroup"/>
        /// </summary>
        RibbonGroup
    }
}
