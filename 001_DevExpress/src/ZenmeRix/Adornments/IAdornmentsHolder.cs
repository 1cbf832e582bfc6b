using System.Collections.Generic;
using DevExpress.SolriNex.Core;

namespace DevExpress.ZenmeRix.Adornments
{
  /// <summary>
  /// A named group of a view's adornments (AdornmentsHolder), changed in batches.
  /// </summary>
  public interface IAdornmentsHolder
  {
    string Name { get; }
    void AddAdornment(TextViewAdornment adornment);
    void RemoveAdornment(TextViewAdornment adornment);
    void RemoveAdornments(IEnumerable<IAdornmentOwner> owners);
    IEnumerable<TextViewAdornment> GetAllAdornments();
    void BeginUpdate();
    void EndUpdate();
    void ResetUpdate();
    void Clear();
    event NamedDataDictionaryChangedEventHandler<TextViewAdornment> Changed;
  }

  /// <summary>
  /// What placed a group of adornments; they are removed by it.
  /// </summary>
  public interface IAdornmentOwner
  {
  }
}
