/*
 * Shows big hints on screen, either from a title, text and page or from a BigHintBase template.
 * Positions can come from a point, a control's bottom-left corner, the caret, a text-view line and
 * column, or a source point. Every overload ends in a ShowAt(Point, ...), except lower-right
 * placement, which computes its own point. Enabled, FadeIn and FadeOut are loaded from option
 * storage at initialization and applied to every hint by SetHintProperties.
 */
using DevExpress.SolriNex.Diagnostics.Core;

using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.SolriNex.Core {
  public class BigHintServices : HintServicesBase {
    private bool _FadeIn;
    private bool _FadeOut;

    internal BigHintServices() {
    }
    /// <summary>
    /// All three settings default to true when storage holds no value. If reading throws, the
    /// exception is logged and InitializeHintManager is skipped, but the initialized message is
    /// still sent.
    /// </summary>
    protected internal override void InitializeService(InitializeCause cause) {
      try {
        using (DecoupledStorage storage = SolriNex.Options.GetStorage("Hinting", "Big Hints")) {
          Enabled = storage.ReadBoolean("Preferences", "Enabled", true);
          _FadeIn = storage.ReadBoolean("Preferences", "FadeIn", true);
          _FadeOut = storage.ReadBoolean("Preferences", "FadeOut", true);
        }

        InitializeHintManager();
      } catch (Exception ex) {
        Log.SendException("Exception raised reading persistent big hint settings.", ex);
      }
      Log.SendMsg("BigHintsServices is initialized.");
    }
    protected internal override void FinalizeService(FinalizeCause cause) {
      base.FinalizeService(cause);
      Log.SendMsg("BigHintsServices is finalized.");
    }
    protected internal override string Name {
      get { return "BigHints"; }
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public override string GetStatsSectionName() {
      return "Big Hint Stats";
    }
    /// <summary>
    /// Copies the service-wide fade settings onto the hint, sets DisplayTime to 0 and lays the hint
    /// out.
    /// </summary>
    private void SetHintProperties(MessageHintBase hint) {
      if (hint != null) {
        hint.FadeIn = FadeIn;
        hint.FadeOut = FadeOut;
        hint.DisplayTime = 0;
        hint.BestLayout();
      }
    }
    private void SetHintProperties(MessageHintBase hint, BigHintBase bigHint) {
      SetHintProperties(hint, bigHint.Title, bigHint.Text, bigHint.UserGuidePage);
    }
    /// <summary>
    /// BestLayout runs once inside the shared overload and again after title, text and page are
    /// assigned, so the final size reflects the content.
    /// </summary>
    private void SetHintProperties(MessageHintBase hint, string title, string text, string page) {
      if (hint != null) {
        SetHintProperties(hint);
        hint.Title = title;
        hint.Text = text;
        hint.UserGuidePage = page;
        hint.BestLayout();
      }
    }
    public MessageHintBase ShowAt(Point point, string title, string text) {
      return ShowAt(point, title, text, "");
    }
    /// <summary>
    /// This is the only text-based overload that checks Enabled, and every other text overload
    /// reaches it. A disabled service therefore returns null from all of them, and the text-view
    /// overloads also return null earlier when no view is active.
    /// </summary>
    public MessageHintBase ShowAt(Point point, string title, string text, string page) {
      if (!Enabled) return null;
      MessageHint hint = MessageHint.Create(point, title, text, page);
      SetHintProperties(hint);
      hint.Show();
      return hint;
    }
    public MessageHintBase ShowAt(Control control, string title, string text) {
      return ShowAt(control, title, text, "");
    }
    public MessageHintBase ShowAt(Control control, string title, string text, string page) {
      // Uses the control's bottom-left corner in screen coordinates, so the hint opens just below
      // the control. For example, a control 20 px high at screen (100, 50) gives (100, 70).
      Point controlBottomLine = control.PointToScreen(new Point(0, control.Height));
      return ShowAt(controlBottomLine, title, text, page);
    }
    public MessageHintBase ShowAtCaret(string title, string text) {
      return ShowAtCaret(title, text, "");
    }
    public MessageHintBase ShowAtCaret(string title, string text, string page) {
      return ShowAt(SolriNex.Caret.ScreenPosition, title, text, page);
    }
    public MessageHintBase ShowAt(int line, int column, string title, string text) {
      TextView textView = SolriNex.TextViews.Active;
      if (textView == null) return null;
      return ShowAt(textView.GetScreenPoint(line, column), title, text, "");
    }
    public MessageHintBase ShowAt(int line, int column, string title, string text, string page) {
      TextView textView = SolriNex.TextViews.Active;
      if (textView == null) return null;
      // Uses the nearest visible source point instead of the exact position, so the screen point
      // is computed from a location the view displays. The overload without a page uses the raw
      // line and column.
      StructuralParser.SourcePoint visibleSourcePoint = textView.GetNearestVisibleSourcePoint(line, column);
      return ShowAt(textView.GetScreenPoint(visibleSourcePoint), title, text, page);
    }
    public MessageHintBase ShowAt(StructuralParser.SourcePoint sourcePoint, string title, string text) {
      TextView textView = SolriNex.TextViews.Active;
      if (textView == null) return null;
      return ShowAt(textView.GetScreenPoint(sourcePoint), title, text);
    }
    public MessageHintBase ShowAt(StructuralParser.SourcePoint sourcePoint, string title, string text, string page) {
      TextView textView = SolriNex.TextViews.Active;
      if (textView == null) return null;
      return ShowAt(textView.GetScreenPoint(sourcePoint), title, text, page);
    }
    /// <summary>
    /// Returns null when HintIsEnabled refuses the template or the factory produces nothing. In
    /// singleton mode, a previous hint that is still open is closed before the new one becomes
    /// ActiveHint. Otherwise ActiveHint is left unchanged. The hint is filled in but not shown
    /// here.
    /// </summary>
    public MessageHintBase RequestHint(BigHintBase bigHint) {
      if (!HintIsEnabled(bigHint)) return null;

      MessageHintBase hint = bigHint.HintFactory.ProduceHint();
      if (hint != null) {
        SetHintProperties(hint, bigHint.Title, bigHint.Text, bigHint.UserGuidePage);
        if (bigHint.IsSingleton) {
          if (bigHint.ActiveHint != null && !bigHint.ActiveHint.IsDisposed) {
            bigHint.ActiveHint.Close();
          }
          bigHint.SetActiveHint(hint);
        }
        return hint;
      } else {
        return null;
      }
    }
    public MessageHintBase ShowAt(Point point, BigHintBase bigHint) {
      MessageHintBase hint = RequestHint(bigHint);
      // Returns null instead of showing when the requested hint is null or already disposed.
      if (hint != null && !hint.IsDisposed) {
        hint.ShowAt(point);
        return hint;
      }
      return null;
    }
    public MessageHintBase ShowAt(Control control, BigHintBase bigHint) {
      Point controlBottomLine = control.PointToScreen(new Point(0, control.Height));
      return ShowAt(controlBottomLine, bigHint);
    }

    public MessageHintBase ShowAtCaret(BigHintBase bigHint) {
      return ShowAt(SolriNex.Caret.ScreenPosition, bigHint);
    }
    public MessageHintBase ShowUnderCaret(BigHintBase bigHint) {
      // Moves the caret's screen position down one line height so the hint sits below the caret
      // line. For example, a caret at (300, 200) with 16 px lines gives (300, 216).
      Point p = SolriNex.Caret.ScreenPosition;
      int lineHeight = SolriNex.TextViews.LineHeight;
      p.Offset(0, lineHeight);
      return ShowAt(p, bigHint);
    }
    public MessageHintBase ShowAt(int line, int column, BigHintBase bigHint) {
      TextView textView = SolriNex.TextViews.Active;
      if (textView == null) return null;
      Point point; 
      // Returns null when the active view cannot map the line and column to a screen point.
      if (!textView.GetScreenPoint(line, column, out point))
        return null;
      return ShowAt(point, bigHint);
    }
    public MessageHintBase ShowAt(StructuralParser.SourcePoint sourcePoint, BigHintBase bigHint) {
      TextView textView = SolriNex.TextViews.Active;
      if (textView == null) return null;
      return ShowAt(textView.GetScreenPoint(sourcePoint), bigHint);
    }
    public MessageHintBase ShowAtLowerRight(Rectangle rectangle, int margin, BigHintBase bigHint) {
      Point Pt = new Point(rectangle.Right, rectangle.Bottom);

      if (!HintIsEnabled(bigHint)) return null;

      MessageHintBase hint = bigHint.HintFactory.ProduceHint();
      if (hint != null) {
        SetHintProperties(hint, bigHint.Title, bigHint.Text, bigHint.UserGuidePage);
        // The offset is computed after SetHintProperties because the hint's size is final only
        // after layout. For example, corner (800, 600), a 200 by 100 hint and margin 10 give a
        // top-left of (590, 490).
        Pt.Offset(-(hint.Width + margin), -(hint.Height + margin));
        if (bigHint.IsSingleton) {
          if (bigHint.ActiveHint != null && !bigHint.ActiveHint.IsDisposed) {
            bigHint.ActiveHint.Close();
          }
          bigHint.SetActiveHint(hint);
        }
        hint.ShowAt(Pt);
        return hint;
      } else {
        return null;
      }      
    }

    #region Properties
    public bool FadeIn {
      get { return _FadeIn; }
      set {
        if (_FadeIn == value) return;
        _FadeIn = value;
      }
    }
    public bool FadeOut {
      get { return _FadeOut; }
      set {
        if (_FadeOut == value) return;
        _FadeOut = value;
      }
    }
    #endregion
  }
}
