/*
 * Wraps Visual Studio window access for the rest of the program: it maps DTE windows to shell
 * window frames and view interfaces, reports the active window, document and window type, and
 * answers whether IntelliSense completion or tip windows are showing. Window.Object results are
 * cached per window in a dictionary that exists only between InitializeService and
 * FinalizeService, and any window creation or closing empties the whole cache. IntelliSense
 * queries go to IntellisenseEngine when one is set and otherwise fall back to the window handles
 * the hook monitor reports. CloseIntellisense works together with the CommandExecuted handler to
 * undo a line break that committing a completion may insert.
 */
using System;
using EnvDTE;
using Microsoft.VisualStudio;
using Microsoft.VisualStudio.TextManager.Interop;
using Microsoft.VisualStudio.Shell.Interop;
using DevExpress.SolriNex.Common;
using DevExpress.ZenmeRix.Interop;
using VisualStudioServices = DevExpress.ZenmeRix.Interop.VisualStudioServices;
using DevExpress.SolriNex.Interop;
using DevExpress.ZenmeRix.Win32;
using DevExpress.SolriNex.Diagnostics.Core;
using DevExpress.SolriNex.Win32;
using DevExpress.SolriNex.Win32.IDE;
using DevExpress.ZenmeRix.Platform.Drawing;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Threading;

namespace DevExpress.SolriNex.Core
{
  /// <summary>
  /// 	<para>
  /// 		Window management services.
  /// 	</para>
  /// </summary>
  public sealed class WindowsServices : Service
  {
    /// <summary>
    /// Set only through SetLastActiveType; this class never updates it on its own.
    /// </summary>
    private WindowType _LastActiveType;
    /// <summary>
    /// Set only through SetLastActive, so it holds whatever the caller last passed, including null.
    /// </summary>
    private Window _LastActive;

    internal WindowsServices()
    {
    }

    #region Initialize
    /// <summary>
    /// Creates the window-object cache before subscribing, because the WindowCreated and
    /// WindowClosing handlers call Clear on it and the cache helpers treat a null dictionary as "no
    /// cache".
    /// </summary>
    protected internal override void InitializeService(InitializeCause cause)
    {
      _StoredWindowObjects = new Dictionary<Window, object>();
      EventNexus.CommandExecuted += new CommandExecutedEventHandler(ehCommandExecuted);
      EventNexus.WindowCreated += new WindowHandler(ehWindowCreated);
      EventNexus.WindowClosing += new WindowHandler(ehWindowClosing);
    }

    /// <summary>
    /// Clears and nulls the cache, then unsubscribes. After this, lookups fall through to
    /// Window.Object and nothing is stored, because both helpers return early on a null dictionary.
    /// </summary>
    protected internal override void FinalizeService(FinalizeCause cause)
    {
      _StoredWindowObjects.Clear();
      _StoredWindowObjects = null;
      EventNexus.CommandExecuted -= new CommandExecutedEventHandler(ehCommandExecuted);
      EventNexus.WindowCreated -= new WindowHandler(ehWindowCreated);
      EventNexus.WindowClosing -= new WindowHandler(ehWindowClosing);
    }
    #endregion

    /// <summary>
    /// Static, so the engine assigned through any instance is the one every instance uses. When it
    /// is null, the IntelliSense members fall back to the hook monitor's visible window handles.
    /// </summary>
    private static IIntellisenseEngine _IntellisenseEngine;
    public IIntellisenseEngine IntellisenseEngine
    {
      get { return _IntellisenseEngine; }
      set { _IntellisenseEngine = value; }
    }

    protected internal override string Name
    {
      get { return "Windows"; }
    }

    #region Get object from a window
    private Dictionary<Window, object> _StoredWindowObjects;
    /// <summary>
    /// Returns null for a null window, when the cache does not exist or is empty, or when the
    /// window has no entry. TryGetValue leaves result null on a miss.
    /// </summary>
    private object GetStoredWindowObject(Window window)
    {
      if (window == null)
        return null;
      if (_StoredWindowObjects == null)
        return null;
      if (_StoredWindowObjects.Count == 0)
        return null;
      object result = null;
      _StoredWindowObjects.TryGetValue(window, out result);
      return result;
    }
    /// <summary>
    /// Does nothing for a null window, a null object or a missing dictionary, so null results are
    /// never cached and are fetched again on the next call. An existing entry for the same window
    /// is overwritten rather than duplicated.
    /// </summary>
    private void StoreObjectInDictionary(Window window, object windowObject)
    {
      if (window == null)
        return;
      if (_StoredWindowObjects == null)
        return;
      if (windowObject == null)
        return;
      if (_StoredWindowObjects.ContainsKey(window))
        _StoredWindowObjects[window] = windowObject;
      else
        _StoredWindowObjects.Add(window, windowObject);
    }
    /// <summary>
    /// Empties the whole cache, not only this window's entry, so every window's object is fetched
    /// again after any window is created.
    /// </summary>
    private void ehWindowCreated(Window window)
    {
      _StoredWindowObjects.Clear();
    }
    /// <summary>
    /// As with creation, any closing window drops all cached objects, so no stale entry outlives a
    /// closed window.
    /// </summary>
    private void ehWindowClosing(Window window)
    {
      _StoredWindowObjects.Clear();
    }
    #endregion

    #region Intellisense Related...
    /// <summary>
    /// True only while CloseIntellisense runs Edit.BreakLine, and its finally block resets it. The
    /// handler below therefore acts only on a BreakLine command event raised before that call
    /// returns.
    /// </summary>
    private bool _ClosingIntellisense = false;
    /// <summary>
    /// Caret position captured just before the line break, used both to detect a line change and to
    /// restore the caret.
    /// </summary>
    private DevExpress.SolriNex.StructuralParser.SourcePoint _OldPoint;
    private void ehCommandExecuted(CommandExecutedEventArgs ea)
    {
      if (!_ClosingIntellisense)
        return;
      if (ea.CommandName == "Edit.BreakLine")
      {        
        DevExpress.SolriNex.StructuralParser.SourcePoint point = SolriNex.Caret.SourcePoint;
        if (_OldPoint.Line != point.Line)
        {
          // With the undo-caret-movements setting on, two undo steps are executed. Otherwise one
          // undo is followed by an explicit move of the caret back to the saved point.
          if (SolriNex.VSSettings.UndoCaretMovements)
          {
            SolriNex.Command.Execute("Edit.Undo");
            SolriNex.Command.Execute("Edit.Undo");
          }
          else
          {
            SolriNex.Command.Execute("Edit.Undo");
            SolriNex.Caret.MoveTo(_OldPoint);
          }
        }
      }
    }

    /// <summary>
    /// Matches the SendOrPostCallback signature so it can be posted. The state argument is ignored.
    /// </summary>
    private void ExecuteCompleteWord(object state)
    {
      SolriNex.Command.Execute("Edit.CompleteWord");      
    }
    #endregion

    #region View/Window Helper Methods
    /// <summary>
    /// Resolves the view's frame, then queries that frame for an IVsCodeWindow interface pointer
    /// and converts it to the managed interface. Returns null when no frame can be obtained.
    /// </summary>
    public IVsCodeWindow GetCodeWindowFromView(IVsTextView view)
    {
      IVsWindowFrame frame = GetWindowFrameFromView(view);
      if (frame == null)
        return null;
      Guid guid = typeof(IVsCodeWindow).GUID;
      IntPtr codeWindowPtr;
      frame.QueryViewInterface(ref guid, out codeWindowPtr);
      return MarshalEx.GetObjectForIUnknownAndRelease<IVsCodeWindow>(codeWindowPtr);
    }

    /// <summary>
    /// Asks the view, through IVsTextViewEx, for its window frame. Returns null when the call
    /// reports a failed HRESULT or the result is not an IVsWindowFrame.
    /// </summary>
    internal IVsWindowFrame GetWindowFrameFromView(IVsTextView view)
    {
      IVsTextViewEx ex = view as IVsTextViewEx;
      object frameObj;
      int hr = ex.GetWindowFrame(out frameObj);
      if (HResult.Failed(hr)) return null;
      return frameObj as IVsWindowFrame;
    }

    /// <summary>
    /// Same query pattern as GetCodeWindowFromView, but asks the frame for its IVsToolboxUser
    /// interface.
    /// </summary>
    internal IVsToolboxUser GetToolboxUser(IVsWindowFrame frame)
    {
      Guid guid = typeof(IVsToolboxUser).GUID;
      IntPtr userPtr;
      frame.QueryViewInterface(ref guid, out userPtr);
      return MarshalEx.GetObjectForIUnknownAndRelease<IVsToolboxUser>(userPtr);
    }

    internal IVsToolboxUser GetToolboxUser(IVsTextView view)
    {
      IVsWindowFrame frame = GetWindowFrameFromView(view);
      if (frame == null)
        return null;
      return GetToolboxUser(frame);
    }

    /// <summary>
    /// Looks up a tool window frame by GUID through the shell's FindToolWindow. The GUID is copied
    /// into a local because the call takes it by ref.
    /// </summary>
    internal IVsWindowFrame GetWindowFrameFromGuid(Guid guid)
    {
      IVsWindowFrame frame;
      Guid _guid = guid;
      VisualStudioServices.VsUIShell.FindToolWindow(
        0x01000000u,
        ref _guid,
        out frame);
      return frame;
    }

    /// <summary>
    /// Returns null for a null window or a null or empty ObjectKind. Any other ObjectKind is parsed
    /// with the Guid constructor, which throws FormatException if it is not in a GUID format.
    /// </summary>
    internal IVsWindowFrame GetWindowFrameFromWindow(Window window)
    {
      if (window == null)
        return null;
      if (window.ObjectKind == null)
        return null;
      if (window.ObjectKind == String.Empty)
        return null;
      return GetWindowFrameFromGuid(new Guid(window.ObjectKind));
    }

    /// <summary>
    /// Reads the frame's DTE window object property. Returns null when the property does not hold
    /// an EnvDTE.Window.
    /// </summary>
    internal Window GetWindowFromWindowFrame(IVsWindowFrame frame)
    {
      if (frame == null)
        return null;
      object windowValue;
      frame.GetProperty((int)__VSFPROPID.VSFPROPID_ExtWindowObject, out windowValue);
      return windowValue as Window;
    }

    internal EnvDTE.Document GetDocumentFromWindow(Window window)
    {
      if (window == null)
        return null;
      return window.Document;
    }

    /// <summary>
    /// Checks the cache first, then reads Window.Object and caches it when non-null. Any exception,
    /// including one from a COM call on the window, yields null instead of propagating.
    /// </summary>
    internal object GetObjectFromWindow(Window window)
    {
      try
      {
        if (window == null)
          return null;
        object lReturnValue = GetStoredWindowObject(window);
        if (lReturnValue != null)
          return lReturnValue;
        lReturnValue = window.Object;
        if (lReturnValue != null)
          StoreObjectInDictionary(window, lReturnValue);
        return lReturnValue;
      }
      catch
      {
        return null;
      }
    }

    /// <summary>
    /// Null both when the window has no object and when its object is not an HTMLWindow.
    /// </summary>
    internal HTMLWindow GetHtmlWindowFromWindow(Window window)
    {
      return GetObjectFromWindow(window) as HTMLWindow;
    }

    internal void SetLastActive(Window aLastActiveWindow)
    {
      _LastActive = aLastActiveWindow;
    }

    internal void SetLastActiveType(WindowType aLastActiveType)
    {
      _LastActiveType = aLastActiveType;
    }

    #region Active Window
    /// <summary>
    /// Asks the selection monitor for its current window frame element, which may be a tool window
    /// as well as a document. Returns null if the value is not an IVsWindowFrame.
    /// </summary>
    internal IVsWindowFrame ActiveWindowFrame
    {
      get
      {
        object windowValue;
        VisualStudioServices.VsShellMonitorSelection.GetCurrentElementValue(
          (uint)VSConstants.VSSELELEMID.SEID_WindowFrame, 
          out windowValue);
        return windowValue as IVsWindowFrame;
      }
    }

    /// <summary>
    /// Same as ActiveWindowFrame but reads the current document frame element, so it tracks the
    /// active document rather than whatever window has focus.
    /// </summary>
    internal IVsWindowFrame ActiveDocumentFrame
    {
      get
      {
        object windowValue;
        VisualStudioServices.VsShellMonitorSelection.GetCurrentElementValue(
          (uint)VSConstants.VSSELELEMID.SEID_DocumentFrame, 
          out windowValue);
        return windowValue as IVsWindowFrame;
      }
    }

    public Window Active
    {
      get { return GetWindowFromWindowFrame(ActiveWindowFrame); }
    }

    public Window ActiveDocument
    {
      get { return GetWindowFromWindowFrame(ActiveDocumentFrame); }
    }

    /// <summary>
    /// Uses the DTE application's ActiveWindow rather than the shell frame that Active uses. A null
    /// active window maps to WindowType.Unknown.
    /// </summary>
    public WindowType ActiveType
    {
      get
      {
        Window window = SolriNex.ApplicationObject.ActiveWindow;
        if (window != null)
          return ConvertWindowType(window.Type);
        return WindowType.Unknown;
      }
    }
    #endregion

    /// <summary>
    /// Takes the last handle the hook monitor reports. Example: with three visible completion panes
    /// it returns handles[2]. With none it returns HWND.Empty.
    /// </summary>
    public HWND CompletorPaneHandle
    {
      get
      {
        IntPtr[] handles = SolriNex.HookMonitor.GetVisibleCompletorPanes();
        if (handles.Length == 0)
          return HWND.Empty;
        return (HWND)handles[handles.Length - 1];
      }
    }

    /// <summary>
    /// Checked in order: no tip window gives Empty, a set engine supplies the rectangle, and
    /// otherwise the rectangle is computed from the tip window's screen rectangle. Its top-left
    /// corner is converted to client coordinates of the active GDI text view and its size is kept.
    /// A missing text view collection or a non-GDI view gives Empty, and any exception in the
    /// conversion also gives Empty.
    /// </summary>
    public Rect ActiveTipWindowRect
    {
      get
      {
        if (!IsTipWindowActive)
          return Rect.Empty;

        if (IntellisenseEngine != null)
          return IntellisenseEngine.ActiveTipWindowRect;

        if (SolriNex.TextViews == null)
          return Rect.Empty;
        IGdiTextView view = SolriNex.TextViews.Active as IGdiTextView;
        if (view == null)
          return Rect.Empty;
        try
        {
          RECT tipWindowRect = NativeMethods.GetWindowRect(SolriNex.Windows.TipWindowHandle);
          POINT clientLocation = new POINT(tipWindowRect.Left, tipWindowRect.Top);
          clientLocation = clientLocation.ScreenToClient(view);
          tipWindowRect = new RECT(clientLocation, tipWindowRect.Size);
          return Rect.ConvertFrom(tipWindowRect.ToRectangle());
        }
        catch
        {
          return Rect.Empty;
        }
      }
    }
    public WindowType LastActiveType
    {
      get { return _LastActiveType; }
    }
    public Window LastActive
    {
      get { return _LastActive; }
    }

    /// <summary>
    /// Without an engine, IntelliSense counts as active whenever at least one completion pane is
    /// visible.
    /// </summary>
    public bool IsIntellisenseActive
    {
      get 
      {
        if (IntellisenseEngine != null)
          return IntellisenseEngine.IsIntellisenseActive;
        return SolriNex.HookMonitor.GetVisibleCompletorPanes().Length > 0;
      }
    }

    /// <summary>
    /// Does nothing when no engine is set, so committing then has no effect.
    /// </summary>
    private void CommitCompletionSession()
    {
      if (IntellisenseEngine != null)
        IntellisenseEngine.CommitCompletionSession();
    }

    public bool IsTipWindowActive
    {
      get 
      {
        if (IntellisenseEngine != null)
          return IntellisenseEngine.IsTipWindowActive;
        return SolriNex.HookMonitor.GetVisibleTipWindows().Length > 0;
      }
    }

    /// <summary>
    /// Like CompletorPaneHandle, returns the last visible tip window handle, or HWND.Empty when
    /// none is visible. ActiveTipWindowRect relies on this handle.
    /// </summary>
    public HWND TipWindowHandle
    {
      get
      {
        IntPtr[] handles = SolriNex.HookMonitor.GetVisibleTipWindows();
        if (handles.Length == 0)
          return HWND.Empty;
        return (HWND)handles[handles.Length - 1];
      }
    }
    /// <summary>
    /// Wraps each handle the hook monitor reports in an HWND, in the same order, as a new array on
    /// every read.
    /// </summary>
    public HWND[] VisibleTipWindows
    {
      get
      {
        return Array.ConvertAll(
          SolriNex.HookMonitor.GetVisibleTipWindows(),
          handle => new HWND(handle));
      }
    }

    /// <summary>
    /// Looks up the window by a fixed object-kind string and casts its Object to ToolBox. The cast
    /// throws if the object is not a ToolBox, and the lookup's own failure propagates because this
    /// does not go through Get.
    /// </summary>
    public ToolBox Toolbox 
    {
      get
      {
        return (ToolBox)SolriNex.ApplicationObject.Windows.Item("{B1E99781-AB81-11D0-B683-00AA00A3EE26}").Object; 
      }
    }

    [Obsolete("Use SolriNex.Windows.CloseIntellisense")]
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void ForceCloseIntellisense(bool insertSelectedWord)
    {
      CloseIntellisense(insertSelectedWord);
    }

    /// <summary>
    /// Any exception from the DTE Windows.Item lookup is logged with the requested kind string and
    /// turned into null. Every GetWindow and ShowWindow overload goes through here.
    /// </summary>
    private Window Get(string windowObjectKindGuid)
    {
      try
      {
        return SolriNex.ApplicationObject.Windows.Item(windowObjectKindGuid);
      }
      catch (System.Exception ex)
      {
        Log.SendException(String.Format("Exception raised while trying to get window, {0}", windowObjectKindGuid), ex);
        return null;
      }
    }

    private void Activate(string windowObjectKindGuid)
    {
      Window window = Get(windowObjectKindGuid);
      if (window != null)
        window.Activate();
    }

    /// <summary>
    /// Returns at once when IntelliSense is not active. To insert the selection, a GDI text view
    /// gets Edit.BreakLine, whose unwanted new line ehCommandExecuted undoes using _OldPoint. Other
    /// views commit through the engine. Without insertion, the active view's IntelliSense is
    /// closed, and nothing happens if no view is active.
    /// </summary>
    public void CloseIntellisense(bool insertSelectedWord)
    {
      if (!IsIntellisenseActive)
        return;
      if (insertSelectedWord)
      {
        // Must be set before _OldPoint is read and the command runs, so the handler sees a
        // consistent saved point while the flag is true.
        _ClosingIntellisense = true;
        try
        {
          _OldPoint = SolriNex.Caret.SourcePoint;
          TextView textView = SolriNex.TextViews.Active;
          if (textView is IGdiTextView)
          {
            SolriNex.Command.Execute("Edit.BreakLine");
          }
          else
          {
            CommitCompletionSession();
          }
        }
        finally
        {
          _ClosingIntellisense = false;
        }
      }
      else
      {
        TextView textView = SolriNex.TextViews.Active;
        if (textView == null)
          return;
        textView.Intellisense.Close();
      }
    }

    /// <summary>
    /// Maps each DTE window type to the same-named WindowType. Any value not listed maps to
    /// WindowType.Unknown instead of throwing.
    /// </summary>
    public WindowType ConvertWindowType(vsWindowType windowType)
    {
      vsWindowType value = windowType;
      switch (value)
      {
        case vsWindowType.vsWindowTypeAutos:
          return WindowType.Autos;

        case vsWindowType.vsWindowTypeBrowser:
          return WindowType.Browser;

        case vsWindowType.vsWindowTypeCallStack:
          return WindowType.CallStack;

        case vsWindowType.vsWindowTypeCodeWindow:
          return WindowType.CodeWindow;

        case vsWindowType.vsWindowTypeColorPalette:
          return WindowType.ColorPalette;

        case vsWindowType.vsWindowTypeDesigner:
          return WindowType.Designer;

        case vsWindowType.vsWindowTypeDocument:
          return WindowType.Document;

        case vsWindowType.vsWindowTypeDocumentOutline:
          return WindowType.DocumentOutline;

        case vsWindowType.vsWindowTypeFind:
          return WindowType.Find;

        case vsWindowType.vsWindowTypeFindReplace:
          return WindowType.FindReplace;

        case vsWindowType.vsWindowTypeImmediate:
          return WindowType.Immediate;

        case vsWindowType.vsWindowTypeLinkedWindowFrame:
          return WindowType.LinkedWindowFrame;

        case vsWindowType.vsWindowTypeLocals:
          return WindowType.Locals;

        case vsWindowType.vsWindowTypeMainWindow:
          return WindowType.MainWindow;

        case vsWindowType.vsWindowTypeOutput:
          return WindowType.Output;

        case vsWindowType.vsWindowTypePreview:
          return WindowType.Preview;

        case vsWindowType.vsWindowTypeProperties:
          return WindowType.Properties;

        case vsWindowType.vsWindowTypeRunningDocuments:
          return WindowType.RunningDocuments;

        case vsWindowType.vsWindowTypeSolutionExplorer:
          return WindowType.SolutionExplorer;

        case vsWindowType.vsWindowTypeTaskList:
          return WindowType.TaskList;

        case vsWindowType.vsWindowTypeThreads:
          return WindowType.Threads;

        case vsWindowType.vsWindowTypeToolbox:
          return WindowType.Toolbox;

        case vsWindowType.vsWindowTypeToolWindow:
          return WindowType.ToolWindow;

        case vsWindowType.vsWindowTypeWatch:
          return WindowType.Watch;

      }
      return WindowType.Unknown;
    }

    /// <summary>
    /// Inverse of the other overload. WindowType.Unknown and any other unlisted value fall through
    /// to the exception, so callers must filter Unknown first.
    /// </summary>
    public vsWindowType ConvertWindowType(WindowType windowType)
    {
      WindowType value = windowType;
      switch (value)
      {
        case WindowType.Autos:
          return vsWindowType.vsWindowTypeAutos;

        case WindowType.Browser:
          return vsWindowType.vsWindowTypeBrowser;

        case WindowType.CallStack:
          return vsWindowType.vsWindowTypeCallStack;

        case WindowType.CodeWindow:
          return vsWindowType.vsWindowTypeCodeWindow;

        case WindowType.ColorPalette:
          return vsWindowType.vsWindowTypeColorPalette;

        case WindowType.Designer:
          return vsWindowType.vsWindowTypeDesigner;

        case WindowType.Document:
          return vsWindowType.vsWindowTypeDocument;

        case WindowType.DocumentOutline:
          return vsWindowType.vsWindowTypeDocumentOutline;

        case WindowType.Find:
          return vsWindowType.vsWindowTypeFind;

        case WindowType.FindReplace:
          return vsWindowType.vsWindowTypeFindReplace;

        case WindowType.Immediate:
          return vsWindowType.vsWindowTypeImmediate;

        case WindowType.LinkedWindowFrame:
          return vsWindowType.vsWindowTypeLinkedWindowFrame;

        case WindowType.Locals:
          return vsWindowType.vsWindowTypeLocals;

        case WindowType.MainWindow:
          return vsWindowType.vsWindowTypeMainWindow;

        case WindowType.Output:
          return vsWindowType.vsWindowTypeOutput;

        case WindowType.Preview:
          return vsWindowType.vsWindowTypePreview;

        case WindowType.Properties:
          return vsWindowType.vsWindowTypeProperties;

        case WindowType.RunningDocuments:
          return vsWindowType.vsWindowTypeRunningDocuments;

        case WindowType.SolutionExplorer:
          return vsWindowType.vsWindowTypeSolutionExplorer;

        case WindowType.TaskList:
          return vsWindowType.vsWindowTypeTaskList;

        case WindowType.Threads:
          return vsWindowType.vsWindowTypeThreads;

        case WindowType.Toolbox:
          return vsWindowType.vsWindowTypeToolbox;

        case WindowType.ToolWindow:
          return vsWindowType.vsWindowTypeToolWindow;

        case WindowType.Watch:
          return vsWindowType.vsWindowTypeWatch;

      }
      throw new ZenmeRixException("Cannot convert WindowType.Unknown to a vsWindowType enum.");
    }

    /// <summary>
    /// When the calling thread has a synchronization context, the completion command is posted and
    /// runs later on that context, after this method returns. Without one, it runs immediately on
    /// the calling thread.
    /// </summary>
    public void DisplayIntellisense()
    {
      var syncContext = SynchronizationContext.Current;
      if (syncContext == null)
        ExecuteCompleteWord(null);
      else
        syncContext.Post(new SendOrPostCallback(ExecuteCompleteWord), null);
    }

    /// <summary>
    /// Cancels the selection only when a tip window is visible, so the command never runs when no
    /// tip window is showing.
    /// </summary>
    public void ForceCloseTipWindow()
    {
      if (!IsTipWindowActive)
        return;
      SolriNex.Command.Execute("Selection.Cancel");
    }

    public Window GetWindow(string guid)
    {
      return Get(guid);
    }

    /// <summary>
    /// The "B" format gives the braced, hyphenated GUID form that Get passes to the DTE Windows
    /// lookup. The Type overload uses the same format on the type's GUID attribute.
    /// </summary>
    public Window GetWindow(Guid guid)
    {
      return Get(guid.ToString("B"));
    }

    public Window GetWindow(Type type)
    {
      return Get(type.GUID.ToString("B"));
    }

    /// <summary>
    /// A window counts as a code window only when its object is an EnvDTE.TextWindow. A null or
    /// failed object lookup gives false.
    /// </summary>
    public bool IsCodeWindow(Window window)
    {
      object windowObject = GetObjectFromWindow(window);
      if (windowObject == null)
        return false;
      return (windowObject is TextWindow);
    }

    /// <summary>
    /// Uses reflection on the object's runtime type to test for the IDesignerHost interface by full
    /// name, rather than a direct type check.
    /// </summary>
    public bool IsDesigner(Window window)
    {
      object windowObject = GetObjectFromWindow(window);
      if (windowObject == null)
        return false;
      return windowObject.GetType().
        GetInterface(typeof(IDesignerHost).FullName) != null;
    }

    public bool IsHTMLWindow(Window window)
    {
      return GetHtmlWindowFromWindow(window) != null;
    }

    /// <summary>
    /// True only for an HTML window currently on its source tab. IsHTMLDesigner tests for the
    /// design tab in the same way.
    /// </summary>
    public bool IsHTMLCodeWindow(Window window)
    {
      HTMLWindow htmlWindow = GetHtmlWindowFromWindow(window);
      if (htmlWindow == null)
        return false;
      return htmlWindow.CurrentTab == vsHTMLTabs.vsHTMLTabsSource;
    }

    public bool IsHTMLDesigner(Window window)
    {
      HTMLWindow htmlWindow = GetHtmlWindowFromWindow(window);
      if (htmlWindow == null)
        return false;
      return htmlWindow.CurrentTab == vsHTMLTabs.vsHTMLTabsDesign;
    }

    /// <summary>
    /// Returns null when the lookup fails, which Get has already logged. A hidden window is made
    /// visible first, and every found window is then activated.
    /// </summary>
    public Window ShowWindow(string guid)
    {
      Window window = Get(guid);
      if (window == null)
        return null;
      if (!window.Visible)
        window.Visible = true;
      window.Activate();
      return window;
    }

    public Window ShowWindow(Guid guid)
    {
      return ShowWindow(guid.ToString("B"));
    }

    public Window ShowWindow(Type type)
    {
      return ShowWindow(type.GUID.ToString("B"));
    }

    public void ShowStartPage()
    {
      // Visual Studio 2005 and later use the View.StartPage command, and earlier versions use
      // Help.ShowStartPage.
      if (SolriNex.VSSettings.VersionAtLeast(VisualStudioVersion.VS2005))
        SolriNex.Command.Execute("View.StartPage");
      else
        SolriNex.Command.Execute("Help.ShowStartPage");
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    [Obsolete("Use SolriNex.IDE.IsMenuActive")]
    public bool IsMenuActive
    {
      get { return SolriNex.IDEMonitor.IsMenuActive; }
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    [Obsolete("Use SolriNex.Windows.VisibleTipWindows")]
    public HwndCollection TipWindowCollection
    {
      // Builds a new collection from the current visible tip window handles on every read, so
      // changes to it are not reflected anywhere else.
      get
      {
        HwndCollection result = new HwndCollection();
        foreach (IntPtr handle in SolriNex.HookMonitor.GetVisibleTipWindows())
          result.Add((HWND)handle);
        return result;
      }
    }
  }
  #endregion
}
