/*
 * Appends one timestamped message to a mixed log writer created for a new, uniquely named file,
 * then disposes that writer at once.
 */
using Microsoft.VisualBasic;
using talnotec.logwriter;
using System;
using Selranix.QuantityBrowser.Server.Bus.Common.LogWriter;

namespace Selranix.QuantityBrowser.Server.Bus.Common
{
	public class Helper
	{
		public Helper()
		{
		}

		public static void WriteToDebugLog(string vMessage, string vSourceName, string debugLogDir, SBLogWriterBase.LogTextLevel messageLevel = SBLogWriterBase.LogTextLevel.Error)
		{
			if (debugLogDir.Length > 0)
			{
				// No separator is inserted, so the directory must already end with one; the GUID
				// part gives each call its own file name.
				string logFilePath = debugLogDir + string.Format("{0}_{1}.txt", vSourceName, Guid.NewGuid().ToString().Replace("-", "_"));
				vMessage = string.Concat(DateAndTime.Now.ToString(), "\t", vMessage);
				using (SBLogWriterMixed logWriter = new SBLogWriterMixed(vSourceName, logFilePath))
				{
					logWriter.Append(vMessage, vSourceName, messageLevel);
				}
			}
		}
	}
}
