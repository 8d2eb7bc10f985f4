/*
 * Declares an empty public class with only a parameterless constructor.
 */
namespace Selranix.QuantityBrowser.Server.Bus.Common
{
    public class Class1
    {
		public Class1()
		{
		}
    }
}
