using System.Collections;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A list of elements that LiteElement writes with its CollectionType and reads back through
	/// LiteCollectionRegistry.
	/// </summary>
	public interface ISerializableCollection : IList {
		CollectionType CollectionType { get; }
	}
}
