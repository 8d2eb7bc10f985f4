/*
 * Holds the string constant for the recent-project setting key and the two program code strings.
 */
namespace Selranix.QuantityBrowser.Server.Bus.Common.TCMCommonType
{
	public class ProjectUserSettingsType
	{
		public const string QuantityBrowserRecentProject = "QBrowser_RecentProject";

		public ProjectUserSettingsType()
		{
		}
	}

	public class ProgramCodeConst
	{
		/// <summary>
		/// These codes share their names with the ProjectProgramType members.
		/// </summary>
		public const string QUANTITYBROWSER = "QBrowser";

		public const string PRODUCTION = "Production";

		public ProgramCodeConst()
		{
		}
	}
}
