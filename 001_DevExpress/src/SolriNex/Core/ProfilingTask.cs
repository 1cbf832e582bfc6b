/*
 * Measures one timed piece of work. Start records the title, the call stack, the GC heap size and
 * the current time; End computes elapsed time and heap growth and, when the time exceeds the
 * tolerance, writes a report. The report goes to the disk log when the profiling service asks for
 * disk logging; otherwise it is queued through SynchronizationManager.BeginInvoke to the profiling
 * log. Start and End pair through the _IsActive flag, so repeated calls are ignored and a task can
 * be started again after it ends.
 */
using System;
using System.Reflection;
using System.Diagnostics;
using DevExpress.ZenmeRix.Platform;
using DevExpress.ZenmeRix.Threading;
using DevExpress.SolriNex.Common;
using System.Text;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Diagnostics;

namespace DevExpress.SolriNex.Core {
	public class ProfilingTask : IProfilingTask {
		private const string STR_ZenmeRixProfiling = "ZenmeRix Profiling";
		private delegate void LogHandler( string title, string report );
		private bool _IsActive;
		private string _Title;
		private string _Stack;
		private DateTime _StartTime;
		private TimeSpan _WorkTime;
		private double _StartMemoryUsage;
		private double _AllocatedMemory;
		private double _TimeTolerance;
		public ProfilingTask() { }
		public ProfilingTask(double timeTolerance) {
			// The tolerance is kept in hundredths of a second to match NeedSaveLog; for example,
			// 0.5 becomes 50.
			this._TimeTolerance = timeTolerance * 100.0;
		}
		~ProfilingTask() {
			this.Dispose(false);
		}
		public void Dispose() {
			Dispose(true);
			GC.SuppressFinalize(this);
		}
		/// <summary>
		/// Both Dispose and the finalizer end a still-active task and may log it; a task that has
		/// already ended is left as is.
		/// </summary>
		public void Dispose(Boolean disposing) {
			End(true);
		}
		static bool HasInterface(Type type, string interfaceFullName) {
			if(type == null)
				return false;
			if(interfaceFullName == null || interfaceFullName.Length == 0)
				return false;
			return type.GetInterface(interfaceFullName) != null;
		}
		private string GetStackTrace() {
			string result;
			try {
				StringBuilder builder = new StringBuilder();
				// Skips the three innermost frames, beginning with this method and Start, and
				// keeps file and line information.
				StackTrace stackTrace = new StackTrace(3, true);
				foreach(StackFrame frame in stackTrace.GetFrames()) {
					Type type = frame.GetMethod().DeclaringType;
					// Interfaces are matched by full name, and the search stops at the first frame
					// whose declaring type implements either plug-in interface.
					if(HasInterface(type, "DevExpress.SolriNex.Core.IPlugIn") || HasInterface(type, "DevExpress.SolriNex.Core.IToolWindowPlugIn")) {
						builder.AppendLine("Called from plug-in: " + type.AssemblyQualifiedName);
						builder.AppendLine();
						break;
					}
				}
				builder.AppendLine( "Call stack:" );
				builder.Append( stackTrace.ToString() );
				result = builder.ToString();
			} catch {
				result = string.Empty;
			}
			return result;
		}
		private double GetMemory() {
			return GC.GetTotalMemory( false );
		}
		private string GetMemoryInfo(double memory) {
			if(memory < 1024)
				return string.Format( "{0:#,#} bytes", memory );
			// For example, 1536 bytes becomes "1.5 KB".
			if(memory < 1024 * 1024)
				return string.Format( "{0:#,#.#} KB", ( float )memory / 1024f );
			if(memory < 1024f * 1024 * 1024)
				return string.Format( "{0:#,#.#} MB", ( ( float )memory / ( 1024f * 1024 ) ) );
			return string.Format( "{0:#,#.#} GB", ( ( float )memory / ( 1024f * 1024 * 1024 ) ) );
		}
		private string GetTimeInfo(TimeSpan time) {
			return string.Format("{0: 0.00 } sec", time.TotalSeconds);
		}
		private double GetAllocatedMemory() {
			// This is the difference of two GC.GetTotalMemory(false) readings, so it can be
			// negative if a collection ran between Start and End.
			return GetMemory() - _StartMemoryUsage;
		}
		private string GetReportText() {
			StringBuilder builder = new StringBuilder();
			builder.AppendLine( string.Format( "Work time : {0}", GetTimeInfo( this._WorkTime ) ) );
			builder.AppendLine( string.Format( "Allocated memory : {0}", GetMemoryInfo( this._AllocatedMemory ) ) );
			builder.AppendLine( string.Format( "Stack : {0}", _Stack ) );
			return builder.ToString();
		}
		private void LogTask(string title, string report) {
			Profiling.Log.SendMsgData(title, report);
		}
		private bool LogToDisk() {
			if(!ParserServices.HasProfilingService)
				return false;
			IProfilingService service = ParserServices.ProfilingService;
			return service.LogToDisk;
		}
		private void LogDataToDisk(string title, string reportText) {
			DevExpress.SolriNex.Diagnostics.DiskLogManager.SendLine(STR_ZenmeRixProfiling, "{0}\r\n{1}", title, reportText);
			DevExpress.SolriNex.Diagnostics.DiskLogManager.Flush(STR_ZenmeRixProfiling);
		}
		public void Start( string title ){
			if( _IsActive )
				return;
			this._IsActive = true;
			this._Title = title;
			this._Stack = GetStackTrace();
			this._StartMemoryUsage = GetMemory();
			this._StartTime = DateTime.Now;
		}
		public void End() {
			End(true);
		}
		public void End(bool logData) {
			if(!this._IsActive)
				return;
			this._IsActive = false;
			this._WorkTime = DateTime.Now - this._StartTime;
			this._AllocatedMemory = GetAllocatedMemory();
			if(logData && NeedSaveLog)
				LogData();
		}
		/// <summary>
		/// With a tolerance of 50 (0.5 s), a 0.504 s task rounds to 50 and is not logged, while
		/// 0.51 s gives 51 and is logged. The default constructor leaves the tolerance at 0, so any
		/// time that rounds to at least a hundredth is logged.
		/// </summary>
		private bool NeedSaveLog { get { return Math.Round(this._WorkTime.TotalSeconds * 100.0) > this._TimeTolerance; } }
		public void LogData() {
			string title = this._Title;
			string report = GetReportText();
			if(LogToDisk()) {
				LogDataToDisk(title, report);
				return;
			}
			LogHandler aLog = new LogHandler(LogTask);
			SynchronizationManager.BeginInvoke(aLog, title, report);
		}
		public TimeSpan WorkTime { get { return this._WorkTime; } }
		public double AllocatedMemory { get { return this._AllocatedMemory; } }
		public string Stack { get { return this._Stack; } }
	}
}
