namespace DevExpress.SolriNex.StructuralParser.Diagnostics {
	/// <summary>
	/// Where the parser's messages go; the host gives StructuralParserServices one (SetLogger).
	/// </summary>
	public interface ILogger {
		void Send(string message);
		void SendWarning(string message);
		void SendError(string message);
		void SendErrorWithStackTrace(string message);
	}
}
