/*
 * Enums for access-log user kinds and numbered project program types.
 */
namespace Selranix.QuantityBrowser.Server.Bus.Common.TCMCommonType
{
	public enum AccessLogUserType : short
	{
		TempUser,
		SQLUser,
		WindowsUser
	}

	public enum ProjectProgramType
	{
		QBrowser = 8,
		Production = 4,
	}
}
