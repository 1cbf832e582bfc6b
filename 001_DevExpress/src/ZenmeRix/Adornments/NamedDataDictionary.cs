/*
 * Stores items in per-feature lists under one name and batches change notifications. Each add or
 * remove is queued in a recently-added or recently-removed list, and OnChanged() turns both queues
 * into one event-args object and raises Changed. While BeginUpdate calls outnumber EndUpdate
 * calls, nothing is raised, so all queued changes come out together in one event when the count
 * returns to zero.
 */
using System.Collections.Generic;
using DevExpress.SolriNex.Core;

namespace DevExpress.ZenmeRix.Adornments
{
  public class NamedDataDictionary<TDataType>
  {
    public NamedDataDictionary(string name)
    {
      _Name = name;
      _Items = new Dictionary<string, List<TDataType>>();
      _RecentlyAddedItems = new List<TDataType>();
      _RecentlyRemovedItems = new List<TDataType>();
    }
    /// <summary>
    /// On first use an empty list is created and stored, so even a remove for an unknown feature
    /// leaves an empty entry behind.
    /// </summary>
    private List<TDataType> GetFeatureItems(string featureName)
    {
      List<TDataType> featureItems;
      _Items.TryGetValue(featureName, out featureItems);
      if (featureItems == null)
      {
        featureItems = new List<TDataType>();
        _Items.Add(featureName, featureItems);
      }
      return featureItems;
    }

    /// <summary>
    /// Both queues are emptied before the event is raised, and the event is skipped only when both
    /// were empty. Example: two adds and one remove between BeginUpdate and EndUpdate give one
    /// event with three entries at EndUpdate.
    /// </summary>
    protected virtual void OnChanged()
    {
      if (Updating) return;
      int itemCount = _RecentlyAddedItems.Count + _RecentlyRemovedItems.Count;
      NamedDataDictionaryChangedEventArgs<TDataType> ea = new NamedDataDictionaryChangedEventArgs<TDataType>();
      foreach (TDataType item in _RecentlyAddedItems)
        ea.AddAdornment(item);
      _RecentlyAddedItems.Clear();
      foreach (TDataType item in _RecentlyRemovedItems)
        ea.RemoveAdornment(item);
      _RecentlyRemovedItems.Clear();
      if (itemCount <= 0) return;
      OnChanged(ea);
    }
    protected virtual void OnChanged(NamedDataDictionaryChangedEventArgs<TDataType> args)
    {
      if (Changed != null)
        Changed(this, args);
    }
    protected void AddItem(string feature, TDataType item)
    {
      // Null items are ignored; adding the same item twice stores it twice and reports each add.
      if (item == null) return;
      
      List<TDataType> featureItems = GetFeatureItems(feature);
      featureItems.Add(item);
      _RecentlyAddedItems.Add(item);
      OnChanged();
    }
    protected void RemoveItem(string feature, TDataType item)
    {
      if (item == null) return;
      
      List<TDataType> featureItems = GetFeatureItems(feature);

      // Only an item that was actually in the list is queued, but OnChanged still runs, and with
      // nothing queued it raises nothing.
      if (featureItems.Remove(item))
        _RecentlyRemovedItems.Add(item);
      
      OnChanged();
    }
    public void BeginUpdate()
    {
      _UpdateCount++;
    }
    public void EndUpdate()
    {
      _UpdateCount--;
      // The count never drops below zero, so an extra EndUpdate only flushes whatever is queued.
      if (_UpdateCount < 0)
        _UpdateCount = 0;
      OnChanged();
    }
    /// <summary>
    /// Throws away queued changes without raising Changed and ends any update in progress.
    /// </summary>
    public void ResetUpdate()
    {
      _UpdateCount = 0;
      _RecentlyAddedItems.Clear();
      _RecentlyRemovedItems.Clear();
    }
    public virtual void Clear()
    {
      // Every stored item is queued as removed before the lists are discarded, so handlers see
      // each item leave.
      _RecentlyRemovedItems.AddRange(GetAllItems());
      _Items.Clear();
      OnChanged();
    }
    public IEnumerable<TDataType> GetItems(string feature)
    {
      if (!_Items.ContainsKey(feature))
        return null;
      return _Items[feature];
    }
    public IEnumerable<TDataType> GetAllItems()
    {
      // A new list is built on each call, so callers may add or remove items while iterating the
      // result.
      List<TDataType> result = new List<TDataType>();
      foreach (List<TDataType> items in _Items.Values)
      {
        if (items == null) continue;
        foreach (TDataType item in items)
          result.Add(item);
      }
      return result;
    }
    bool Updating
    {
      get { return _UpdateCount != 0; }
    }
    public string Name { get { return _Name; } }
    private string _Name;
    private Dictionary<string, List<TDataType>> _Items;
    private int _UpdateCount = 0;
    private List<TDataType> _RecentlyAddedItems;
    private List<TDataType> _RecentlyRemovedItems;

    public event NamedDataDictionaryChangedEventHandler<TDataType> Changed;
  }
}
