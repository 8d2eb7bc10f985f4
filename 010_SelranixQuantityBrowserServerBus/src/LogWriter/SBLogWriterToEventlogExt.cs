using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using talnotec.Common.Bus;
using talnotec.logwriter;
using System.Security;

namespace Selranix.QuantityBrowser.Server.Bus.Common.LogWriter
{
	public class SBLogWriterToEventlogExt : SBLogWriterToEventLog
	{
		public override void TerminateLogWriter()
		{
			if (!this.WriteEventLogIf())
            {
				throw new SecurityException();
            }
		}

		public SBLogWriterToEventlogExt(ISBLogWriterToEventLogSettings settings) : base(settings)
		{
		}

		protected virtual bool WriteEventLogIf()
		{
			bool flag;
			string str = base.ReadLog();
			if (str.Length <= 0)
			{
				flag = false;
			}
			else
			{
				try
				{
					SBEventLog.WriteToEventLog(str, base.EventLogSettings.AppName, base.EventLogSettings.EventLogType);
					this.LastWritten = DateAndTime.Now;
					flag = true;
				}
				catch (SecurityException securityException)
				{
					ProjectData.SetProjectError(securityException);
					flag = false;
					ProjectData.ClearProjectError();
				}
			}
			return flag;
		}
	}
}
