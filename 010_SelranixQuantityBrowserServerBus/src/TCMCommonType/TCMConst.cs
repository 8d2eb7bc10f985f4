/*
 * Defines string keys for project customer fields covering ownership, finished state, planner
 * publishing and locking, publish source and production locking. It also defines integer codes for
 * customer field data types.
 */
namespace Selranix.QuantityBrowser.Server.Bus.Common.TCMCommonType
{
    /// <summary>
    /// The keys keep their mixed casing exactly as written, for example AKPROJ and AKProj.
    /// </summary>
    public class CustomerFieldType
	{
		public const string QBrowserProjectOwner = "enuAKPROJQBrowserOwner";

		public const string QBrowserProjectFinished = "enuAKPROJQBrowserFinished";

		public const string PublishToPlanner = "enuAKPROJPublishedToPlanner";

		public const string LockedInPlanner = "enuAKProjLockedInPlanner";

		public const string LockedInPlannerBy = "enuAKProjLockedInPlannerBy";

		public const string LockedInPlannerDate = "enuAKProjLockedInPlannerDate";

		public const string PublishSource = "enuAKPROJPublishSource";

		public const string LockedInProduction = "enuAKProjLockedInProduction";

		public CustomerFieldType()
		{
		}
	}

	/// <summary>
	/// Data types are plain int constants, so callers pass and compare the numbers directly.
	/// </summary>
	public class CustomerFieldDataType
	{
		public const int dbBoolean = 11;

		public const int dbDateTime = 7;

		public const int dbDouble = 5;

		public const int dbInteger = 2;

		public const int dbLong = 3;

		public const int dbText = 202;

		public CustomerFieldDataType()
		{
		}
	}
}
