using System;

namespace DevExpress.SolriNex.StructuralParser.Diagnostics {
	/// <summary>
	/// The parser's log: it writes to the logger of the parser services
	/// (StructuralParserServicesHolder), and nowhere while there is none.
	/// </summary>
	public static class Log {
		static ILogger Logger {
			get {
				IStructuralParserServices services = StructuralParserServicesHolder.StructuralParserServices;
				return services == null ? null : services.GetLogger();
			}
		}
		public static void SendException(string message, Exception exception) {
			ILogger logger = Logger;
			if(logger != null)
				logger.SendErrorWithStackTrace(message + ": " + exception);
		}
	}
}
