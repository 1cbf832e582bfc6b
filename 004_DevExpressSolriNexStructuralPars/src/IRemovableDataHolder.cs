namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Holds data that can be dropped when nothing uses it (assembly models, project symbols).
	/// </summary>
	public interface IRemovableDataHolder {
		void RemoveUnusedData();
	}
}
