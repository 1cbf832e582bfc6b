/*
 * Holds the outcome of one type inference: a success flag and a table of inferred entries.
 * GetTypeReferences copies out the values that are type references.
 */
using System.Collections;
namespace DevExpress.SolriNex.StructuralParser {
  public class TypeInferenceResult {
    bool _InferenceResult;
    Hashtable _Types;
    public TypeInferenceResult() {
      _Types = new Hashtable();
    }
    public bool InferenceResult {
      get { return _InferenceResult; }
      set { _InferenceResult = value; }
    }
    public Hashtable Types {
      get { return _Types; }
      set { _Types = value; }
    }
    /// <summary>
    /// Values that are not type references are skipped. The order follows Hashtable enumeration,
    /// which does not follow insertion order. A Types table set to null gives null.
    /// </summary>
    public ITypeReferenceExpressionCollection GetTypeReferences() {
      if (_Types == null)
        return null;
      ITypeReferenceExpressionCollectionImpl result = new ITypeReferenceExpressionCollectionImpl();
      ITypeReferenceExpression trex;
      foreach (DictionaryEntry entry in _Types) {
        trex = entry.Value as ITypeReferenceExpression;
        if (trex != null)
          result.Add(trex);
      }
      return result;
    }
  }
}
