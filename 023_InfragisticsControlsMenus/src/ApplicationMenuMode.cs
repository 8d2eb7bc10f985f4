namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// Determines what UI is used when the button that launches the application menu is clicked.
    /// </summary>
    /// <remarks>
    /// <para class="body">
    /// The <see cref="XamRibbon.ApplicationMenuMode"/> controls the type of UI that it shown when the user opens the Application Menu that is defined by the XamRibbon.
    /// </para>
    /// <para class="note">
    /// <b>Note: </b> Office2010 is currently not supported, only setting this value to Office2007 will produce a usuable UI.
    /// </para>
    /// </remarks>
    public enum ApplicationMenuMode
    {
        /// <summary>
        /// The Office2007 UI which is a modal dialog when shown and the XamRibbon.ApplicationMenu property is set.
        /// </summary>
        Office2007 = 0,

        /// <summary>
        /// The Office2010 UI which is a Backstage View.
        /// </summary>
        /// <remarks>
        /// <para class="note">
        /// <b>Note: </b> Not yet supported.
        /// </para>
        /// </remarks>
        Office2010 = 1
    }
}
