/*
 * Extends the event-log writer so that termination writes its buffered text to the event log as
 * one entry. It throws a SecurityException when nothing was written.
 */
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
			// Empty buffered text also returns false, so terminating with nothing logged throws as
			// well.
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
			bool written;
			string logText = base.ReadLog();
			if (logText.Length <= 0)
			{
				written = false;
			}
			else
			{
				try
				{
					SBEventLog.WriteToEventLog(logText, base.EventLogSettings.AppName, base.EventLogSettings.EventLogType);
					this.LastWritten = DateAndTime.Now;
					written = true;
				}
				catch (SecurityException securityException)
				{
					ProjectData.SetProjectError(securityException);
					written = false;
					ProjectData.ClearProjectError();
				}
			}
			return written;
		}
	}
}
