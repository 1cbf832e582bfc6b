namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Data kept in memory while it is used (an assembly model, the metadata cache): each access
	/// is stamped, and data unused for long enough may be released.
	/// </summary>
	public interface IAccessTimeInfoCollector {
		void UpdateAccessInfo(long time);
		bool CanReleaseData(long time, object data);
	}
}
