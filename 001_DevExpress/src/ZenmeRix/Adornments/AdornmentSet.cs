/*
 * Groups adornment lists by holder name, so event handlers can add one list per holder and callers
 * can read a list back by name or merge one set into another.
 */
using System.Collections.Generic;

namespace DevExpress.ZenmeRix.Adornments
{
  public class AdornmentSet
  {
    public AdornmentSet()
    {
      _Adornments = new Dictionary<string, AdornmentList>();
    }
    /// <summary>
    /// Returns null rather than throwing when the name has no list.
    /// </summary>
    private AdornmentList GetAdornments(string holder)
    {
      if (_Adornments == null) return null;
      
      AdornmentList retVal;
      if (_Adornments.TryGetValue(holder, out retVal))
        return retVal;
      
      return null;
    }
    
    private string[] GetHolders()
    {
      if (_Adornments == null) return new string[0];
      
      string[] retVal = new string[_Adornments.Count];
      _Adornments.Keys.CopyTo(retVal, 0);
      return retVal;
    }
    /// <summary>
    /// Dictionary.Add throws if the holder already has a list; CombineWith is the way to append to
    /// an existing one.
    /// </summary>
    public void Add(string holder, AdornmentList adornments)
    {
      _Adornments.Add(holder, adornments);
    }
    /// <summary>
    /// Appends each adornment from the other set to this set's list of the same name, creating that
    /// list when it is missing; names whose list is null in the other set are skipped. The other
    /// set is left unchanged, so the same adornment objects end up in both sets.
    /// </summary>
    public void CombineWith(AdornmentSet adornments)
    {
      if (adornments == null) return;
      
      Dictionary<string, AdornmentList> by_holder = adornments._Adornments;
      if (by_holder == null) return;
      
      AdornmentList thisListOfAdornments;
      AdornmentList thatListOfAdornments;
      
      foreach (string holderName in by_holder.Keys)
      {
        _Adornments.TryGetValue(holderName, out thisListOfAdornments);
        by_holder.TryGetValue(holderName, out thatListOfAdornments);
        if (thatListOfAdornments == null)
          continue;
        if (thisListOfAdornments == null)
        {
          thisListOfAdornments = new AdornmentList();
          _Adornments.Add(holderName, thisListOfAdornments);
        }
        
        foreach (AdornmentBase adornment in thatListOfAdornments)
        {
          thisListOfAdornments.Add(adornment);
        }
      }
    }
    public void Clear() { _Adornments.Clear(); }
    private Dictionary<string, AdornmentList> _Adornments;
    public string[] Holders { get { return GetHolders(); } }
    public AdornmentList this[string holder] { get { return GetAdornments(holder); } }
  }
}
