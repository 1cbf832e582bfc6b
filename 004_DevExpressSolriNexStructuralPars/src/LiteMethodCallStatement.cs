/*
 * Models a statement that invokes a method. It holds a source expression, the called target, and
 * an optional list of argument expressions. Both are parented to this statement when assigned, and
 * the argument list is created only when the first argument is added. Readers get non-null views:
 * Arguments falls back to a shared empty collection, and Name and TypeArguments are derived from
 * the source. Binary reading and writing handle the source before the arguments, and the two
 * orders must stay matched.
 */
using System;
using System.IO;
using System.ComponentModel;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
  [Serializable]
  class LiteMethodCallStatement : LiteStatement, IMethodCallStatement, IWithArguments {
    /// <summary>
    /// Expression naming the called target; may be null.
    /// </summary>
    LiteExpression _Source;
    /// <summary>
    /// Created lazily by the ArgumentsList property; stays null for a call with no arguments added,
    /// read or cloned.
    /// </summary>
    LiteExpressionCollection _ArgumentsList;

    public LiteMethodCallStatement() {
    }
    public LiteMethodCallStatement(LiteExpression source) {
      SetSource(source);
    }
    /// <summary>
    /// Visits the source and then each argument. The base Accept is not called here.
    /// </summary>
    protected override void Accept(IElementVisitor visitor) {
      if (_Source != null)
        visitor.Visit(_Source);
      if (_ArgumentsList != null)
        LiteModelUtils.VisitNodeList(_ArgumentsList, visitor);
    }
    protected override IEnumerable<IElement> GetAllChildren() {
      if (_Source != null)
        yield return _Source;
      if (_ArgumentsList != null)
        foreach (IElement argumentElement in _ArgumentsList)
          yield return argumentElement;
    }
    protected void SetSource(LiteExpression source) {
      _Source = source;
      if (_Source == null)
        return;
      _Source.SetParent(this);
    }
    /// <summary>
    /// The argument list is deep-cloned as a whole. A source without arguments leaves the clone's
    /// list null.
    /// </summary>
    protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
      if (source == null)
        return;
      base.CloneDataFrom(source, options);
      if (!(source is LiteMethodCallStatement))
        return;
      LiteMethodCallStatement sourceElement = (LiteMethodCallStatement)source;
      if (sourceElement._Source != null)
        SetSource(sourceElement._Source.Clone(options) as LiteExpression);
      if (sourceElement._ArgumentsList != null) {
        _ArgumentsList = sourceElement._ArgumentsList.DeepClone(options) as LiteExpressionCollection;
        SetParent(_ArgumentsList);
      }
    }

    /// <summary>
    /// The source is matched first. Otherwise the element is replaced inside the argument list if
    /// it is there. Anything else is ignored, and there is no base fallback.
    /// </summary>
    public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
      if (_Source == oldElement) {
        SetSource(newElement as LiteExpression);
        return;
      }
      if (LiteElementHelper.Contains(_ArgumentsList, oldElement))
        LiteElementHelper.Replace(_ArgumentsList, oldElement, newElement);
    }

    /// <summary>
    /// A null argument is ignored. Going through ArgumentsList creates the list on the first add.
    /// </summary>
    public void AddArgument(LiteExpression argument) {
      if (argument == null)
        return;
      LiteElementHelper.AddElement(this, ArgumentsList, argument);
    }
    public void RemoveArgument(LiteExpression argument) {
      LiteElementHelper.RemoveElement(_ArgumentsList, argument);
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public override LiteElement Clone(ElementCloneOptions options) {
      LiteMethodCallStatement theClone = new LiteMethodCallStatement();
      theClone.CloneDataFrom(this, options);
      return theClone;
    }
    /// <summary>
    /// Source first, then arguments, the same order WriteData uses.
    /// </summary>
    public override void ReadData(BinaryReader reader) {
      base.ReadData(reader);
      SetSource((LiteExpression)Read(reader, FirstSourceFile));
      ReadElements(ref _ArgumentsList, reader, FirstSourceFile);
    }
    public override void WriteData(BinaryWriter writer) {
      base.WriteData(writer);
      Write(writer, _Source);
      Write(writer, _ArgumentsList);
    }
    /// <summary>
    /// Lazy accessor: the first access allocates an empty collection and later accesses return that
    /// same instance.
    /// </summary>
    LiteExpressionCollection ArgumentsList {
      get {
        if (_ArgumentsList == null)
          _ArgumentsList = new LiteExpressionCollection();
        return _ArgumentsList;
      }
    }
    public override LanguageElementType ElementType { get { return LanguageElementType.MethodCallStatement; } }
    public override int ImageIndex { get { return 31; } }
    /// <summary>
    /// Taken from the source expression, or the empty string when there is no source. The setter
    /// deliberately discards the value, since the name cannot be set independently.
    /// </summary>
    public override string Name {
      get {
        if (Source != null)
          return Source.Name;
        else
          return String.Empty;
      }
      set { }
    }
    public IExpression Source { get { return _Source; } }
    /// <summary>
    /// True only when the source is a LiteGenericExpression with at least one type argument. A
    /// plain source, or a generic one with zero type arguments, gives false.
    /// </summary>
    public bool IsGeneric { get { return (TypeArguments != null && TypeArguments.Count > 0); } }
    /// <summary>
    /// Non-generic or missing sources give a shared empty collection instead of null.
    /// </summary>
    public ITypeReferenceExpressionCollection TypeArguments {
      get {
        if (Source != null && Source is LiteGenericExpression)
          return ((LiteGenericExpression)Source).TypeArguments;
        else
          return EmptyLiteElements.EmptyITypeReferenceExpressionCollection;
      }
      }

    /// <summary>
    /// Always 0, whatever TypeArguments holds.
    /// </summary>
    public int TypeArity { get { return 0; } }
    /// <summary>
    /// Never null: returns a shared empty collection when no argument list exists.
    /// </summary>
    public IExpressionCollection Arguments { get { return _ArgumentsList == null ? EmptyLiteElements.EmptyIExpressionCollection : _ArgumentsList; } }
    #region IWithArguments Members
    IExpressionCollection IWithArguments.Args {
      get { return Arguments; }
    }
    #endregion
  }
}
