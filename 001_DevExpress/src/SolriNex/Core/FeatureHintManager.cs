/*
 * Holds the top-level list of FeatureGroup objects and persists them through DecoupledStorage.
 * Save writes the group count and each group's name as Feature0, Feature1 and so on into the fixed
 * section "#Hints#", and then has each group save its own section. Load reads the count, creates
 * every named group through FeatureGroup.Load, and skips empty names, so an absent section gives
 * an empty manager.
 */
using System.Collections;
using System.Windows.Forms;
using DevExpress.SolriNex.Core;
using Microsoft.Win32;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.PlugInCore;

namespace DevExpress.SolriNex.Core
{
  public class FeatureHintManager : CollectionBase
  {
		public FeatureHintManager()
		{
		}

    public int Add(FeatureGroup featureGroup)
    {
      return List.Add(featureGroup);
    }

    public int IndexOf(FeatureGroup featureGroup)
    {
      for (int index = 0; index < List.Count; index++)
        if (this[index] == featureGroup)
          return index;
      return -1;
    }

    public void Insert(int index, FeatureGroup featureGroup)
    {
      List.Insert(index, featureGroup);
    }

    public void Remove(FeatureGroup featureGroup)
    {
      List.Remove(featureGroup);
    }

    /// <summary>
    /// Returns the first group with a matching name, or null if there is none.
    /// </summary>
    public FeatureGroup Find(string featureName)
    {
      foreach (FeatureGroup featureGroup in this)
        if (featureGroup.Name == featureName)
          return featureGroup;
      return null;
    }

    public bool Contains(string featureName)
    {
      return Find(featureName) != null;
    }

    public static FeatureHintManager Load (DecoupledStorage storage)
    {
      FeatureHintManager hintManager = new FeatureHintManager();
      string sectionName = "#Hints#";
      int featureCount = storage.ReadInt32(sectionName, "Count", 0);
      for (int featureIndex = 0; featureIndex < featureCount; featureIndex++)
      {
        // An entry stored with an empty name is skipped, so the loaded list can hold fewer groups
        // than Count.
        string featureName = storage.ReadString(sectionName, "Feature" + featureIndex, "");
        if (featureName != "")
        {
          FeatureGroup featureGroup = FeatureGroup.Load(storage, featureName);
          hintManager.Add(featureGroup);
        }
      }
      return hintManager;
    }

    public void Save(DecoupledStorage storage)
    {
      string sectionName = "#Hints#";
      storage.WriteInt32(sectionName, "Count", Count);
      int features = 0;
      foreach (FeatureGroup group in this)
      {
        // Names are written in list order so that Load rebuilds the groups in the same order.
        storage.WriteString(sectionName, "Feature" + features, group.Name);
        features++;
        group.Save(storage);
      }
    }

    public FeatureGroup this[int index]
    {
      get { return (FeatureGroup)List[index]; }
      set { List[index] = value; }
    }
  }
}
