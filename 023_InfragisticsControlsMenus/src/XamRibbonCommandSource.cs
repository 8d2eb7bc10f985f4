using System.Windows;
using System.Windows.Input;
using Infragistics.Shared;

namespace Infragistics.Controls.Menus
{
	/// <summary>
	/// XamRibbonCommandSource allows consumers to easily hook up standard ribbon commands.
	/// It detects the <see cref="XamRibbonCommand"/> enumeration value, and then maps it to a command.
	/// All the consumer has to do is set the Command to XamRibbonCommandSource like you would with the WPF Command property.
	/// </summary>
	/// <example>
	/// <code language="Xaml">
	/// &lt;ig:XamMenu>
	///     &lt;ig:XamMenu.Command>
	///         &lt;ig:XamRibbonCommandSource CommandType="OpenApplicationMenu" />
	///     &lt;/ig:XamMenu.Command>
	/// &lt;/ig:XamMenu>
	/// </code>
	/// </example>
	public class XamRibbonCommandSource : CommandSource
	{
		/// <summary>
		/// Gets or sets a XamRibbonCommand value to resolve a command.
		/// </summary>
		/// <example>
		/// <code language="Xaml">
		/// &lt;ig:XamMenu>
		///     &lt;ig:XamMenu.Command>
		///         &lt;ig:XamRibbonCommandSource CommandType="OpenApplicationMenu" />
		///     &lt;/ig:XamMenu.Command>
		/// &lt;/ig:XamMenu>
		/// </code>
		/// </example>
		public XamRibbonCommand CommandType { get; set; }

		/// <summary>
		/// A new command instance is built on each call, so no state is shared between sources.
		/// </summary>
		protected override ICommand ResolveCommand()
		{
			// CommandType is read at resolve time, so it should be set before the command is
			// resolved.
			switch (this.CommandType)
			{
				case XamRibbonCommand.OpenApplicationMenu:
					return new OpenApplicationMenuCommand();
				case XamRibbonCommand.CloseApplicationMenu:
					return new CloseApplicationMenuCommand();
				// Unmapped enum values give a null command rather than an exception.
				default:
					return null;
			}
		}
	}
}
