/*
 * Captures the clipboard text together with the editor context at the moment it was taken, and
 * derives guesses about what the text names. The public constructor calls UpdateFields, which
 * reads the text, time and IDE state, then records a source location, an anchor edit point and a
 * language. Only when the editor has focus does it run the parse-based guesses, best-guess type
 * first because the array check reads it. An exception in any step is logged and stops the later
 * steps, leaving their fields unset. Dispose and DocumentClosed release the anchor.
 */
namespace DevExpress.SolriNex.Core {
  using System;
  using System.ComponentModel;
  using DevExpress.SolriNex.StructuralParser;
  using DevExpress.SolriNex.Diagnostics.Core;
  using DevExpress.SolriNex.Common;

  public sealed class ClipboardEntry : DisposableObject, ICloneable {
    string _Text;
    string _BestGuessType;
    string _LanguageID;
    DateTime _Time;
    SourceLocation _Source;
    ClipboardOperation _Operation;
    bool _FromIDE;
    EditPoint _Anchor;
    Document _Document;
    bool _HoldsArrayType;
    bool _HoldsMethodName;
    bool _HoldsImplicitVariableName;
    string _ElementFullTypeName;
    string _ElementPropertyName;
    string _ArrayBaseType;
    /// <summary>
    /// Set only when SetBestGuessType resolved a real type element; the Type property prefers it
    /// over a lookup by name.
    /// </summary>
    ITypeElement _BestGuesTypeElement;
    
    /// <summary>
    /// Backs Clone. Source and Anchor are copied through their own Clone methods, while Document
    /// and the resolved type element are the same references as in the original.
    /// </summary>
    private ClipboardEntry(ClipboardEntry entry) {
      _Text = entry._Text;
      _BestGuessType = entry._BestGuessType;
      _LanguageID = entry._LanguageID;
      _Time = entry._Time;
      if (entry._Source != null)
        _Source = entry._Source.Clone();
      _Operation = entry._Operation;
      _FromIDE = entry._FromIDE;
      _HoldsArrayType = entry._HoldsArrayType;
      _HoldsMethodName = entry._HoldsMethodName;
      _HoldsImplicitVariableName = entry._HoldsImplicitVariableName;
      if (entry._Anchor != null)
        _Anchor = entry._Anchor.Clone();
      _Document = entry._Document;
      _ElementFullTypeName = entry._ElementFullTypeName;
      _ElementPropertyName = entry._ElementPropertyName;
      _ArrayBaseType = entry._ArrayBaseType;
      _BestGuesTypeElement = entry._BestGuesTypeElement;
    }
    /// <summary>
    /// Constructs a new ClipboardEntry object.
    /// </summary>
    /// <remarks>The current Text and Source are automatically set.</remarks>
    public ClipboardEntry(ClipboardOperation operation) {
      // Fields are filled before the operation is assigned, so even if UpdateFields catches an
      // exception, Operation still holds the value passed in.
      UpdateFields();
      _Operation = operation;
    }

    public ClipboardEntry()
      : this(ClipboardOperation.Unknown) { }

    #region Calculated Fields
    /// <summary>
    /// Records a document and anchor only for IDE text with the editor focused; otherwise both keep
    /// their current values, which are null for a new entry. The anchor is a new edit point at the
    /// active selection start, and AnchorPoint and CaretPoint later read it.
    /// </summary>
    private void UpdateAnchorField() {
      if (!_FromIDE || !SolriNex.Editor.HasFocus)
        return;

      _Document = SolriNex.Documents.Active;
      TextView textView = SolriNex.TextViews.Active;
      if (textView != null)
        _Anchor = SolriNex.EditPoints.New(textView.TextDocument, textView.Selection.StartSourcePoint, "ClipboardEntry Anchor");
      else
        _Anchor = null;
    }

    private void UpdateSourceField() {
      // Reset first, so text copied outside the editor has no location and HasSource is false.
      _Source = null;
      if (FromIDE && SolriNex.Editor.HasFocus)
        _Source = SolriNex.Location.Current;
    }

    private void UpdateLanguageIDField() {
      // Empty rather than null when the text did not come from the IDE.
      _LanguageID = String.Empty;
      if (FromIDE)
        _LanguageID = SolriNex.Language.Active;
    }

    /// <summary>
    /// Reparses if needed, then inspects the active element. If it is a type element, that element
    /// wins. If it is a type reference whose name equals ident, the reference is resolved. A
    /// resolved type supplies the full name and the element; otherwise only a name lookup of ident
    /// is stored and the element stays null.
    /// </summary>
    void SetBestGuessType(string ident) {
      SolriNex.Source.ParseIfTextChanged();
      
      IElement element = SolriNex.Source.Active;
      ITypeElement typeElement = element as ITypeElement;
      if (typeElement == null) {
        ITypeReferenceExpression reference = element as ITypeReferenceExpression;
        if (reference != null && reference.Name == ident)
          typeElement = reference.Resolve(ParserServices.SourceTreeResolver) as ITypeElement;
      }
      if (typeElement != null) {
        _BestGuessType = typeElement.FullName;
        _BestGuesTypeElement = typeElement;
      }
      else
        _BestGuessType = SolriNex.Source.GetTypeName(ident);
    }

    private void UpdateBestGuessTypeField() {
      _BestGuessType = String.Empty;
      _BestGuesTypeElement = null;
      // Trimmed, so whitespace-only text produces no guess at all.
      string text = _Text.Trim();
      if (String.IsNullOrEmpty(text))
        return;

      if (_FromIDE && SolriNex.Documents.Active != null)
        SetBestGuessType(text);

      // Fallback when the direct lookup was skipped or gave nothing. It resolves the active
      // expression and keeps the resolved element's Name rather than a full type name.
      if (_BestGuessType == null || _BestGuessType == String.Empty) {
        Expression exp = SolriNex.Source.Active as Expression;
        if (exp == null)
          return;
        IElement element = exp.Resolve(ParserServices.SourceTreeResolver);
        if (element == null)
          return;
        _BestGuessType = element.Name;
      }
    }
    /// <summary>
    /// First tries parsing the clipboard text itself as a reference. Failing that, it climbs from
    /// the active reference through parents that are still element references, giving the outermost
    /// reference of a dotted chain.
    /// </summary>
    private ElementReferenceExpression GetTopReferenceExpression() {
      ElementReferenceExpression topRef = SolriNex.Language.ParseExpression(Text) as ElementReferenceExpression;
      if (topRef != null)
        return topRef;
      topRef = SolriNex.Source.Active as ElementReferenceExpression;
      if (topRef == null)
        return null;
      while (topRef.Parent is ElementReferenceExpression)
        topRef = (ElementReferenceExpression)topRef.Parent;
      return topRef;
    }
    /// <summary>
    /// The top reference's name becomes the property. A qualifier name is taken only when the
    /// qualifier is itself an element reference; any other kind of qualifier leaves it empty.
    /// </summary>
    private void GetReferenceQualifierNamesFromActiveReference(out string propertyName, out string qualifierName) {
      propertyName = String.Empty;
      qualifierName = String.Empty;
      ElementReferenceExpression topRef = GetTopReferenceExpression();
      if (topRef == null)
        return;

      propertyName = topRef.Name;
      ElementReferenceExpression qualifier = topRef.Qualifier as ElementReferenceExpression;
      if (qualifier == null)
        return;
      qualifierName = qualifier.Name;
    }
    private void GetReferenceQualifierNames(out string propertyName, out string qualifierName) {
      propertyName = String.Empty;
      qualifierName = String.Empty;
      GetReferenceQualifierNamesFromActiveReference(out propertyName, out qualifierName);
      // Falls back to splitting the text when either name is missing, and that overwrites both
      // values.
      if (!SolriNex.StrUtil.IsNullOrEmpty(propertyName) && !SolriNex.StrUtil.IsNullOrEmpty(qualifierName))
        return;

      string text = Text;
      int lastTypeAccessDelimiterPos = text.LastIndexOf(SolriNex.Language.TypeAccessOperator);
      if (lastTypeAccessDelimiterPos == -1)
        return;
      // Splits at the last type-access operator, with the property starting one character past it.
      // For example, with "." as the operator, "Foo.Bar.Baz" gives qualifier "Foo.Bar" and
      // property "Baz".
      qualifierName = text.Substring(0, lastTypeAccessDelimiterPos);
      propertyName = text.Substring(lastTypeAccessDelimiterPos + 1);
    }
    /// <summary>
    /// Sets the element fields only when both names exist and the qualifier maps to a known type.
    /// These fields are not reset first, so on a miss they keep their earlier values.
    /// </summary>
    private void UpdateElementTypeNamesFields() {
      string property, qualifier;
      GetReferenceQualifierNames(out property, out qualifier);
      if (SolriNex.StrUtil.IsNullOrEmpty(property) || SolriNex.StrUtil.IsNullOrEmpty(qualifier))
        return;
      string qualifierName = SolriNex.Source.GetTypeName(qualifier);
      ITypeElement type = SolriNex.Source.FindType(qualifierName);
      if (type == null)
        return;
      _ElementFullTypeName = type.FullName;
      _ElementPropertyName = property;
    }
    private void UpdateHoldsArrayTypeField() {
      _HoldsArrayType = false;
      _ArrayBaseType = String.Empty;
      // Reads _BestGuessType, so this must run after UpdateBestGuessTypeField; a null or empty
      // guess leads to no type reference.
      TypeReferenceExpression typeReferenceExpression = SolriNex.Source.GetTypeRefExpression(_BestGuessType);
      if (typeReferenceExpression == null)
        return;

      _HoldsArrayType = typeReferenceExpression.IsArrayType;
      if (_HoldsArrayType) {
        _ArrayBaseType = SolriNex.Language.GenerateExpressionCode(typeReferenceExpression.BaseType);
      }
      else {
        // In a Basic language, a name ending in "()" also counts as an array, so "Integer()" gives
        // the base type "Integer".
        if (SolriNex.Language.IsBasic && _BestGuessType != null && _BestGuessType.EndsWith("()")) {
          _HoldsArrayType = true;
          _ArrayBaseType = _BestGuessType.Substring(0, _BestGuessType.Length - 2);
        }
      }
    }

    /// <summary>
    /// True when the caret sits on the active method's name, or when the clipboard text names a
    /// method that FindMember finds in the active type.
    /// </summary>
    private void UpdateHoldsMethodNameField() {
      _HoldsMethodName = false;
      Method m = SolriNex.Source.ActiveMethod;
      if (m != null) {
        SourceRange methodNameRange = m.NameRange;
        _HoldsMethodName = methodNameRange.Contains(SolriNex.Caret.SourcePoint);
      }
      if (!_HoldsMethodName) {
        ITypeElement activeType = SolriNex.Source.ActiveType as ITypeElement;
        if (activeType != null) {
          IMethodElement methodElement = activeType.FindMember(_Text, false) as IMethodElement;
          _HoldsMethodName = methodElement != null;
        }
      }
    }

    /// <summary>
    /// True when the caret sits on an implicit variable's name, or when any implicit variable of
    /// the active member has exactly the clipboard text as its name.
    /// </summary>
    private void UpdateHoldsImplicitVariableNameField() {
      _HoldsImplicitVariableName = false;
      ImplicitVariable iv = SolriNex.Source.ActiveDeclaration as ImplicitVariable;
      if (iv != null) {
        SourceRange ivNameRange = iv.NameRange;
        _HoldsImplicitVariableName = ivNameRange.Contains(SolriNex.Caret.SourcePoint) && iv != null;
      }
      if (!_HoldsImplicitVariableName) {
        Member m = SolriNex.Source.ActiveMember as Member;
        if (m != null) {
          foreach (BaseVariable variable in m.AllVariables) {
            if (variable.Name == _Text && variable is ImplicitVariable) {
              _HoldsImplicitVariableName = true;
              break;
            }
          }
        }
      }
    }
    #endregion Calculated Fields

    private void UpdateFields() {
      try {
        _Text = SolriNex.Clipboard.GetText();
        _Time = DateTime.Now;
        _FromIDE = SolriNex.IDE.IsActive;
        UpdateSourceField();
        UpdateAnchorField();
        UpdateLanguageIDField();
        if (SolriNex.Editor.HasFocus) {
          UpdateBestGuessTypeField();
          UpdateHoldsArrayTypeField();
          UpdateHoldsMethodNameField();
          UpdateElementTypeNamesFields();
          UpdateHoldsImplicitVariableNameField();
        }
      }
      catch (Exception ex) {
        Log.SendException(string.Format("Exception has occured when updating fields inside {0}", GetType().FullName), ex);
      }
    }

    /// <summary>
    /// Disposes the anchor edit point and clears the captured fields. The derived flags, element
    /// names, array base type and type element are left as they are.
    /// </summary>
    protected override void Dispose(bool disposing) {
      if (disposing) {
        if (_Anchor != null) {
          _Anchor.Dispose();
          _Anchor = null;
        }
        _Document = null;
        _Text = null;
        _BestGuessType = null;
        _LanguageID = null;
        _Time = DateTime.MinValue;
        _Source = null;
        _Operation = ClipboardOperation.Unknown;
        _FromIDE = false;
      }
    }

    /// <summary>
    /// Called when the source document closes. Document and Anchor become null, so HasAnchor turns
    /// false and AnchorPoint and CaretPoint return Empty.
    /// </summary>
    internal void DocumentClosed() {
      _Document = null;
      if (_Anchor != null) {
        _Anchor.Dispose();
        _Anchor = null;
      }
    }
    
    internal void SetLastOperation(ClipboardOperation operation) { _Operation = operation; }

    public override string ToString() {
      // Shows "?" in place of a missing or empty type guess.
      string type = "?";
      if (_BestGuessType != null && _BestGuessType.Length > 0)
        type = _BestGuessType;
      return "{" + String.Format("Time = {0}, FromIDE = {1}, Type = {2}, Operation = {3}, LanguageID = {4}", Time.ToShortTimeString(), FromIDE, type, Operation, LanguageID) + "}";
    }
    #region Public Properties

    /// <summary>
    ///   <para>Indicates type implied by clipboard string</para>
    /// </summary>
    /// <revisionHistory>
    ///  <revision date="9/2008" version="9.1.3">
    ///   <para>
    ///    When the source text contains a fully qualified name, that name may be returned (with namespace
    ///    qualification), rather than the short name of an item.
    ///   </para>
    ///  </revision>
    /// </revisionHistory>
    public string BestGuessType { get { return _BestGuessType; } }

    public string Text { get { return _Text; } }
    public DateTime Time { get { return _Time; } }
    /// <summary>
    /// Prefers the element resolved during capture; otherwise it looks the type up by BestGuessType
    /// each time the property is read.
    /// </summary>
    public ITypeElement Type {
      get {
        if(_BestGuesTypeElement != null)
          return _BestGuesTypeElement;
        return SolriNex.Source.FindType(BestGuessType);
      }
    }
    public SourceLocation Source { get { return _Source; } }
    public bool FromIDE { get { return _FromIDE; } }
    public ClipboardOperation Operation { get { return _Operation; } }
    public string LanguageID { get { return _LanguageID; } }

    public EditPoint Anchor { get { return _Anchor; } }
    /// <summary>
    /// Reads the anchor edit point's current line and offset, so the point follows any edits made
    /// after capture; Empty when there is no anchor.
    /// </summary>
    public SourcePoint AnchorPoint {
      get {
        if (Anchor == null)
          return SourcePoint.Empty;
        return new SourcePoint(Anchor.Line, Anchor.Offset);
      }
    }
    /// <summary>
    ///   <para>Returns number of lines and columns between Text and Source carets</para>
    /// </summary>
    public SourcePoint CaretPoint {
      get {
        if (Anchor == null)
          return SourcePoint.Empty;
        // Offsets the anchor by the caret-to-anchor distance in the source: with an
        // anchor at line 10 and a 2-line selection, the result is line 12. A caret at the
        // selection start yields the anchor itself. This dereferences
        // Source, so it assumes a Source exists whenever an Anchor does.
        int line = Source.CaretLine - Source.AnchorLine;
        int col = Source.CaretColumn - Source.AnchorColumn;
        // A negative distance, meaning a caret above the anchor or left of it on the same line,
        // yields the anchor point rather than a point before it.
        if (line < 0 || (line == 0 && col < 0))
          return AnchorPoint;
        return new SourcePoint(Anchor.Line + line, Anchor.Offset + col);
      }
    }

    /// <summary>
    ///   <para>Indicates document from which the most recent copy operation originated</para>
    /// </summary>
    public Document Document { get { return _Document; } }

    /// <summary>
    ///   <para>Indicates whether or not the Anchor was present when text was copied to the clipboard</para>
    /// </summary>
    public bool HasAnchor { get { return _Anchor != null; } }
    public bool HasSource { get { return _Source != null; } }
    public bool HasDocument { get { return _Document != null; } }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public string ElementFullTypeName { get { return _ElementFullTypeName; } }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public string ElementPropertyName { get { return _ElementPropertyName; } }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public string ArrayBaseType { get { return _ArrayBaseType; } }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool HoldsArrayType { get { return _HoldsArrayType; } }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool HoldsImplicitVariableName { get { return _HoldsImplicitVariableName; } }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool HoldsMethodName { get { return _HoldsMethodName; } }
    #endregion Public Properties
    #region ICloneable
    object ICloneable.Clone() {
      return Clone();
    }
    /// <summary>
    /// DoChange stores such a clone because the entry it builds is disposed when its using block
    /// ends.
    /// </summary>
    public ClipboardEntry Clone() {
      return new ClipboardEntry(this);
    }
    #endregion ICloneable
  }

}
