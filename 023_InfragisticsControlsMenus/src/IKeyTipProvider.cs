using System.Windows;

namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// An interface that specifies that it provides <see cref="KeyTipValue"/> as a KeyTip and the ability to select the <see cref="IKeyTipProvider"/> via the <see cref="Activate"/> method.
    /// </summary>
    public interface IKeyTipProvider
    {
        /// <summary>
        /// Activates the <see cref="IKeyTipProvider"/>.
        /// </summary>
        /// <returns>Returns true if the provider is still active. Otherwise returns false.</returns>
        bool Activate();

        /// <summary>
        /// Checks whether another <see cref="IKeyTipProvider"/> is equal to this <see cref="IKeyTipProvider"/>
        /// </summary>
        /// <param name="provider">The <see cref="IKeyTipProvider"/> to compare agains this <see cref="IKeyTipProvider"/></param>
        /// <returns>Returns true if the <paramref name="provider"/> is equal to this <see cref="IKeyTipProvider"/>. Otherwise returns false.</returns>
        bool Equals(IKeyTipProvider provider);

        /// <summary>
        /// Returns the container associated with the <see cref="IKeyTipProvider"/>.
        /// </summary>
        /// <returns>Returns an <see cref="IKeyTipContainer"/> instance.</returns>
        IKeyTipContainer GetContainer();

        /// <summary>
        /// Returns the alignment of the tip.
        /// </summary>
        KeyTipAlignment Alignment { get; }

        /// <summary>
        /// Returns the prefix to automatically generate.
        /// </summary>
        string AutoGeneratePrefix { get; }

        /// <summary>
        /// Returns a caption associated with this <see cref="IKeyTipProvider"/>.
        /// </summary>
        string Caption { get; }

        /// <summary>
        /// Indicates whether to deactivate the parent containers of this <see cref="IKeyTipProvider"/>. Normally returns true,
        /// but may return false if a <see cref="IKeyTipContainer"/> may contain this <see cref="IKeyTipProvider"/>.
        /// </summary>
        bool DeactivateParentContainersOnActivate { get; }

        /// <summary>
        /// Returns whether the <see cref="IKeyTipProvider"/> is enabled.
        /// </summary>
        bool IsKeyTipEnabled { get; }

        /// <summary>
        /// Returns whether the <see cref="IKeyTipProvider"/> is visible.
        /// </summary>
        bool IsVisible { get; }

        /// <summary>
        /// Gets the unresolved key tip value.
        /// </summary>
        string KeyTipValue { get; }

        /// <summary>
        /// Gets or sets the resolved key tip value.
        /// </summary>
        string KeyTipValueResolved { get; set; }

        /// <summary>
        /// Gets the location of tip relative to the <see cref="Application.RootVisual"/>.
        /// </summary>
        Point KeyTipLocation { get; }

        /// <summary>
        /// Returns a mnemnoic for the tip.
        /// </summary>
        char Mnemonic { get; }

        /// <summary>
        /// The element the popup should be located relative to
        /// </summary>
        UIElement AdornedElement { get; }

        /// <summary>
        /// The default prefix for this key tip provider
        /// </summary>
        char DefaultPrefix { get; }

        /// <summary>
        /// Indicates if the key tip will be auto generated
        /// </summary>
        bool CanAutoGenerateKeyTip { get; }
    }
}
