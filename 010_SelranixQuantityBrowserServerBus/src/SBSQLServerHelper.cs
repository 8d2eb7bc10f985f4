/*
 * Finds the Windows groups through which the current connection's login has access, and pairs each
 * group with its database user name. The login is read from the current connection. A second
 * connection is then opened to master on the same server with the given admin credentials, and
 * xp_logininfo is run for that login. Each non-empty permission path is looked up as a user in the
 * current database. Failures of the login lookup, the open or the query are passed to result.SBErr
 * and leave ReturnValue unset.
 */
using talnotec.Common.Bus;
using talnotec.db;
using talnotec.db.User;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;

namespace Selranix.QuantityBrowser.Server.Bus.Common
{
	public class SBSQLServerHelper
	{
		public SBSQLServerHelper()
		{
		}

		public static SBFunctionResult<List<NTGroupInfo>> ReturnUsersNTGroupsInCollection(SqlConnection voCurrentCon, string vApplicationName, string vAdminUserID, string vAdminUserPass)
		{
			SBFunctionResult<List<NTGroupInfo>> result = new SBFunctionResult<List<NTGroupInfo>>();
			using (SBFunctionResult<string> loginResult = global::talnotec.db.User.SBDBUser.ReturnLoggedInLogin(voCurrentCon))
			{
				if (!loginResult.HasError(result.SBErr))
				{
					// Integrated security is off, so the admin ID and password authenticate; only
					// the server name comes from the current connection.
					string masterConnectionString = (new SqlConnectionStringBuilder()
					{
						ApplicationName = vApplicationName,
						UserID = vAdminUserID,
						Password = vAdminUserPass,
						InitialCatalog = "master",
						DataSource = voCurrentCon.DataSource,
						IntegratedSecurity = false
					}).ToString();
					SqlConnection masterConnection = new SqlConnection();
					try
					{
					using (SBFunctionResult<bool> openResult = SBDB.OpenConnection(ref masterConnection, masterConnectionString))
					{
						if (!openResult.HasError(result.SBErr))
						{
							// The login goes through SBFormat.BusToSQL_S_DB before it is
							// concatenated into the statement; the 'all' option asks for every
							// permission path.
							using (SBFunctionResult<System.Data.DataTable> loginInfoResult = SBDB.GetDataTable(string.Concat("EXEC xp_logininfo ", SBFormat.BusToSQL_S_DB(loginResult.ReturnValue), ", 'all'"), masterConnection))
							{
								if (!loginInfoResult.HasError(result.SBErr))
								{
									List<NTGroupInfo> groups = new List<NTGroupInfo>();
									IEnumerator enumerator = default;
									try
									{
										enumerator = loginInfoResult.ReturnValue.Rows.GetEnumerator();
										while (enumerator.MoveNext())
										{
											string permissionPath = SBFormat.RecoToBus_S(((DataRow)enumerator.Current)["permission path"]);
											if (permissionPath.Length <= 0)
											{
												continue;
											}
											using (SBFunctionResult<string> userNameResult = SBDBUser.ReturnUserNameInDB(permissionPath, voCurrentCon))
											{
												// The check goes against the lookup's own SBErr
												// rather than result.SBErr, and the group is simply
												// skipped.
												if (userNameResult.HasError(userNameResult.SBErr))
												{
													continue;
												}
												groups.Add(new NTGroupInfo(permissionPath, userNameResult.ReturnValue));
											}
										}
									}
									finally
									{
										if (enumerator is IDisposable)
										{
											(enumerator as IDisposable).Dispose();
										}
									}
									// Reached only when the query succeeded; the list is empty
									// when no path yields a user name.
									result.ReturnValue = groups;
								}
							}
						}
					}
					}
					finally
					{
						if (masterConnection != null)
						{
							masterConnection.Dispose();
						}
					}
				}
			}
			return result;
		}

		/// <summary>
		/// Pairs a permission path (Login) with the database user name found for it (Name).
		/// </summary>
		public class NTGroupInfo
		{
			public string Login;

			public string Name;

			public NTGroupInfo(string vLogin, string vName)
			{
				this.Login = vLogin;
				this.Name = vName;
			}
		}
	}
}
