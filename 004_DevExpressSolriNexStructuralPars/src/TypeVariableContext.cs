/*
 * Tracks one type variable during inference: its name, whether it is fixed, the bounds collected
 * for it and the element it was fixed to.
 */
namespace DevExpress.SolriNex.StructuralParser {
  public class TypeVariableContext {
    string _Name;
    TypeVariableState _State;
    IElementCollection _Bounds;
    IElement _FixedElement;
    bool _IsExpression;
    /// <summary>
    /// typeParameter must not be null, because only its Name is read and the parameter itself is
    /// not kept.
    /// </summary>
    public TypeVariableContext(ITypeParameter typeParameter)
      : this(typeParameter.Name) {
    }
    public TypeVariableContext(string name) {
      _Name = name;
      // Every variable starts UnFixed with an empty bounds collection. FixedElement stays null
      // until it is set.
      _State = TypeVariableState.UnFixed;
      _Bounds = new IElementCollection();
    }
    public string Name {
      get { return _Name; }
      set { _Name = value; }
    }
    public TypeVariableState State {
      get { return _State; }
      set { _State = value; }
    }
    public IElementCollection Bounds {
      // There is no setter, so callers add to this one collection, which stays non-null for the
      // object's lifetime.
      get { return _Bounds; }
    }
    public IElement FixedElement {
      get { return _FixedElement; }
      set { _FixedElement = value; }
    }
    public bool IsExpression {
      get { return _IsExpression; }
      set { _IsExpression = value; }
    }
    public bool HasNonEmptyBounds {
      get { return Bounds != null && Bounds.Count > 0; }
    }
  }
}
