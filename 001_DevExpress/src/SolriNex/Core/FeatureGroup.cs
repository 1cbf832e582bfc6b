/*
 * Keeps a named list of HintStats items with an Enabled flag and a Color, and writes and reads it
 * in a DecoupledStorage section named after the group. Save writes Enabled, Color and the item
 * count, then, for each item, its name under Item0, Item1 and so on, before that item saves its
 * own data in the same section. Load reverses this, creating each item through HintStats.Load and
 * skipping entries whose stored name is empty.
 */
using System.Drawing;
using System.Collections;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.PlugInCore;
using DevExpress.SolriNex.Diagnostics.Core;

namespace DevExpress.SolriNex.Core
{
  public class FeatureGroup : CollectionBase
  {
    // Public constants
    public const string Navigation = "Navigation";
    /// <summary>
    /// A group created with one of these names saves under a storage section of that same name.
    /// </summary>
    public const string SelectionTools = "Selection Tools";
    public const string ToolWindows = "Tool Windows";
    public const string CodeCreation = "Code Creation";
    public const string Templates = "Templates";
    public const string Visualization = "Visualization";
    public const string Refactoring = "Refactoring";

    // Private members
    private bool _Enabled;
    private string _Name;
    private Color _Color;

    // Public interface

    public FeatureGroup(string name)
    {
      _Name = name;
      _Enabled = true;
    }

    public int Add(HintStats hintStats)
    {
      return List.Add(hintStats);
    }

    /// <summary>
    /// Linear scan comparing with ==; returns -1 when the item is absent.
    /// </summary>
    public int IndexOf(HintStats hintStats)
    {
      for (int index = 0; index < List.Count; index++)
        if (this[index] == hintStats)
          return index;
      return -1;
    }

    public void Insert(int index, HintStats hintStats)
    {
      List.Insert(index, hintStats);
    }

    public void Remove(HintStats hintStats)
    {
      List.Remove(hintStats);
    }

    /// <summary>
    /// Returns the first item whose Name matches, so with duplicate names the later ones are never
    /// found; returns null when none match.
    /// </summary>
    public HintStats Find(string name)
    {
      foreach (HintStats hintStats in this)
        if (hintStats.Name == name)
          return hintStats;
      return null;
    }

    public bool Contains (string name)
    {
      return Find(name) != null;
    }

    /// <summary>
    /// The group name is the section key, so two groups with the same name write into the same
    /// section.
    /// </summary>
    internal void Save(DecoupledStorage storage)
    {
      storage.WriteBoolean(_Name, "Enabled", Enabled);
      storage.WriteColor(_Name, "Color", Color);
      storage.WriteInt32(_Name, "Items", Count);
      int i = 0;
      foreach (HintStats stats in this)
      {
        storage.WriteString(_Name, "Item" + i.ToString(), stats.Name);
        i++;
        stats.Save(storage, _Name);
      }
    }

    /// <summary>
    /// Missing values fall back to enabled, black and zero items, so an absent section yields an
    /// empty, enabled group.
    /// </summary>
    internal static FeatureGroup Load(DecoupledStorage storage, string featureName)
    {
      FeatureGroup group = new FeatureGroup(featureName);
      group._Enabled = storage.ReadBoolean(featureName, "Enabled", true);
      group.Color = storage.ReadColor(featureName, "Color", Color.Black);
      int count = storage.ReadInt32(featureName, "Items", 0);
      for (int index = 0; index < count; index++)
      {
        string itemName = storage.ReadString(featureName, "Item" + index.ToString(), "");
        if (itemName != "")
        {
          HintStats stats = HintStats.Load(storage, featureName, itemName);
          group.Add(stats);
        }
      }
      return group;
    }

    // Public Properties

    public HintStats this[int index]
    {
      get { return (HintStats)List[index]; }
      set { List[index] = value; }
    }

    public bool Enabled
    {
      get { return _Enabled; }
      set { _Enabled = value; }
    }

    public string Name
    {
      get { return _Name; }
      set { _Name = value; }
    }
  
    /// <summary>
    /// Left at the default Color value by the constructor until it is set or loaded.
    /// </summary>
    public Color Color
    {
      get { return _Color; }
      set { _Color = value; }
    }
  }
}
