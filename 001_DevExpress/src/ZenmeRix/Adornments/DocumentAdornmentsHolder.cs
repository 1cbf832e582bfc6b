using System.Collections.Generic;
using DevExpress.SolriNex.Core;

namespace DevExpress.ZenmeRix.Adornments
{
  /// <summary>
  /// A named group of a document's adornments, kept by feature name; the document's host mirrors
  /// its changes into each view's holder of the same name.
  /// </summary>
  public class DocumentAdornmentsHolder : NamedDataDictionary<TextDocumentAdornment>
  {
    public DocumentAdornmentsHolder(string name) : base(name)
    {
    }

    /// <summary>
    /// Adornments are told about the holder change before Changed listeners run.
    /// </summary>
    protected override void OnChanged(NamedDataDictionaryChangedEventArgs<TextDocumentAdornment> args)
    {
      foreach (TextDocumentAdornment adornment in args.AddedItems)
        adornment.HandleAddedToHolder(this);
      foreach (TextDocumentAdornment adornment in args.RemovedItems)
        adornment.HandleRemovedFromHolder(this);
      base.OnChanged(args);
    }
    public void AddAdornment(TextDocumentAdornment adornment)
    {
      if (adornment == null) return;
      AddItem(adornment.Feature, adornment);
    }
    public void RemoveAdornment(TextDocumentAdornment adornment)
    {
      if (adornment == null) return;
      RemoveItem(adornment.Feature, adornment);
    }
    public void RemoveAdornments(IAdornmentOwner owner)
    {
      if (owner == null) return;
      RemoveAdornments(new IAdornmentOwner[] { owner });
    }
    /// <summary>
    /// GetAllItems returns a copy, so removing while looping is allowed.
    /// </summary>
    public void RemoveAdornments(IEnumerable<IAdornmentOwner> owners)
    {
      if (owners == null) return;
      HashSet<IAdornmentOwner> quickLookup = new HashSet<IAdornmentOwner>(owners);
      foreach (TextDocumentAdornment adornment in GetAllItems())
      {
        IAdornmentOwner adornmentOwner = adornment.Owner;
        if (adornmentOwner != null && quickLookup.Contains(adornmentOwner))
          RemoveAdornment(adornment);
      }
    }
    public IEnumerable<TextDocumentAdornment> GetAllAdornments()
    {
      return GetAllItems();
    }
    /// <summary>
    /// The view's holder of the same name, holding each adornment's adornment for that view (an
    /// adornment that gives none for the view is skipped).
    /// </summary>
    public IAdornmentsHolder CreateViewHolder(TextView view)
    {
      AdornmentsHolder holder = new AdornmentsHolder(Name);
      foreach (TextDocumentAdornment item in GetAllItems())
      {
        TextViewAdornment adornment = item.RegisterAdornmentForView(view);
        if (adornment != null)
          holder.AddAdornment(adornment);
      }
      return holder;
    }
  }

  /// <summary>
  /// Makes a document's adornment holder or decorator for the document's adornments host.
  /// </summary>
  public delegate DocumentAdornmentsHolder CreateDocumentAdornmentHolderHandler(DocumentAdornmentsHost host);
  public delegate AdornmentDecorator CreateAdornmentDecoratorHandler(DocumentAdornmentsHost host);
}
