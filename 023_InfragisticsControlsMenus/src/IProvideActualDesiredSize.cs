namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// Used to provide the actual desired size of the item this interface associated with.
    /// </summary>
    public interface IProvideActualDesiredSize
    {
        /// <summary>
        /// Used to provide the actual desired size of the item this interface associated with.
        /// </summary>
        double ActualDesiredSize { get; }
    }
}
