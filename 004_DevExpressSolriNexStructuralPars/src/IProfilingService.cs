using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Times tasks of the parser (loading assemblies, parsing, resolving) when profiling is on.
	/// </summary>
	public interface IProfilingService {
		bool NeedProfileParsing { get; }
		bool NeedProfileResolving { get; }
		bool LogToDisk { get; }
		IProfilingTask StartTask(string name);
		void EndTask(IProfilingTask task);
	}
}
