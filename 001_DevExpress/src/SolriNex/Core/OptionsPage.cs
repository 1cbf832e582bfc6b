/*
 * Base control for a page in the options dialog, exposing the events a page handles and the On...
 * methods that raise them. Each event lives in a private delegate field that is changed through a
 * lock-free compare-and-swap loop. Each raiser checks for subscribers before acting. Most raisers
 * log handler exceptions through HandleException under the page's FullName, and the
 * storage-related raisers call UpdateStorage on their args in a finally block. EndInit from
 * ISupportInitialize runs the Initialize hook.
 */
using System;
using System.ComponentModel;
using System.Reflection;
using System.Collections.Specialized;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Web.UI.Design;
using DevExpress.ZenmeRix.Controls.XtraEditors;

namespace DevExpress.SolriNex.Core {
  [ToolboxItem(false), UserLevel(UserLevel.NewUser)]
  public class OptionsPage : XtraUserControl, ISupportInitialize {
    // private
    private bool _AutoModify = true;
    /// <summary>
    /// Plain flag with no change notification; it changes only through the Modified property.
    /// </summary>
    private bool _Modified;
    /// <summary>
    /// Empty until OnPreparePage or OnLanguageChange stores the language ID passed in by the
    /// caller.
    /// </summary>
    private string _LanguageID = "";
    private string _Title = "";
    // events
    private CommitChangesEventHandler _CommitChanges;
    /// <summary>
    /// Backing delegates for the custom events below. Each add or remove accessor swaps its field
    /// atomically.
    /// </summary>
    private PreparePageEventHandler _PreparePage;
    private CancelChangesEventHandler _CancelChanges;
    private RestoreDefaultsEventHandler _RestoreDefaults;
    private ShowHintsEventHandler _ShowHints;
    private LanguageChangeEventHandler _LanguageChange;
    private CustomInitializationEventHandler _CustomInitialization;
    private GetTechSupportTextEventHandler _GetTechSupportText;

    public OptionsPage() : base() {
      InitializeComponent();
    }
    private void InitializeComponent() {
      this.SuspendLayout();
      // 
      // OptionsPage
      // 
      AutoScaleDimensions = new System.Drawing.SizeF(6, 13);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      this.Name = "OptionsPage";
      this.Size = new System.Drawing.Size(530, 480);
      this.ResumeLayout(false);

    }
    #region ISupportInitialize
    public virtual void BeginInit() { }
    /// <summary>
    /// Derived pages whose InitializeComponent calls BeginInit and EndInit get Initialize run at
    /// that point, after their controls are created.
    /// </summary>
    public virtual void EndInit() {
      Initialize();
    }
    #endregion
    /// <summary>
    /// Logs a handler exception with the event name and FullName, for example CommitChanges on page
    /// None\Exception!, instead of letting it escape the raiser. Override to change this handling.
    /// </summary>
    protected virtual void HandleException(string eventName, Exception ex) {
      Diagnostics.Core.Log.SendException(string.Format("Exception thrown in a handler for the {0} event. OptionsPage: {1}.", eventName, this.FullName), ex);
    }
    /// <summary>
    /// Empty hook called from EndInit; derived pages override it for setup that needs their
    /// designer-created controls.
    /// </summary>
    protected virtual void Initialize() { }
    public DecoupledStorage GetStorage() {
      return SolriNex.Options.GetStorage(this);
    }
    /// <summary>
    /// True only while at least one RestoreDefaults handler is subscribed.
    /// </summary>
    [Browsable(false)]
    public bool CanRestoreDefaults {
      get { return _RestoreDefaults != null; }
    }
    /// <summary>
    /// True only while at least one LanguageChange handler is subscribed.
    /// </summary>
    [Browsable(false)]
    public bool HasMultipleLanguageSupport { get { return _LanguageChange != null; } }
    public static UserLevel GetLevel(Type page) {
      return SolriNex.Options.GetLevel(page);
    }
    #region Properties
    [Category("SolriNex"), Description("If true, SolriNex marks this page as modified once it is viewed. If false, you are responsible for setting the Modified flag appropriately. Only pages with their Modified property set to true will have their settings saved.")]
    public bool AutoModify {
      get { return _AutoModify; }
      set { _AutoModify = value; }
    }
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false), Category("SolriNex"), Description("")]
    public bool Modified {
      get { return _Modified; }
      set { _Modified = value; }
    }
    [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public string LanguageID { get { return _LanguageID; } }
    [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public virtual string Category { get { return ""; } }
    [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public virtual string PageName { get { return ""; } }
    [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public virtual UserLevel Level {
      get { return UserLevel.NewUser; }
    }
    [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public string FullName {
      // Joins category and page name with a backslash, so None and Exception! give
      // None\Exception!. An empty category gives just the page name. The base overrides, which are
      // both empty, give an empty string.
      get {
        if (Category != "")
          return Category + "\\" + PageName;
        else
          return PageName;
      }
    }
    [Description("The title for your options page. The SolriNex options dialog will use the page name if this property is empty."), Category("SolriNex")]
    public string Title {
      get { return _Title; }
      set { _Title = value; }
    }
    #endregion
    #region Events
    [Category("SolriNex"), Description("Occurs when options should be stored.")]
    public event CommitChangesEventHandler CommitChanges {
      // Lock-free subscribe: combine the new handler with a snapshot of the field, then swap the
      // result in only if the field still holds that snapshot. If another thread changed the field
      // meanwhile, CompareExchange returns the newer value, which differs from evOld, and the loop
      // retries from it so no subscriber is lost.
      add {
        CommitChangesEventHandler ev;
        CommitChangesEventHandler evOld;
        ev = _CommitChanges;
        do {
          evOld = ev;
          CommitChangesEventHandler evNew = (CommitChangesEventHandler)System.Delegate.Combine(evOld, value);
          ev = System.Threading.Interlocked.CompareExchange(ref _CommitChanges, evNew, evOld);
        } while (ev != evOld);

      }
      // Same retry loop using Delegate.Remove; removing a handler that was never subscribed leaves
      // the list unchanged.
      remove {
        CommitChangesEventHandler ev;
        CommitChangesEventHandler evOld;
        ev = _CommitChanges;
        do {
          evOld = ev;
          CommitChangesEventHandler evNew = (CommitChangesEventHandler)System.Delegate.Remove(evOld, value);
          ev = System.Threading.Interlocked.CompareExchange(ref _CommitChanges, evNew, evOld);
        } while (ev != evOld);

      }
    }
    [Category("SolriNex"), Description("Occurs when options should be loaded.")]
    public event PreparePageEventHandler PreparePage {
      // Same compare-and-swap accessors as CommitChanges; each event below repeats the pattern on
      // its own field.
      add {
        PreparePageEventHandler ev;
        PreparePageEventHandler evOld;
        ev = _PreparePage;
        do {
          evOld = ev;
          PreparePageEventHandler evNew = (PreparePageEventHandler)System.Delegate.Combine(evOld, value);
          ev = System.Threading.Interlocked.CompareExchange(ref _PreparePage, evNew, evOld);
        } while (ev != evOld);

      }
      remove {
        PreparePageEventHandler ev;
        PreparePageEventHandler evOld;
        ev = _PreparePage;
        do {
          evOld = ev;
          PreparePageEventHandler evNew = (PreparePageEventHandler)System.Delegate.Remove(evOld, value);
          ev = System.Threading.Interlocked.CompareExchange(ref _PreparePage, evNew, evOld);
        } while (ev != evOld);

      }
    }
    [Category("SolriNex"), Description("Occurs when the cancel button on the Options dialog is clicked. Most options page plug-in will not need to handle this event.")]
    public event CancelChangesEventHandler CancelChanges {
      add {
        CancelChangesEventHandler ev;
        CancelChangesEventHandler evOld;
        ev = _CancelChanges;
        do {
          evOld = ev;
          CancelChangesEventHandler evNew = (CancelChangesEventHandler)System.Delegate.Combine(evOld, value);
          ev = System.Threading.Interlocked.CompareExchange(ref _CancelChanges, evNew, evOld);
        } while (ev != evOld);

      }
      remove {
        CancelChangesEventHandler ev;
        CancelChangesEventHandler evOld;
        ev = _CancelChanges;
        do {
          evOld = ev;
          CancelChangesEventHandler evNew = (CancelChangesEventHandler)System.Delegate.Remove(evOld, value);
          ev = System.Threading.Interlocked.CompareExchange(ref _CancelChanges, evNew, evOld);
        } while (ev != evOld);

      }
    }
    [Category("SolriNex"), Description("Occurs when the Result Defaults button is clicked.")]
    public event RestoreDefaultsEventHandler RestoreDefaults {
      add {
        RestoreDefaultsEventHandler ev;
        RestoreDefaultsEventHandler evOld;
        ev = _RestoreDefaults;
        do {
          evOld = ev;
          RestoreDefaultsEventHandler evNew = (RestoreDefaultsEventHandler)System.Delegate.Combine(evOld, value);
          ev = System.Threading.Interlocked.CompareExchange(ref _RestoreDefaults, evNew, evOld);
        } while (ev != evOld);

      }
      remove {
        RestoreDefaultsEventHandler ev;
        RestoreDefaultsEventHandler evOld;
        ev = _RestoreDefaults;
        do {
          evOld = ev;
          RestoreDefaultsEventHandler evNew = (RestoreDefaultsEventHandler)System.Delegate.Remove(evOld, value);
          ev = System.Threading.Interlocked.CompareExchange(ref _RestoreDefaults, evNew, evOld);
        } while (ev != evOld);

      }
    }
    [Category("SolriNex"), Description("Occurs when Show Hints is checked or unchecked in the SolriNex options dialog.")]
    public event ShowHintsEventHandler ShowHints {
      add {
        ShowHintsEventHandler ev;
        ShowHintsEventHandler evOld;
        ev = _ShowHints;
        do {
          evOld = ev;
          ShowHintsEventHandler evNew = (ShowHintsEventHandler)System.Delegate.Combine(evOld, value);
          ev = System.Threading.Interlocked.CompareExchange(ref _ShowHints, evNew, evOld);
        } while (ev != evOld);

      }
      remove {
        ShowHintsEventHandler ev;
        ShowHintsEventHandler evOld;
        ev = _ShowHints;
        do {
          evOld = ev;
          ShowHintsEventHandler evNew = (ShowHintsEventHandler)System.Delegate.Remove(evOld, value);
          ev = System.Threading.Interlocked.CompareExchange(ref _ShowHints, evNew, evOld);
        } while (ev != evOld);

      }
    }
    [Category("SolriNex"), Description("Occurs when the user selects a different language to configure options for. If your options page will support settings for different programming languages (e.g., C#, VB, C++, etc.), you should handle this event.")]
    public event LanguageChangeEventHandler LanguageChange {
      add {
        LanguageChangeEventHandler ev;
        LanguageChangeEventHandler evOld;
        ev = _LanguageChange;
        do {
          evOld = ev;
          LanguageChangeEventHandler evNew = (LanguageChangeEventHandler)System.Delegate.Combine(evOld, value);
          ev = System.Threading.Interlocked.CompareExchange(ref _LanguageChange, evNew, evOld);
        } while (ev != evOld);

      }
      remove {
        LanguageChangeEventHandler ev;
        LanguageChangeEventHandler evOld;
        ev = _LanguageChange;
        do {
          evOld = ev;
          LanguageChangeEventHandler evNew = (LanguageChangeEventHandler)System.Delegate.Remove(evOld, value);
          ev = System.Threading.Interlocked.CompareExchange(ref _LanguageChange, evNew, evOld);
        } while (ev != evOld);

      }
    }
    [Category("SolriNex"), Description("Occurs when a custom initialization string is sent to the options page (this is typically used with a link in the SolriNex Tutorial to bring up the options dialog and select a particular entry on your page).")]
    public event CustomInitializationEventHandler CustomInitialization {
      add {
        CustomInitializationEventHandler ev;
        CustomInitializationEventHandler evOld;
        ev = _CustomInitialization;
        do {
          evOld = ev;
          CustomInitializationEventHandler evNew = (CustomInitializationEventHandler)System.Delegate.Combine(evOld, value);
          ev = System.Threading.Interlocked.CompareExchange(ref _CustomInitialization, evNew, evOld);
        } while (ev != evOld);

      }
      remove {
        CustomInitializationEventHandler ev;
        CustomInitializationEventHandler evOld;
        ev = _CustomInitialization;
        do {
          evOld = ev;
          CustomInitializationEventHandler evNew = (CustomInitializationEventHandler)System.Delegate.Remove(evOld, value);
          ev = System.Threading.Interlocked.CompareExchange(ref _CustomInitialization, evNew, evOld);
        } while (ev != evOld);

      }
    }
    [Category("SolriNex"), Description("Occurs when tech support text is requsted for the page.")]
    public event GetTechSupportTextEventHandler GetTechSupportText {
      add {
        GetTechSupportTextEventHandler ev;
        GetTechSupportTextEventHandler evOld;
        ev = _GetTechSupportText;
        do {
          evOld = ev;
          GetTechSupportTextEventHandler evNew = (GetTechSupportTextEventHandler)System.Delegate.Combine(evOld, value);
          ev = System.Threading.Interlocked.CompareExchange(ref _GetTechSupportText, evNew, evOld);
        } while (ev != evOld);

      }
      remove {
        GetTechSupportTextEventHandler ev;
        GetTechSupportTextEventHandler evOld;
        ev = _GetTechSupportText;
        do {
          evOld = ev;
          GetTechSupportTextEventHandler evNew = (GetTechSupportTextEventHandler)System.Delegate.Remove(evOld, value);
          ev = System.Threading.Interlocked.CompareExchange(ref _GetTechSupportText, evNew, evOld);
        } while (ev != evOld);

      }
    }
    public delegate void CommitChangesEventHandler(object sender, CommitChangesEventArgs ea);
    /// <summary>
    /// This method can only change closeAfterCommitChanges from true to false. If the caller passes
    /// true, the args' CloseAfterCommitChanges decides the result. If the caller passes false, it
    /// stays false. With no handler, the method returns before touching it.
    /// </summary>
    public virtual void OnCommitChanges(ref bool closeAfterCommitChanges) {
      // Copying the field to a local means an unsubscribe on another thread cannot null the
      // delegate between the check and the call.
      CommitChangesEventHandler handler = _CommitChanges;
      if (handler == null) return;
      CommitChangesEventArgs ea = new CommitChangesEventArgs(this);
      try {
        handler(this, ea);
      } catch (Exception caughtException) {
        this.HandleException("CommitChanges", caughtException);
      } finally {
        // Runs in finally, so the args update storage even when a handler throws and the exception
        // has been logged.
        ea.UpdateStorage();
        if (closeAfterCommitChanges)
          closeAfterCommitChanges = ea.CloseAfterCommitChanges;
      }
    }
    public delegate void PreparePageEventHandler(object sender, OptionsPageStorageEventArgs ea);
    public virtual void OnPreparePage(string languageID) {
      // The language ID is stored before the handler check, so LanguageID reflects it even when
      // nobody handles PreparePage.
      _LanguageID = languageID;
      PreparePageEventHandler handler = _PreparePage;
      if (handler == null) return;
      OptionsPageStorageEventArgs ea = new OptionsPageStorageEventArgs(this);
      try {
        handler(this, ea);
      } catch (Exception caughtException) {
        this.HandleException("PreparePage", caughtException);
      } finally {
        ea.UpdateStorage();
      }
    }
    public delegate void CancelChangesEventHandler(object sender, OptionsPageStorageEventArgs ea);
    public virtual void OnCancelChanges() {
      CancelChangesEventHandler handler = _CancelChanges;
      if (handler == null) return;
      OptionsPageStorageEventArgs ea = new OptionsPageStorageEventArgs(this);
      try {
        handler(this, ea);
      } catch (Exception caughtException) {
        this.HandleException("CancelChanges", caughtException);
      } finally {
        // As in OnPreparePage, storage is updated in finally whether or not the handler throws.
        ea.UpdateStorage();
      }
    }
    public delegate void RestoreDefaultsEventHandler(object sender, OptionsPageEventArgs ea);
    /// <summary>
    /// These args carry no storage, so nothing is updated afterwards; a handler exception is only
    /// logged.
    /// </summary>
    public virtual void OnRestoreDefaults() {
      RestoreDefaultsEventHandler handler = _RestoreDefaults;
      if (handler == null) return;
      try {
        handler(this, new OptionsPageEventArgs(this));
      } catch (Exception caughtException) {
        this.HandleException("RestoreDefaults", caughtException);
      }
    }
    public delegate void ShowHintsEventHandler(object sender, ShowHintsEventArgs ea);
    public void OnShowHints(bool aHintsEnabled) {
      // Before ShowHints is raised, enables or disables every non-null instance field of the
      // runtime type, public or not, whose declared type is BubbleHintController. Private fields
      // declared only in base classes are not returned by GetFields here.
      FieldInfo[] fields = GetType().GetFields(BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic);
      foreach (FieldInfo field in fields) {
        // Exact type comparison: a field declared as a subclass or as another type is skipped.
        if (field.FieldType == typeof(Core.BubbleHints.BubbleHintController)) {
          Core.BubbleHints.BubbleHintController controller = field.GetValue(this) as Core.BubbleHints.BubbleHintController;
          if (controller != null)
            controller.Enabled = aHintsEnabled;
        }
      }
      if (this._ShowHints != null)
        try {
          ShowHintsEventArgs ea = new ShowHintsEventArgs(aHintsEnabled);
          this._ShowHints(this, ea);
        } catch (Exception caughtException) {
          this.HandleException("ShowHints", caughtException);
        }
    }
    public delegate void LanguageChangeEventHandler(object sender, LanguageChangedEventArgs ea);
    public void OnLanguageChange(string languageID) {
      // The old ID is captured before the overwrite so the handler receives both. For example,
      // moving from A to B passes B as the new ID and A as the old one. The new ID is stored even
      // when there are no handlers.
      string OldLanguageID = _LanguageID;
      _LanguageID = languageID;
      LanguageChangeEventHandler handler = this._LanguageChange;
      if (handler == null)
        return;
      try {
        LanguageChangedEventArgs ea = new LanguageChangedEventArgs(languageID, OldLanguageID);
        handler(this, ea);
      } catch (Exception caughtException) {
        this.HandleException("LanguageChange", caughtException);
      }
    }
    public delegate void CustomInitializationEventHandler(object sender, CustomInitializationEventArgs ea);
    public virtual void OnCustomInitialization(string initStr) {
      CustomInitializationEventHandler handler = this._CustomInitialization;
      if (handler == null)
        return;
      // Handler exceptions are not caught here, so they reach the caller instead of
      // HandleException.
      handler(this, new CustomInitializationEventArgs(initStr));
    }
    public delegate void GetTechSupportTextEventHandler(object sender, GetTechSupportTextEventArgs ea);
    public virtual StringCollection OnGetTechSupportText() {
      // The args are created before the handler check, so with no subscribers the Steps of a
      // freshly built GetTechSupportTextEventArgs is still returned.
      GetTechSupportTextEventArgs ea = new GetTechSupportTextEventArgs();
      GetTechSupportTextEventHandler handler = _GetTechSupportText;
      if (handler != null)
        handler(this, ea);
      return ea.Steps;
    }
    #endregion
  }
}
