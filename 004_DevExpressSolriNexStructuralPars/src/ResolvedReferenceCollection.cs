/*
 * Pairs each reference element with the declaration it resolved to, and keeps those pairs in an
 * ordered, index-based collection. Lookups by pair use object identity. Lookups by element find
 * the first pair whose Reference is that exact element. IsTypeReference and Filter build on that
 * index lookup to test declarations or to select pairs by their reference side.
 */
using System;
namespace DevExpress.SolriNex.StructuralParser {
  public class ResolvedReference {
    IElement _Reference;
    IElement _Declaration;
    public ResolvedReference(IElement reference, IElement declaration) {
      _Reference = reference;
      _Declaration = declaration;
    }
    public IElement Reference { get { return _Reference; } }
    public IElement Declaration { get { return _Declaration; } }
  }
  public class ResolvedReferenceCollection : System.Collections.CollectionBase {
    public int Add(ResolvedReference reference) {
      return List.Add(reference);
    }
    public int IndexOf(ResolvedReference reference) {
      return List.IndexOf(reference);
    }
    public void Insert(int index, ResolvedReference reference) {
      List.Insert(index, reference);
    }
    public void Remove(ResolvedReference reference) {
      List.Remove(reference);
    }
    public ResolvedReference Find(ResolvedReference reference) {
      // ResolvedReference does not define equality, so this matches only the very same pair
      // instance, not an equal pair built separately.
      foreach (ResolvedReference r in this)
        if (r == reference)
          return r;
      return null;
    }
    /// <summary>
    /// The scan stops at the first match, so when one reference element appears in several pairs,
    /// only the earliest counts here and in IsTypeReference.
    /// </summary>
    public int IndexOf(IElement reference) {
      int count = Count;
      for (int i = 0; i < count; i++) {
        ResolvedReference r = this[i];
        if (r.Reference == reference)
          return i;
      }
      return -1;
    }
    public bool Contains(ResolvedReference reference) {
      return Find(reference) != null;
    }
    /// <summary>
    /// This is true only if the reference has a pair and that pair's declaration is one of the
    /// given types. An unknown reference gives false.
    /// </summary>
    public bool IsTypeReference(ITypeElement[] types, IElement reference) {
      int index = IndexOf(reference);
      if (index < 0 || index >= Count)
        return false;
      IElement element = this[index].Declaration;
      return IElementCollection.IndexOf(types, element) >= 0;
    }
    /// <summary>
    /// The filter is applied to the reference side of each pair, not the declaration. The new
    /// collection holds the same pair objects in their original order.
    /// </summary>
    public ResolvedReferenceCollection Filter(IElementFilter filter) {
      if (filter == null)
        throw new ArgumentNullException("filter");
      ResolvedReferenceCollection result = new ResolvedReferenceCollection();
      int count = Count;
      for (int i = 0; i < count; i++) {
        ResolvedReference r = this[i];
        if (filter.Apply(r.Reference))
          result.Add(r);
      }
      return result;
    }
    public ResolvedReference this[int index] {
      get { return (ResolvedReference)List[index]; }
      set { List[index] = value; }
    }
  }
}
