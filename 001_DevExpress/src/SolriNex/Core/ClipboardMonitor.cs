/*
 * Watches the Windows clipboard and the IDE's cut and copy commands, and turns each clipboard
 * change into a ClipboardEntry. Command handlers record the last operation before the command
 * runs. Once the loaded event fires, a hidden native window joins the clipboard viewer chain, and
 * each draw or destroy message calls DoChange. DoChange builds an entry, raises ClipboardChanged
 * unless the lock count is above zero, and stores a clone as the last entry. Closing a document
 * detaches the stored entry from it.
 */
namespace DevExpress.SolriNex.Core {
  using System;
  using System.ComponentModel;
  using System.Runtime.CompilerServices;
  using System.Windows.Forms;
  using DevExpress.ZenmeRix.Interop;
  using DevExpress.SolriNex.Win32;
  using DevExpress.SolriNex.Diagnostics.Core;
  using DevExpress.SolriNex.StructuralParser;
  using DevExpress.SolriNex.Common;

  /// <summary>
  /// Lifecycle hooks with empty defaults; subclasses override what they need and must supply a
  /// Name.
  /// </summary>
  [EditorBrowsable(EditorBrowsableState.Never)]
  public abstract class Monitor {
    protected internal virtual void InitializeMonitor(InitializeCause cause) { }
    protected internal virtual void FinalizeMonitor(FinalizeCause cause) { }
    protected internal abstract string Name { get; }
  }

  sealed class ClipboardMonitor : Monitor {
    bool _Enabled = true;
    ClipboardMonitor.ClipboardWindow _Window;
    /// <summary>
    /// One args object is reused for every change: filled before the event is raised and cleared
    /// after it.
    /// </summary>
    ClipboardChangedEventArgs _ClipboardChangedArgs;
    /// <summary>
    /// A counter rather than a flag, so nested lock and unlock pairs balance; the event is
    /// suppressed while the count is above zero.
    /// </summary>
    int _ClipboardChangedEventLockCount;

    protected internal override void InitializeMonitor(InitializeCause cause) {
      EventNexus.CommandExecuting += new CommandExecutingEventHandler(ehCommandExecuting);
      EventNexus.ZenmeRixLoaded += new ZenmeRixLoadedEventHandler(ehZenmeRixLoaded);
      EventNexus.DocumentClosing += new DocumentEventHandler(ehDocumentClosing);
    }

    protected internal override void FinalizeMonitor(FinalizeCause cause) {
      EventNexus.CommandExecuting -= new CommandExecutingEventHandler(ehCommandExecuting);
      EventNexus.DocumentClosing -= new DocumentEventHandler(ehDocumentClosing);
      if (_Window != null) {
        _Window.Dispose();
        _Window = null;
      }
      _ClipboardChangedArgs = null;
    }

    bool IsCopyOperation(CommandEventArgs ea) {
      // Matches copy by a command ID inside either standard command group; the IDs are compared
      // exactly as given.
      return (ea.CommandGroup == VisualStudioCommands.CMDSETID_StandardCommandSet97 && ea.CommandID == 15) ||
             (ea.CommandGroup == VisualStudioCommands.CMDSETID_StandardCommandSet2K && ea.CommandID == 59);
    }

    bool IsCutOperation(CommandEventArgs ea) {
      return (ea.CommandGroup == VisualStudioCommands.CMDSETID_StandardCommandSet97 && ea.CommandID == 16) ||
             (ea.CommandGroup == VisualStudioCommands.CMDSETID_StandardCommandSet2K && (ea.CommandID == 58 || ea.CommandID == 61));
    }

    ClipboardChangedEventArgs ClipboardChangedArgs {
      get {
        if (_ClipboardChangedArgs == null)
          _ClipboardChangedArgs = new ClipboardChangedEventArgs();
        return _ClipboardChangedArgs;
      }
    }

    /// <summary>
    /// Runs before the command executes, so when the resulting clipboard change reaches DoChange,
    /// LastOperation already holds Copy or Cut.
    /// </summary>
    void ehCommandExecuting(CommandExecutingEventArgs ea) {
      if (IsCopyOperation(ea))
        SolriNex.Clipboard.SetLastOperation(ClipboardOperation.Copy);
      else if (IsCutOperation(ea))
        SolriNex.Clipboard.SetLastOperation(ClipboardOperation.Cut);
    }

    void ehZenmeRixLoaded(ZenmeRixLoadedEventArgs ea) {
      // Unsubscribes itself, so the window is created only once.
      EventNexus.ZenmeRixLoaded -= new ZenmeRixLoadedEventHandler(ehZenmeRixLoaded);
      // The first DoChange records whatever text is already on the clipboard as the last entry
      // without raising the event; the finally block restores the count even if window creation
      // throws.
      LockClipboardChangedEvent();
      try {
        _Window = new ClipboardWindow(this);
        _Window.Enabled = true;
        Log.SendMsg("ZenmeRix clipboard window: {0}", _Window.Handle);
        DoChange();
      } finally {
        UnlockClipboardChangedEvent();
      }
    }

    void ehDocumentClosing(DocumentEventArgs ea) {
      // Compared by reference, so only the stored entry's own document detaches it.
      if (SolriNex.Clipboard.LastEntry != null && SolriNex.Clipboard.LastEntry.Document == ea.Document)
        SolriNex.Clipboard.LastEntry.DocumentClosed();
    }

    void DoChange() {
      if (!Enabled)
        return;
      if (!SolriNex.Clipboard.HasText && !SolriNex.Clipboard.HasObject)
        return;
      try {
        // Disposing the entry at the end of the block releases its anchor; the clone passed to
        // SetLastEntry outlives it.
        using (ClipboardEntry entry = new ClipboardEntry(SolriNex.Clipboard.LastOperation)) {
          // Only changes made while the IDE is active keep the cut or copy recorded by
          // ehCommandExecuting.
          if (!entry.FromIDE)
            entry.SetLastOperation(ClipboardOperation.Unknown);

          if (!ClipboardChangedEventLocked) {
            ClipboardChangedArgs.SetValues(entry);
            EventNexus.OnClipboardChanged(ClipboardChangedArgs);
            ClipboardChangedArgs.ClearValues();
          }
          SolriNex.Clipboard.SetLastEntry(entry.Clone());
        }
      } catch(Exception ex) {
        Log.SendException(ex);
      }
    }

    internal void LockClipboardChangedEvent() { _ClipboardChangedEventLockCount++; }
    internal void UnlockClipboardChangedEvent() { _ClipboardChangedEventLockCount--; }
    internal bool ClipboardChangedEventLocked { get { return _ClipboardChangedEventLockCount > 0; } }
    public bool Enabled { get { return _Enabled; } set { _Enabled = value; } }

    protected internal override string Name { get { return "ClipboardMonitor"; } }

    #region ClipboardWindow nested class
    /// <summary>
    /// Clipboard viewer window: each viewer receives change messages and must pass them to the next
    /// viewer returned by SetClipboardViewer.
    /// </summary>
    class ClipboardWindow : NativeWindow, System.IDisposable {
      ClipboardMonitor _Monitor;
      bool _Enabled;
      bool _ProcessingChangeCBChain;
      HWND _NextWindow;

      public ClipboardWindow(ClipboardMonitor aMonitor) {
        _Monitor = aMonitor;
        CreateParams cp = new CreateParams();
        // Default CreateParams give a hidden window whose handle can receive the chain's messages.
        CreateHandle(cp);
      }
      ~ClipboardWindow() {
        Dispose();
      }
      public void Dispose() {
        // Leaving the chain first relinks the neighbours before the handle is destroyed.
        Enabled = false;
        DestroyHandle();
        GC.SuppressFinalize(this);
      }

      void ClipboardChanged() {
        _Monitor.DoChange();
      }
      void ForwardMessage(ref Message aMsg) {
        if (_NextWindow != HWND.Empty)
          _NextWindow.SendMessage((WindowMessage)aMsg.Msg, aMsg.WParam, aMsg.LParam);
      }
      /// <summary>
      /// The 200 ms timeout bounds the wait on the next viewer for this message.
      /// </summary>
      void ForwardMessageTimeout(ref Message aMsg) {
        if (_NextWindow != HWND.Empty)
          _NextWindow.SendMessageTimeout((WindowMessage)aMsg.Msg, aMsg.WParam, aMsg.LParam, 200);
      }

      protected override void WndProc(ref Message aMsg){
        switch (((WindowMessage)aMsg.Msg)) {
          case WindowMessage.DrawClipboard:
            ClipboardChanged();
            // Forwarded after handling, so later viewers in the chain are notified too.
            ForwardMessage(ref aMsg);
            break;
          // WParam is the viewer leaving the chain and LParam its successor. If the leaving viewer
          // is our next window we link past it; otherwise the message is passed along.
          case WindowMessage.ChangeCBChain:
            // Guard against a forwarded message coming back around the chain and re-entering this
            // handler.
            if (_ProcessingChangeCBChain) {
                Log.SendError("ClipboardWindow.WndProc/WM_CHANGECBCHAIN: Recursion detected.");
                break;
            }
            _ProcessingChangeCBChain = true;
            try {
                if (aMsg.WParam == _NextWindow) {
                    // Refuses to make this window its own successor, which would loop messages
                    // back to itself.
                    if (aMsg.LParam == this.Handle)
                        Log.SendError("ClipboardWindow.WndProc/WM_CHANGECBCHAIN: Attempted to set next window to ourselves.");
                    else {
                        _NextWindow = (HWND)aMsg.LParam;
                    }
                } else {
                    // Forward message if we don't know where it came from.
                    ForwardMessage(ref aMsg);
                }
            } finally {
                _ProcessingChangeCBChain = false;
            }

            break;
          case WindowMessage.DestroyClipboard:
            ClipboardChanged();
            ForwardMessageTimeout(ref aMsg);
            break;
          case WindowMessage.Destroy:
            // Leaves the chain when the handle is destroyed, so the neighbours are relinked.
            Enabled = false;
            break;
          default:
            base.WndProc(ref aMsg);
            break;
        }
      }

      public bool Enabled { 
        get {return _Enabled;} 
        set {
          // Returns early when the value is unchanged, so joining or leaving the chain happens
          // once per change of state.
          if (_Enabled == value) 
            return;
          _Enabled = value;
          if (_Enabled) 
            _NextWindow = NativeMethods.SetClipboardViewer(this);  // previous viewer becomes NextWindow
          else {
              try {
                NativeMethods.ChangeClipboardChain(this, _NextWindow);  // Restore viewer to original
              } catch(Exception ex) {
                Log.SendException("Exception thrown in call to ChangeClipboardChain...", ex);
              }
              // Cleared, so the forwarding methods send nothing after the window leaves the chain.
              _NextWindow = HWND.Empty;
          }
        }
      }
      public HWND NextWindow { get { return _NextWindow; } }
      new public IntPtr Handle { get { return base.Handle; } }
    }
    #endregion ClipboardWindow nested class
  }
}
