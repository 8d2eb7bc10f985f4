using talnotec.Common.Bus;
using talnotec.db;
using talnotec.db.User;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Runtime.CompilerServices;

namespace Selranix.QuantityBrowser.Server.Bus.Common
{
	public class SBSQLServerHelper
	{
		public SBSQLServerHelper()
		{
		}

		public static SBFunctionResult<List<NTGroupInfo>> ReturnUsersNTGroupsInCollection(SqlConnection voCurrentCon, string vApplicationName, string vAdminUserID, string vAdminUserPass)
		{
			SBFunctionResult<List<NTGroupInfo>> list = new SBFunctionResult<List<NTGroupInfo>>();
			using (SBFunctionResult<string> sBFunctionResult = global::talnotec.db.User.SBDBUser.ReturnLoggedInLogin(voCurrentCon))
			{
				if (!sBFunctionResult.HasError(list.SBErr))
				{
					string str = (new SqlConnectionStringBuilder()
					{
						ApplicationName = vApplicationName,
						UserID = vAdminUserID,
						Password = vAdminUserPass,
						InitialCatalog = "master",
						DataSource = voCurrentCon.DataSource,
						IntegratedSecurity = false
					}).ToString();
					SqlConnection sqlConnection = new SqlConnection();
					try
					{
					using (SBFunctionResult<bool> sBFunctionResult1 = SBDB.OpenConnection(ref sqlConnection, str))
					{
						if (!sBFunctionResult1.HasError(list.SBErr))
						{
							using (SBFunctionResult<System.Data.DataTable> sBFunctionResult2 = SBDB.GetDataTable(string.Concat("EXEC xp_logininfo ", SBFormat.BusToSQL_S_DB(sBFunctionResult.ReturnValue), ", 'all'"), sqlConnection))
							{
								if (!sBFunctionResult2.HasError(list.SBErr))
								{
									List<NTGroupInfo> nTGroupInfos = new List<NTGroupInfo>();
									IEnumerator enumerator = default;
									try
									{
										enumerator = sBFunctionResult2.ReturnValue.Rows.GetEnumerator();
										while (((IEnumerator)enumerator).MoveNext())
										{
											string str1 = SBFormat.RecoToBus_S(((DataRow)RuntimeHelpers.GetObjectValue(((IEnumerator)enumerator).Current))["permission path"]);
											if (str1.Length <= 0)
											{
												continue;
											}
											using (SBFunctionResult<string> sBFunctionResult3 = SBDBUser.ReturnUserNameInDB(str1, voCurrentCon))
											{
												if (sBFunctionResult3.HasError(sBFunctionResult3.SBErr))
												{
													continue;
												}
												NTGroupInfo nTGroupInfo = new NTGroupInfo(str1, sBFunctionResult3.ReturnValue);
												nTGroupInfos.Add(nTGroupInfo);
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
									list.ReturnValue = nTGroupInfos;
								}
							}
						}
					}
					}
					finally
					{
						if (sqlConnection != null)
						{
							sqlConnection.Dispose();
						}
					}
				}
			}
			return list;
		}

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
