using System;
using System.Diagnostics;

namespace DevExpress.ZenmeRix.Diagnostics.MetaData {
	/// <summary>
	/// The metadata reader's log. Entries go to the trace listeners, one line each, prefixed with
	/// the kind of entry.
	/// </summary>
	static class Log {
		static void Send(ImageType type, string text) {
			Trace.WriteLine(text, type.ToString());
		}
		public static void SendMsg(string format, params object[] args) {
			Send(ImageType.Info, String.Format(format, args));
		}
		public static void SendError(string message) {
			Send(ImageType.Error, message);
		}
		public static void SendErrorWithStackTrace(string message) {
			Send(ImageType.Error, message + Environment.NewLine + Environment.StackTrace);
		}
		public static void SendException(string message, Exception e) {
			Send(ImageType.Error, message + Environment.NewLine + e);
		}
	}
}
