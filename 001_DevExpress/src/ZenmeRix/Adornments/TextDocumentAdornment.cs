/*
 * Document-level adornment spanning two DocPoints that spawns one TextViewAdornment per text view
 * and keeps them in step. RegisterAdornmentForView gets a binding from the global BindingManager,
 * asks the subclass for a view adornment through NewAdornment, copies the stored property values
 * into it and records it. SetValue stores a value and pushes it to every recorded view adornment,
 * so views added later still receive it. Removal from a document holder disposes the DocPoints,
 * and OnRemoveVisual is passed on to each view adornment.
 */
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using System.Collections.Generic;

namespace DevExpress.ZenmeRix.Adornments {
  public abstract class TextDocumentAdornment : AdornmentBase {

    private DocPoint _Start;
    private DocPoint _End;
    /// <summary>
    /// View adornments created by RegisterAdornmentForView and not yet unregistered.
    /// </summary>
    private List<TextViewAdornment> _Adornments;
    /// <summary>
    /// Property values by name, kept so that view adornments created later can be given them.
    /// </summary>
    private Dictionary<string, object> _Values;

    public TextDocumentAdornment(SourceRange range)
      : this(string.Empty, range) {
    }

    public TextDocumentAdornment(string feature, SourceRange range)
      : this(feature, range.Start, range.End) {
    }
    
    public TextDocumentAdornment(SourcePoint point) 
      : this(string.Empty, point) {
    }

    public TextDocumentAdornment(string feature, SourcePoint point)
      : this(feature, point, point) {
    }

    public TextDocumentAdornment(SourcePoint start, SourcePoint end)
      : this(string.Empty, start, end) {
    }

    public TextDocumentAdornment(string feature, SourcePoint start, SourcePoint end)
      : this(feature, DocPoint.From(start), DocPoint.From(end)) {
    }

    public TextDocumentAdornment(DocRange range) 
      :this(string.Empty, range) {
    }

    public TextDocumentAdornment(string feature, DocRange range) 
      : this(feature, range.Start, range.End) {
    }

    public TextDocumentAdornment(DocPoint point) 
      : this(string.Empty, point) {
    }

    /// <summary>
    /// Passes the same DocPoint instance as both Start and End.
    /// </summary>
    public TextDocumentAdornment(string feature, DocPoint point) 
      : this(feature, point, point) {
    }

    public TextDocumentAdornment(DocPoint start, DocPoint end) 
      : this(string.Empty, start, end) {
    }

    public TextDocumentAdornment(string feature, DocPoint start, DocPoint end) 
      : base(feature) {
      _Start = start;
      _End = end;
      _Adornments = new List<TextViewAdornment>();
      _Values = new Dictionary<string, object>();
    }

    private void TransferProperties(TextViewAdornment adornment) {
      if (adornment == null)
        return;

      // A view adornment's SetValue ignores any name it never registered.
      foreach (var pair in _Values) {
        adornment.SetValue(pair.Key, pair.Value);
      }
    }

    protected virtual IElementFrame CreateBinding(TextView view, DocPoint start, DocPoint end) {
      BindingManager bindingMgr = DevExpress.SolriNex.Core.SolriNex.Adornments.BindingManager;
      // No BindingManager means no binding, and RegisterAdornmentForView then returns null.
      if (bindingMgr == null)
        return null;

      return bindingMgr.CreateDocPointBinding(view, start, end);
    }

    protected virtual void OnRegisterAdornmentForView(TextViewAdornment adornment, TextView view) {
      
    }

    protected virtual void OnAddedToHolder(DocumentAdornmentsHolder holder) {
      
    }

    protected virtual void OnRemovedFromHolder(DocumentAdornmentsHolder holder) {
      // The disposal checks also keep a DocPoint shared by Start and End, as the single-DocPoint
      // constructor creates, from being disposed twice.
      if (_Start != null && !_Start.IsDisposed && !_Start.IsDisposing) {
        _Start.Dispose();
        _Start = null;
      }      
      if (_End != null && !_End.IsDisposed && !_End.IsDisposing) {
        _End.Dispose();
        _End = null;
      }
    }

    protected abstract TextViewAdornment NewAdornment(string feature, IElementFrame frame);

    
    /// <summary>
    /// Gets the value of the frame adornment property.
    /// </summary>
    /// <param name="propertyName">An adornment propety name.</param>
    /// <returns>Returns the property value.</returns>
    protected object GetValue(string propertyName) {
      // Returns the value from the first recorded view adornment if there is one; _Values is read
      // only while no view adornment exists.
      foreach (TextViewAdornment adornment in Adornments) {
        return adornment.GetValue(propertyName);
      }
      object value;
      if (_Values.TryGetValue(propertyName, out value)) {
        return value;
      }

      return null;
    }

    /// <summary>
    /// Sets data to the frame.
    /// </summary>
    /// <param name="propertyName">A name of the adornment's property.</param>
    /// <param name="value">A new value of the property.</param>
    protected void SetValue(string propertyName, object value) {
      // The value is stored first so that views registered later get it through
      // TransferProperties.
      if (_Values.ContainsKey(propertyName)) {
        _Values[propertyName] = value;
      } else {
        _Values.Add(propertyName, value);
      }
      foreach (TextViewAdornment adornment in Adornments) {
        adornment.SetValue(propertyName, value);
      }
    }

    internal void HandleAddedToHolder(DocumentAdornmentsHolder holder) {
      OnAddedToHolder(holder);
    }

    internal void HandleRemovedFromHolder(DocumentAdornmentsHolder holder) {
      OnRemovedFromHolder(holder);
    }

    internal void UnregisterViewAdornment(TextViewAdornment adornment) {
      if (adornment == null)
        return;

      // Once the adornment is dropped here, SetValue and OnRemoveVisual no longer reach it.
      _Adornments.Remove(adornment);
    }

    private bool ViewIsValid(TextView view) {
      return view != null && !view.IsDisposing && !view.IsDisposed;
    }

    internal TextViewAdornment RegisterAdornmentForView(TextView view) {
      // A null, disposing or disposed view yields null, and so do a missing binding and a null
      // from NewAdornment.
      if (!ViewIsValid(view))
        return null;

      IElementFrame frame = CreateBinding(view, Start, End);
      if (frame == null)
        return null;

      TextViewAdornment adornment = NewAdornment(Feature, frame);
      if (adornment == null)
        return null;
      
      // Values are copied before the adornment is recorded and before OnRegisterAdornmentForView
      // runs, so the hook sees it fully configured.
      TransferProperties(adornment);

      _Adornments.Add(adornment);

      OnRegisterAdornmentForView(adornment, view);

      // Space is reserved when either the document adornment or the view adornment asks for it.
      if (ReserveSpace || adornment.ReserveSpace)
        view.ReserveSpace(frame, adornment);

      return adornment;
    }

    public override void OnRemoveVisual() {
      base.OnRemoveVisual();
      if (_Adornments == null)
        return;

      foreach (TextViewAdornment adornment in _Adornments) {
        adornment.OnRemoveVisual();
      }
    }

    #region Public Properties

    public IEnumerable<TextViewAdornment> Adornments {
      get { return _Adornments; }
    }

    public DocPoint Start {
      get { return _Start; }
    }

    public DocPoint End {
      get { return _End; }
    }

    public virtual bool ReserveSpace { get { return false; } }

    #endregion
  }
}
