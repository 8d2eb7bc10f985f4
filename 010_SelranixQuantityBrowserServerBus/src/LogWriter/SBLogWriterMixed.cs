/*
 * Combines an event-log writer with a text-file writer. Appends go only to the event-log writer
 * and stamp a last-written time shared by all instances. TerminateLogWriter reads the event-log
 * writer's text and appends it to the file. After that call both writers are disposed and nulled,
 * so the instance can no longer write.
 */
using Microsoft.VisualBasic.CompilerServices;
using talnotec.logwriter;
using System;
using System.Diagnostics;

namespace Selranix.QuantityBrowser.Server.Bus.Common.LogWriter
{
	public class SBLogWriterMixed : SBLogWriterBase
	{
		private SBLogWriterToEventlogExt _EventLogWriter;

		private SBLogWriterToFile _TextFileWriter;

		/// <summary>
		/// Static, so LastWritten reports the most recent append made through any SBLogWriterMixed
		/// instance.
		/// </summary>
		private static DateTime _LastWritten = DateTime.MinValue;

		public override void TerminateLogWriter()
		{
			// The text is read before disposal so the catch block can still append it to the file
			// when disposing the event-log writer throws.
			string logText = this._EventLogWriter.ReadLog();
			try
			{
				this._EventLogWriter.Dispose();
				this._EventLogWriter = null;
				this._TextFileWriter.Append(logText);
			}
			catch (Exception exception)
			{
				ProjectData.SetProjectError(exception);
				this._TextFileWriter.Append(logText);
				ProjectData.ClearProjectError();
			}
			finally
			{
				this._TextFileWriter.Dispose();
				this._TextFileWriter = null;
				this._EventLogWriter = null;
			}
		}

		public SBLogWriterMixed(string vEventSource, string vFile)
		{
			SBLogWriterToEventLogSettings sBLogWriterToEventLogSetting = new SBLogWriterToEventLogSettings()
			{
				AppName = "QuantityBrowser",
				EventLogDefaultType = EventLogEntryType.Error
			};
			this._EventLogWriter = new SBLogWriterToEventlogExt(sBLogWriterToEventLogSetting);
			this._TextFileWriter = new SBLogWriterToFile(vFile);
		}

		public override string EnterMark()
		{
			return Environment.NewLine;
		}

		public override void AppendToCurrentWriter(string vText, string vValue, SBLogWriterBase.LogTextLevel vLevel)
		{
			this._EventLogWriter.Append(vText, vValue, vLevel);
			this.LastWritten = DateTime.Now;
		}

		public override DateTime LastWritten
		{
			get
			{
				return SBLogWriterMixed._LastWritten;
			}
			set
			{
				SBLogWriterMixed._LastWritten = value;
			}
		}
	}
}
