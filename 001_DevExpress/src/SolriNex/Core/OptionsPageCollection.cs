/*
 * Read-only list of OptionsPageType entries that answers whether a page is included, matching on
 * FullName. When the collection is built with reloadAll true, every Contains overload reports true
 * for any non-null argument without scanning the list.
 */
using System;
using System.Collections;

namespace DevExpress.SolriNex.Core {
  public sealed class OptionsPageCollection : System.Collections.ReadOnlyCollectionBase {
    private bool _ReloadAll;
    internal OptionsPageCollection(OptionsPageType[] pages) : this(pages, false) { }
    /// <summary>
    /// A null pages array gives an empty collection; otherwise the array's entries are copied into
    /// the inner list.
    /// </summary>
    internal OptionsPageCollection(OptionsPageType[] pages, bool reloadAll) : base() {
      if (pages != null)
        this.InnerList.AddRange(pages);
      _ReloadAll = reloadAll;
    }
    public bool Contains(Type type) {
      // The null check comes before the ReloadAll test, so a null argument throws even when
      // ReloadAll is true.
      if (type == null)
        throw new ArgumentNullException("type");
      if (ReloadAll)
        return true;
      // Wraps the Type in a new OptionsPageType only to compute its FullName for comparison.
      string Name = (new OptionsPageType(type)).FullName;
      // Linear scan using case-sensitive ordinal string equality; the first match ends it.
      for (int i = 0; i < Count; i++)
        if (this[i].FullName == Name)
          return true;
      return false;
    }
    public bool Contains(string fullName) {
      if (fullName == null)
        throw new ArgumentNullException("fullName");
      if (ReloadAll)
        return true;
      for (int i = 0; i < Count; i++)
        if (this[i].FullName == fullName)
          return true;
      return false;
    }
    public bool Contains(OptionsPageType type) {
      if (type == null)
        throw new ArgumentNullException("type");
      if (ReloadAll)
        return true;
      string Name = type.FullName;
      for (int i = 0; i < Count; i++)
        if (this[i].FullName == Name)
          return true;
      return false;
    }
    public void CopyTo(OptionsPageType[] array, int index) {
      InnerList.CopyTo(array, index);
    }
    /// <summary>
    /// Returns a new array of exactly Count items, so changing the array leaves the collection as
    /// it was.
    /// </summary>
    public OptionsPageType[] ToArray() {
      OptionsPageType[] result = new OptionsPageType[Count];
      this.CopyTo(result, 0);
      return result;
    }
    public bool ReloadAll { get { return _ReloadAll; } }
    public OptionsPageType this[int index] { get { return (OptionsPageType)InnerList[index]; } }
  }
}
