/*
 * Describes one big hint, with its title, user-guide page, singleton mode and whether it is
 * disabled on dismissal, and shows it through the global SolriNex.BigHint service, passing itself
 * as the template. Each show method hands the request to that service and then hooks the returned
 * hint's Dismissed event so that dismissal can disable this hint. The HintFactory decides which
 * hint object is produced. ActiveHint is written back by the service only when IsSingleton is set,
 * so that a later show can close the previous hint.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core {
  [ToolboxItem(false)]
  public class BigHintBase : HintBase {
    #region Instance Members

    private string _Title;
    private string _UserGuidePage;
    private bool _DisableOnDismiss;
    private bool _IsSingleton;
    private HintFactory _HintFactory;
    private MessageHintBase _ActiveHint;

    public BigHintBase()
      : base() {
      // Matches the DefaultValue(true) attribute on DisableOnDismiss, so a new big hint is
      // disabled after its first dismissal unless this is cleared.
      _DisableOnDismiss = true;
    }
    public MessageHintBase RequestHint() {
      // The hint is produced but not shown. Null comes back when the template is disabled or the
      // factory produces nothing, so callers must check the result.
      MessageHintBase hint = SolriNex.BigHint.RequestHint(this);
      SubscribeOnDismissedEvent(hint);
      return hint;
    }
    public MessageHintBase ShowAt(Point point) {
      MessageHintBase hint = SolriNex.BigHint.ShowAt(point, this);
      SubscribeOnDismissedEvent(hint);
      return hint;
    }
    public MessageHintBase ShowAt(Control control) {
      MessageHintBase hint = SolriNex.BigHint.ShowAt(control, this);
      SubscribeOnDismissedEvent(hint);
      return hint;
    }
    public MessageHintBase ShowAtCaret() {
      MessageHintBase hint = SolriNex.BigHint.ShowAtCaret(this);
      SubscribeOnDismissedEvent(hint);
      return hint;
    }
    public MessageHintBase ShowUnderCaret() {
      MessageHintBase hint = SolriNex.BigHint.ShowUnderCaret(this);
      SubscribeOnDismissedEvent(hint);
      return hint;
    }
    public MessageHintBase ShowAt(int line, int column) {
      MessageHintBase hint = SolriNex.BigHint.ShowAt(line, column, this);
      SubscribeOnDismissedEvent(hint);
      return hint;
    }
    public MessageHintBase ShowAt(SourcePoint sourcePoint) {
      MessageHintBase hint = SolriNex.BigHint.ShowAt(sourcePoint, this);
      SubscribeOnDismissedEvent(hint);
      return hint;
    }
    public MessageHintBase ShowAtLowerRight(Rectangle rectangle, int margin) {
      MessageHintBase hint = SolriNex.BigHint.ShowAtLowerRight(rectangle, margin, this);
      SubscribeOnDismissedEvent(hint);
      return hint;
    }
    /// <summary>
    /// Runs once per show, so each returned hint gets its own handler. A null hint from a refused
    /// request is skipped.
    /// </summary>
    protected void SubscribeOnDismissedEvent(MessageHintBase hint) {
      if (hint == null) return;
      hint.Dismissed += new EventHandler(hint_Dismissed);
    }

    /// <summary>
    /// DisableOnDismiss is read at dismissal time, not at show time, so changing it after showing
    /// still takes effect.
    /// </summary>
    void hint_Dismissed(object sender, EventArgs e) {
      if (DisableOnDismiss) SolriNex.BigHint.DisableHint(this);
    }
    /// <summary>
    /// The service calls this only for singleton hints. It records the hint that the next show
    /// closes if that hint is still open.
    /// </summary>
    protected internal void SetActiveHint(MessageHintBase hint) {
      _ActiveHint = hint;
    }
    #endregion
    #region Properties

    [Browsable(false)]
    public override string ID {
      // The title doubles as the identifier, so two big hints with the same title share one ID.
      get { return Title; }
    }

    [Category("Appearance")]
    [Description("The text displayed in the title of the hint. Keep this text very short.")]
    public string Title {
      get { return _Title; }
      set {
        if (_Title == value) return;
        _Title = value;
      }
    }
    [Description("The name of the user guide page to show when user requests assistance.")]
    [Category("Appearance")]
    public string UserGuidePage {
      get { return _UserGuidePage; }
      set {
        if (_UserGuidePage == value)
          return;
        _UserGuidePage = value;
      }
    }
    [Browsable(false)]
    public HintFactory HintFactory {
      get {
        if (_HintFactory == null) {
          _HintFactory = new HintFactory();
        }
        return _HintFactory;
      }
    }
    [Description("Set this property to true if you want only one hint to be displayed at a time.")]
    [Category("Appearance")]
    public bool IsSingleton {
      get { return _IsSingleton; }
      set {
        if (_IsSingleton == value) return;
        _IsSingleton = value;
      }
    }
    [Browsable(false)]
    public MessageHintBase ActiveHint {
      get { return _ActiveHint; }
    }
    [DefaultValue(true)]
    [Category("Appearance")]
    [Description("Set this property to true if you want to disable hint when it is dismissed.")]
    public bool DisableOnDismiss {
      get { return _DisableOnDismiss; }
      set {
        if (_DisableOnDismiss == value) return;
        _DisableOnDismiss = value;
      }
    }

    #endregion
  }
}
