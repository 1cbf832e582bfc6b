/*
 * Holds text-view adornments under one name, filed by each adornment's Feature string. Adds and
 * removes go through the base dictionary, and its change notification is used here to tell each
 * adornment it joined or left this holder before the event is passed on. The holder can also drop
 * every adornment whose owner is in a given set, and it marks each adornment as selected when it
 * overlaps the view's selection.
 */
using System.Collections.Generic;
using DevExpress.SolriNex.StructuralParser;
using System;
using DevExpress.SolriNex.Core;

namespace DevExpress.ZenmeRix.Adornments
{
  public class AdornmentsHolder : NamedDataDictionary<TextViewAdornment>, IAdornmentsHolder
  {
    public AdornmentsHolder(string name) : base(name)
    {
    }

    void IAdornmentsHolder.ResetUpdate()
    {
      ResetUpdate();
    }

    /// <summary>
    /// An adornment counts as selected only if it opts in through CheckSelection and the view has a
    /// selection. When its binding carries a range the two ranges are compared; otherwise the
    /// selection becomes a range binding and the two computed geometries are tested for overlap.
    /// </summary>
    private bool IsSelected(TextViewAdornment adornment, TextView view, BindingManager manager)
    {
      if (view == null || adornment == null || !adornment.CheckSelection) return false;
      if (!view.Selection.Exists) return false;
      SourceRange sourceRange = view.Selection.LogicalRange;
      IElementFrameWithRange elemFrame = adornment.Binding as IElementFrameWithRange;
      if (elemFrame != null)
      {
        return sourceRange.IntersectsWith(elemFrame.Range);
      }
      else
      {
        IElementFrame rangeBinding = manager.CreateRangeBinding(view, sourceRange);
        ElementFrameGeometry selBounds = rangeBinding.CalculateGeometry();
        ElementFrameGeometry adornBounds = adornment.CalculateGeometry();
        return selBounds.IntersectsWith(adornBounds);
      }
    }

    protected override void OnChanged(NamedDataDictionaryChangedEventArgs<TextViewAdornment> args)
    {
      // The adornments are notified before base.OnChanged raises Changed, so handlers of Changed
      // see adornments that already know their holder.
      IEnumerable<TextViewAdornment> addedAdornments = args.AddedItems;
      foreach (TextViewAdornment adornment in addedAdornments)
        adornment.HandleAddedToHolder(this);
      IEnumerable<TextViewAdornment> removedAdornments = args.RemovedItems;
      foreach (TextViewAdornment adornment in removedAdornments)
        adornment.HandleRemovedFromHolder(this);
      base.OnChanged(args);
    }
    public void AddAdornment(TextViewAdornment adornment)
    {
      if (adornment == null) return;
      AddItem(adornment.Feature, adornment);
    }
    public void RemoveAdornment(TextViewAdornment adornment)
    {
      if (adornment == null) return;
      RemoveItem(adornment.Feature, adornment);
    }
    public void RemoveAdornments(IEnumerable<IAdornmentOwner> owners)
    {
      if (owners == null) return;
      
      // Owners go into a dictionary first, so each adornment needs one lookup instead of a scan of
      // the owners; an owner listed twice is stored once.
      Dictionary<IAdornmentOwner, IAdornmentOwner> quickLookup = new Dictionary<IAdornmentOwner, IAdornmentOwner>();
      foreach (IAdornmentOwner owner in owners)
      {
        if (!quickLookup.ContainsKey(owner))
          quickLookup.Add(owner, owner);
      }
      
      IAdornmentOwner adornmentOwner;
      // GetAllItems returns a new list, so removing adornments while iterating it is allowed; each
      // removal raises its own change notification unless it runs between BeginUpdate and
      // EndUpdate.
      IEnumerable<TextViewAdornment> adornments = GetAllItems();
      foreach (TextViewAdornment adornment in adornments)
      {
        adornmentOwner = adornment.Owner;
        if (adornmentOwner == null) continue;
        if (quickLookup.ContainsKey(adornmentOwner))
          RemoveAdornment(adornment);
      }
    }
    
    public IEnumerable<TextViewAdornment> GetAllAdornments()
    {
      return GetAllItems();
    }
    
    public IEnumerable<TextViewAdornment> GetDefaultAdornments()
    {
      return GetAdornments("");
    }
    /// <summary>
    /// Returns null when no list exists for the feature; a list that was created earlier and has
    /// since been emptied comes back empty.
    /// </summary>
    public IEnumerable<TextViewAdornment> GetAdornments(string feature)
    {
      return GetItems(feature);
    }
    public void UpdateSelection(TextView view) {
      if (view == null) return;
      // Uses the binding manager of the global adornment service; without one, the selection flags
      // are left as they were.
      BindingManager manager = DevExpress.SolriNex.Core.SolriNex.Adornments.BindingManager;
      if (manager == null) return;
      IEnumerable<TextViewAdornment> adornments = GetAllAdornments();
      foreach (TextViewAdornment adornment in adornments) {
        adornment.IsSelected = IsSelected(adornment, view, manager);
      }
    }
  }
}
