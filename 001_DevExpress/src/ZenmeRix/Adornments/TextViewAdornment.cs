/*
 * View-level adornment that holds a binding to its place in a text view and a dictionary of named
 * Property objects. Subclasses register properties when they are built, and after that GetValue
 * and SetValue reach them by name, ignoring unknown names. Removal from a holder cleans up and
 * drops the binding. OnRemoveVisual unregisters every property's providers before raising
 * VisualRemoved, and IsSelected raises IsSelectedChanged only when the value really changes.
 */
using System;
using System.Collections.Generic;
using DevExpress.ZenmeRix.Parser;
using DevExpress.ZenmeRix.Platform.Drawing;
using Point = DevExpress.ZenmeRix.Platform.Drawing.Point;
using Size = DevExpress.ZenmeRix.Platform.Drawing.Size;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.ZenmeRix.Adornments {
  public abstract class TextViewAdornment : AdornmentBase {
    private Dictionary<string, Property> _Properties;
    private IElementFrame _Binding;
    private bool _IsSelected;

    public TextViewAdornment() 
    {
    }

    public TextViewAdornment(IElementFrame binding) 
      :this("", binding)
    {
      
    }

    public TextViewAdornment(string feature, IElementFrame binding) :base(feature) {
      _Properties = new Dictionary<string, Property>();
      _Binding = binding;
    }

    protected virtual void OnIsSelectedChanged() {
      if (IsSelectedChanged == null)
        return;
      // Handler exceptions are logged and swallowed, so a failing subscriber cannot break the
      // IsSelected setter.
      try {
        IsSelectedChanged(this, EventArgs.Empty);
      } catch (Exception ex) {
        DevExpress.SolriNex.Diagnostics.Messages.Log.SendException(ex);
      }

    }

    internal void HandleAddedToHolder(AdornmentsHolder holder) {
      OnAddedToHolder(holder);
    }

    internal void HandleRemovedFromHolder(AdornmentsHolder holder) {
      OnRemovedFromHolder(holder);
    }

    protected virtual void OnAddedToHolder(AdornmentsHolder holder) {
    }

    protected virtual void OnRemovedFromHolder(AdornmentsHolder holder) {
      if (_Binding != null)
        _Binding.CleanUp();
      _Binding = null;
    }

    /// <summary>
    /// Registers a property in the properties collection.
    /// </summary>
    /// <param name="propertyName">A property name.</param>
    /// <param name="property">A property.</param>
    /// <returns>Returns a property passes as an input parameter.</returns>
    public Property RegisterProperty(string propertyName, Property property) {
      // Dictionary.Add throws ArgumentException if the name is already registered; returning the
      // argument lets callers keep a typed reference, as CodeViewAdornment does.
      _Properties.Add(propertyName, property);
      return property;
    }

    /// <summary>
    /// Gets a property by a property name.
    /// </summary>
    /// <param name="propertyName">A property name.</param>
    /// <returns>A property object.</returns>
    public Property GetProperty(string propertyName) {
      Property property;
      // Unknown names give null, which GetValue turns into a null value and SetValue into a no-op.
      if (_Properties.TryGetValue(propertyName, out property)) {
        return property;
      }
      return null;
    }

    /// <summary>
    /// Gets a property value.
    /// </summary>
    /// <param name="propertyName">A property name.</param>
    /// <returns>A property value.</returns>
    public object GetValue(string propertyName) {
      Property property = GetProperty(propertyName);
      if (property == null)
        return null;

      return property.ObjValue;
    }

    /// <summary>
    /// Sets a property value by a property name.
    /// </summary>
    /// <param name="propertyName">A property name.</param>
    /// <param name="value">A new value.</param>
    public void SetValue(string propertyName, object value) {
      Property property = GetProperty(propertyName);
      if (property == null)
        return;

      property.ObjValue = value;
    }

    public virtual ElementFrameGeometry CalculateGeometry() {
      // When there is no binding, as after removal from a holder, the result is a zero geometry
      // rather than an exception.
      if (_Binding == null)
        return ElementFrameGeometry.Zero;
      return _Binding.CalculateGeometry();
    }

    public override void OnRemoveVisual() {
      base.OnRemoveVisual();
      // Each property's providers are unregistered before VisualRemoved is raised.
      foreach (KeyValuePair<string, Property> pair in _Properties) {
        pair.Value.UnregisterProviders();
      }
      if (VisualRemoved != null)
        VisualRemoved(this, EventArgs.Empty);
    }

    #region Public Properties

    public IElementFrame Binding {
      get { return _Binding; }
    }

    public virtual bool ReserveSpace {
      // When true, TextDocumentAdornment.RegisterAdornmentForView asks the view to reserve space
      // for this adornment's frame.
      get { return false; }
    }

    public virtual bool CheckSelection {
      get { return false; }
    }

    public bool IsSelected { 
      get {
        return _IsSelected;
      }
      set {
        // Setting the current value again raises nothing.
        if (_IsSelected == value)
          return;

        _IsSelected = value;
        OnIsSelectedChanged();
      }
    }


    public event EventHandler VisualRemoved;
    public event EventHandler IsSelectedChanged;
    
    #endregion
  }

}
