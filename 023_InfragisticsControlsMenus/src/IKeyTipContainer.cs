namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// Interface used to provide an alternative container for an <see cref="IKeyTipProvider"/>.
    /// </summary>
    public interface IKeyTipContainer
    {
        /// <summary>
        /// Deactivates the <see cref="IKeyTipContainer"/>.
        /// </summary>
        /// <returns>Returns true if the container is still active. Otherwise returns false.</returns>
        bool Deactivate();

        /// <summary>
        /// Returns an array of <see cref="IKeyTipProvider"/> instances used for keyboard navigation.
        /// </summary>
        /// <returns>Returns an array of <see cref="IKeyTipProvider"/> instances used for keyboard navigation.</returns>
        IKeyTipProvider[] GetKeyTipProviders();

        /// <summary>
        /// Indicates whether to use the parent <see cref="IKeyTipContainer"/>.
        /// </summary>
        bool ReuseParentKeyTips { get; }
    }
}
