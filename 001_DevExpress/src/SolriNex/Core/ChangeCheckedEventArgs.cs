/*
 * Pairs a ChangeDescriptor with its ChangeDescriptorItem sequence for a change-checked event; both
 * are read-only after construction and kept as given, without null checks.
 */
namespace DevExpress.SolriNex.Core
{
  using System;
  using System.Collections.Generic;

  using DevExpress.SolriNex.StructuralParser;

  public class ChangeCheckedEventArgs : EventArgs
  {
    public ChangeCheckedEventArgs(ChangeDescriptor change, IEnumerable<ChangeDescriptorItem> items)
    {
      _Change = change;
      _Items = items;
    }

    private ChangeDescriptor _Change;
    public ChangeDescriptor Change
    {
      get { return _Change; }
    }

    private IEnumerable<ChangeDescriptorItem> _Items;
    public IEnumerable<ChangeDescriptorItem> Items
    {
      get { return _Items; }
    }
  }
}
