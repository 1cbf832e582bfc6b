/*
 * Keeps a per-view registry of named adornment holders and routes adornments into them by holder
 * name. RegisterHolder subscribes to each holder's Changed event, and ehHolderChanged then
 * forwards removed adornments to the document's adornment host and calls
 * SolriNex.Adornments.Update. SetAdornments replaces, holder by holder, the adornments of every
 * owner found in a new set. Registry access runs under lock(this); the nested locks taken through
 * FindHolder and GetHolders are allowed because C# monitors are reentrant.
 */
using System;
using System.Collections.Generic;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Core;

namespace DevExpress.ZenmeRix.Adornments {
  public class AdornmentsHost {
    private TextView _View;
    private Dictionary<string, IAdornmentsHolder> _AdornmentHolders;

    public AdornmentsHost(TextView view) {
      _View = view;
      _AdornmentHolders = new Dictionary<string, IAdornmentsHolder>();
    }

    /// <summary>
    /// Removes from the holder every adornment whose owner appears in the incoming list, so an
    /// owner's previous adornments are dropped before its new ones go in; a null list or a null
    /// owner set leaves the holder as it is.
    /// </summary>
    private void ClearAdornmentsByOwner(IAdornmentsHolder holder, AdornmentList adornments) {
      if (adornments == null)
        return;
      
      IEnumerable<IAdornmentOwner> owners = adornments.GetAdornmentOwners();
     
      if (owners == null)
        return;

      holder.RemoveAdornments(owners);
    }

    private void SetAdornments(IAdornmentsHolder holder, AdornmentList adornments) {
      if (holder == null)
        return;
      
      // BeginUpdate is paired with EndUpdate in finally, so the early return on a null list and
      // any exception still close the update.
      holder.BeginUpdate();
      try {
        // First remove all the old adornments by owner...
        ClearAdornmentsByOwner(holder, adornments);
        // Then add the new ones...

        if (adornments == null)
          return;


        // Entries that are not TextViewAdornment are skipped, because holders take only view
        // adornments.
        foreach (AdornmentBase a in adornments) {
          TextViewAdornment tva = (a as TextViewAdornment);
          if (tva != null) {
            holder.AddAdornment(tva);
          }
          
        }
      } finally {
        holder.EndUpdate();
      }
    }

    public void RegisterHolder(IAdornmentsHolder holder) {
      if (holder == null)
        return;

      // The check and the Add share one lock, so a duplicate name throws ArgumentException before
      // any Changed handler is attached.
      lock (this) {
        String holderName = holder.Name;
        if (FindHolder(holderName) != null)
          throw new ArgumentException(String.Format("The holder with name {0} already exists", holderName));
        holder.Changed += ehHolderChanged;
        _AdornmentHolders.Add(holderName, holder);
      }
    }

    public void UnregisterHolder(string holderName) {
      IAdornmentsHolder holder;
      lock (this) {
        // An unknown name gives null, which the overload ignores.
        holder = FindHolder(holderName);
        UnregisterHolder(holder);
      }
    }

    public void UnregisterHolder(IAdornmentsHolder holder) {
      if (holder == null)
        return;

      lock (this) {
        holder.Changed -= ehHolderChanged;
        _AdornmentHolders.Remove(holder.Name);
      }
    }

    public String[] GetHolderNames() {
      lock (this) {
        if (_AdornmentHolders == null)
          return new string[0];
        // Returns a copy, so callers can iterate it after the lock is released.
        String[] holderNames = new string[_AdornmentHolders.Count];
        _AdornmentHolders.Keys.CopyTo(holderNames, 0);

        return holderNames;
      }
    }

    public IAdornmentsHolder[] GetHolders() {
      lock (this) {
        if (_AdornmentHolders == null)
          return new IAdornmentsHolder[0];
        // Like GetHolderNames, this is a snapshot array; BeginUpdate, EndUpdate, ResetUpdate and
        // Close iterate it rather than the live dictionary.
        IAdornmentsHolder[] holders = new IAdornmentsHolder[_AdornmentHolders.Count];
        _AdornmentHolders.Values.CopyTo(holders, 0);

        return holders;
      }
    }

    public IAdornmentsHolder FindHolder(String holderName) {
      lock (this) {
        return _AdornmentHolders.ContainsKey(holderName) ? _AdornmentHolders[holderName] : null;
      }
    }

    public void AddAdornments(string holderName, IEnumerable<TextViewAdornment> adornments) {
      if (adornments == null)
        return;

      foreach (TextViewAdornment adornment in adornments) {
        AddAdornment(holderName, adornment);
      }
    }

    /// <summary>
    /// The named shortcuts target fixed holder names; when no holder is registered under that name,
    /// AddAdornment(string, ...) silently drops the adornment.
    /// </summary>
    public void AddAdornment(TextViewAdornment adornment) {
      AddAdornment("CR_Editor", adornment);
    }

    public void AddForegroundAdornment(TextViewAdornment adornment) {
      AddAdornment("CR_EditorForeground", adornment);
    }

    public void AddBackgroundAdornment(TextViewAdornment adornment) {
      AddAdornment("CR_EditorBackground", adornment);
    }

    public void AddOutliningAdornment(TextViewAdornment adornment) {
      AddAdornment("CR_Outlining", adornment);
    }

    public void AddAdornment(string holderName, TextViewAdornment adornment) {
      // An empty or null name, a null adornment and an unregistered holder all return without
      // effect.
      if (string.IsNullOrEmpty(holderName) || adornment == null)
        return;

      IAdornmentsHolder holder = FindHolder(holderName);
      if (holder == null)
        return;

      holder.AddAdornment(adornment);
    }

    public void RemoveAdornments(IEnumerable<TextViewAdornment> adornments) {
      if (adornments == null)
        return;

      foreach (var adornment in adornments) {
        RemoveAdornment(adornment);
      }
    }

    public void RemoveAdornment(TextViewAdornment adornment)
    {
      if (adornment == null) return;
      lock (this) {
        // Every registered holder is asked to remove the adornment, since the caller need not know
        // which one holds it.
        foreach (IAdornmentsHolder holder in _AdornmentHolders.Values) {
          holder.RemoveAdornment(adornment);
        }
      }
    }

    public void SetAdornments(AdornmentSet adornments) {
      if (adornments == null)
        return;

      lock (this) {
        // Names in the set with no registered holder are skipped; holders not named in the set
        // keep their adornments.
        foreach (String holderName in adornments.Holders) {
          IAdornmentsHolder holder = FindHolder(holderName);
          if (holder != null) {
            SetAdornments(holder, adornments[holderName]);
          }
        }
      }
    }


    /// <summary>
    /// Clears each holder before dropping the dictionary; afterwards FindHolder and the methods that
    /// read the dictionary directly will fail on the null dictionary.
    /// </summary>
    public void Close() {
      if (_AdornmentHolders != null) {
        // Clear runs while the handler is still attached and before _View is nulled, so any
        // Changed raised by Clear can still reach the document host through View.
        IAdornmentsHolder[] adornmentHolders = GetHolders();
        foreach (IAdornmentsHolder adornmentHolder in adornmentHolders) {
          adornmentHolder.Clear();
          adornmentHolder.Changed -= ehHolderChanged;
        }

        _AdornmentHolders.Clear();
        _AdornmentHolders = null;
      }

      _View = null;
    }

    public void BeginUpdate() {
      lock (this) {
        IAdornmentsHolder[] holders = GetHolders();
        foreach (IAdornmentsHolder holder in holders)
          holder.BeginUpdate();
      }
    }

    public void EndUpdate() {
      lock (this) {
        IAdornmentsHolder[] holders = GetHolders();
        foreach (IAdornmentsHolder holder in holders)
          holder.EndUpdate();
      }
    }

    public void ResetUpdate() {
      lock (this) {
        IAdornmentsHolder[] holders = GetHolders();
        foreach (IAdornmentsHolder holder in holders)
          holder.ResetUpdate();
      }
    }

    private void RemoveFromDocumentAdornments(string holderName, IEnumerable<TextViewAdornment> adornments) {
      TextView view = View;
      // Without a view or a document there is no document host to inform, so removals are not
      // passed on.
      if (view == null || view.TextDocument == null)
        return;
      
      TextDocument doc = view.TextDocument;
      DocumentAdornmentsHost host = doc.GetAdornmentsHost();
      if (host == null)
        return;

      host.RemoveViewAdornments(holderName, adornments);
    }

    private void ehHolderChanged(object sender, NamedDataDictionaryChangedEventArgs<TextViewAdornment> args) {
      IAdornmentsHolder holder = sender as IAdornmentsHolder;
      if (holder != null) {
        RemoveFromDocumentAdornments(holder.Name, args.RemovedItems);        
      }
      DevExpress.SolriNex.Core.SolriNex.Adornments.Update(holder);
    }
    #region Public Properties

    public TextView View {
      get { return _View; }
    }

    #endregion
  }
}
