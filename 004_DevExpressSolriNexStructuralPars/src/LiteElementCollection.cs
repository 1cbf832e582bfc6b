/*
 * Holds LiteElement items, reports CollectionType.Lite, and exposes them as IElement, either
 * lazily through GetEnumerable or added into a new IElementCollection, which the implicit
 * conversion also returns.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace DevExpress.SolriNex.StructuralParser {

  class LiteElementCollection : Collection<LiteElement>, ISerializableCollection {
    public IElementCollection ToIElementCollection() {
      IElementCollection Result = new IElementCollection();
      ((NodeList)Result).AddRange(this);
      return Result;
    }
    public static implicit operator IElementCollection(LiteElementCollection collection) {
      return collection.ToIElementCollection();
    }
    public IEnumerable<IElement> GetEnumerable() {
      // Nothing runs until the caller enumerates, and the using block disposes the enumerator even
      // when the caller stops early.
      using (IEnumerator<LiteElement> it = this.GetEnumerator()) {
        while (it.MoveNext()) {
          IElement element = it.Current;
          yield return element;
        }
      }
    }
    public CollectionType CollectionType {
      get { return CollectionType.Lite; }
    }
  }
}
