/*
 * Event data for text expansion, built in three layers. The base class forwards the position
 * operations and the insertion point, document and view to a TextExpansionHelper, so a helper must
 * be set through the constructor or SetValues before those members are used. The middle class adds
 * parallel arrays of trigger locations and expansion strings and exposes the first entry of each
 * as a single value. The top class adds the resulting source ranges in the same way.
 */
using System;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
  public abstract class BaseTextExpansionEventArgs : EventArgs
  {
    #region Fields
    private TextExpansionHelper _Helper;
    #endregion

    public BaseTextExpansionEventArgs(TextExpansionHelper helper)
    {
      this.SetValues(helper);
    }

    public BaseTextExpansionEventArgs()
    {
      ClearValues();
    }

    [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
    public virtual void ClearValues()
    {
      _Helper = null;
    }

    [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
    public void SetValues(TextExpansionHelper helper)
    {
      _Helper = helper;
    }


    /// <summary>
    /// Returns a named position.
    /// </summary>
    public EditPoint GetPosition(string name)
    {
      // The four position methods forward unchanged to the helper. With the parameterless
      // constructor the helper is null, so any call throws NullReferenceException until SetValues
      // supplies one.
      return _Helper.GetPosition(name);
    }

    public void RemovePosition(string name)
    {
      _Helper.RemovePosition(name);
    }

    public void StorePosition(string name)
    {
      _Helper.StorePosition(name);
    }

    public void StorePosition(string name, bool anchorable)
    {
      _Helper.StorePosition(name, anchorable);
    }
    #region properties
    // NOTE: Obsolete
    // Use InsertionPoint
    [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
    [Obsolete("Use InsertionPoint")]
    public EditPoint Caret { get { return this.InsertionPoint; } }
    /// <summary>
    /// EditPoint version of SolriNex.Caret.SourcePoint, which is physically
    /// where the carent is located.  This value represents the position
    /// in source code where the inserted text begins.
    /// </summary>
    public EditPoint InsertionPoint { get { return _Helper.InsertionPoint; } }
    /// <summary>
    /// Expansion Text document.  This doesn't necessarily mean that the 
    /// expansion text has been inserted into the document when the 
    /// Expanding event fires.
    /// </summary>
    public TextDocument TextDocument { get { return _Helper.TextDocument; } }
    /// <summary>
    /// View available at time of Expanding event.
    /// </summary>
    public TextView TextView { get { return _Helper.TextView; } }
    #endregion
  }


  public abstract class TextExpansionEventArgs : BaseTextExpansionEventArgs
  {
    #region Fields
    private SourcePoint[] _Locations;
    private string[] _Expansions;
    #endregion

    public TextExpansionEventArgs(SourcePoint[] locations, string[] expansions, TextExpansionHelper helper)
    {
      this.SetValues(locations, expansions, helper);
    }

    public TextExpansionEventArgs()
    {
      ClearValues();
    }

    /// <summary>
    /// The parameterless base constructor calls this virtual method, so a derived override runs
    /// before the derived constructor body. As a result, the arrays here and in
    /// AfterTextExpansionEventArgs start as empty arrays rather than null.
    /// </summary>
    [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
    public override void ClearValues()
    {
      _Locations = new SourcePoint[0];
      _Expansions = new string[0];
      base.ClearValues();
    }

    [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
    public virtual void SetValues(SourcePoint[] locations, string[] expansions, TextExpansionHelper helper)
    {
      _Locations = locations;
      _Expansions = expansions;
      this.SetValues(helper);
    }
    #region properties
    /// <summary>
    /// Position of phantom text when expansion was triggered.
    /// </summary>
    public SourcePoint Location
    {
      get
      {
        // With no entries, SourcePoint.Empty is returned instead of indexing into an empty array;
        // with entries, only the first is reported.
        if (_Locations.Length == 0)
          return SourcePoint.Empty;

        return _Locations[0];
      }
    }
    // Use Expansion
    [Obsolete("Use Expansion")]
    [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
    public string Text { get { return Expansion; } }

    public string Expansion
    {
      get
      {
        if (_Expansions.Length == 0)
          return string.Empty;

        return _Expansions[0];
      }
    }

    public SourcePoint[] Locations
    {
      get { return _Locations; }
    }

    public string[] Expansions
    {
      get { return _Expansions; }
    }
    #endregion #properties
  }

  /// <summary>
  /// Encapsulates data used in TextExpander AfterExpand
  /// </summary>
  public class AfterTextExpansionEventArgs : TextExpansionEventArgs
  {
    SourceRange[] _Ranges;

    /// <summary>
    /// The implicit base constructor call runs ClearValues first, so _Ranges is already an empty
    /// array before SetValues replaces it.
    /// </summary>
    public AfterTextExpansionEventArgs(SourcePoint[] locations, string[] expansions, TextExpansionHelper helper, SourceRange[] ranges)
    {
      this.SetValues(locations, expansions, helper, ranges);
    }

    public AfterTextExpansionEventArgs() : base() {}

    /// <summary>
    /// Calls the base first, so locations, expansions and helper are reset before the ranges are.
    /// </summary>
    public override void ClearValues()
    {
      base.ClearValues();
      _Ranges = new SourceRange[0];
    }

    [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
    public void SetValues(SourcePoint[] locations, string[] expansions, TextExpansionHelper helper, SourceRange[] ranges)
    {
      base.SetValues(locations, expansions, helper);
      _Ranges = ranges;
    }

    #region properties
    /// <summary>
    /// Returns the first range, or SourceRange.Empty when the array is empty, in the same way as
    /// Location and Expansion.
    /// </summary>
    public SourceRange Range
    {
      get
      {
        if (_Ranges.Length == 0)
          return SourceRange.Empty;

        return _Ranges[0];
      }
    }

    public SourceRange[] Ranges
    {
      get { return _Ranges; }
    }
    #endregion #properties
  }
}
