namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A cache that stores the members of cached types and loads them again on demand (source files
	/// and assembly metadata).
	/// </summary>
	public interface IFileCacheProvider {
		IElementCollection LoadMembers(ICachedMemberType type);
	}
}
