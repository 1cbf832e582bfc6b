/*
 * Hooks the IDE's undo and redo commands and offers helpers over a text document's OLE undo
 * manager. Command handlers catch the undo and redo ids from two command sets; before the command
 * runs they record the top description (and any marker), raise an executing event that can cancel
 * it, and afterwards raise the executed event with the same captured values. BeginUpdate and
 * EndUpdate nest calls over one application-level undo context through a stack of booleans.
 * Markers are no-op undo units with an increasing cookie, found again by walking the undoable
 * units. Description-based undo and redo scan the manager's enumerators, and every pointer taken
 * is released.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Runtime.InteropServices;
using DevExpress.SolriNex.Interop.OLE;
using DevExpress.SolriNex.Interop.OLE.Helpers;
using DevExpress.SolriNex.Diagnostics.Core;
using DevExpress.ZenmeRix.Interop;
using DevExpress.ZenmeRix.Win32;
using Microsoft.VisualStudio.Shell.Interop;
using Microsoft.VisualStudio.OLE.Interop;
using COMTypes = System.Runtime.InteropServices.ComTypes;
using EnvDTE;
using DevExpress.ZenmeRix.TextBuffers;
using DevExpress.ZenmeRix.Undo;
using DxIOleUndoManager = DevExpress.SolriNex.Interop.OLE.IOleUndoManager;
using IEnumOleUndoUnits = DevExpress.SolriNex.Interop.OLE.IEnumOleUndoUnits;
using UASFLAGS = DevExpress.SolriNex.Interop.OLE.UASFLAGS;
using IOleUndoManager = Microsoft.VisualStudio.OLE.Interop.IOleUndoManager;
using IOleUndoUnit = Microsoft.VisualStudio.OLE.Interop.IOleUndoUnit;
using IOleParentUndoUnit = Microsoft.VisualStudio.OLE.Interop.IOleParentUndoUnit;
namespace DevExpress.SolriNex.Core
{
  /// <summary>
  /// Service that turns undo and redo commands into events and wraps undo-context, marker and
  /// undo-stack operations; InitializeService must run before BeginUpdate or EndUpdate, because
  /// they use the stack created there.
  /// </summary>
  public sealed class UndoServices : Service
  {
    /// <summary>
    /// Command ids checked only within CMDSETID_StandardCommandSet2K; each NOMOVE id is handled
    /// exactly like its plain counterpart.
    /// </summary>
    private const int ECMD_UNDO = 71;
    private const int ECMD_UNDONOMOVE = 72;
    private const int ECMD_REDO = 73;
    private const int ECMD_REDONOMOVE = 74;

    /// <summary>
    /// One entry per BeginUpdate that got past its IsOpen check: true when a context was already
    /// open, false when this service opened it, so EndUpdate knows which pop must close it.
    /// </summary>
    private Stack _UndoContextIsOpen;
    /// <summary>
    /// True from RedoExecuting until RedoExecuted, including when a subscriber cancelled the
    /// command.
    /// </summary>
    private bool _IsRedoing;
    private bool _IsUndoing;
    /// <summary>
    /// Event argument objects are created once, lazily, and reused for every raise; ClearValues
    /// runs after each raise so no values carry over.
    /// </summary>
    private RedoExecutedEventArgs _RedoExecutedArgs;
    private RedoExecutingEventArgs _RedoExecutingArgs;
    private UndoExecutedEventArgs _UndoExecutedArgs;
    private UndoExecutingEventArgs _UndoExecutingArgs;
    /// <summary>
    /// Captured before the command runs, because once the undo or redo has happened the manager's
    /// last description names a different unit.
    /// </summary>
    private string _LastDescription;
    /// <summary>
    /// Set in UndoExecuting only when the top undoable unit is a marker, and reset to null after
    /// the executed event.
    /// </summary>
    private IUndoMarker _LastUndoMarker;
    /// <summary>
    /// Incremented before each use, so the first marker gets the cookie int.MinValue + 1 and later
    /// ones count up from there.
    /// </summary>
    private int _LastUndoMarkerCookie = int.MinValue;

    internal UndoServices()
    {
    }

    protected internal override void InitializeService(InitializeCause cause)
    {
      _UndoContextIsOpen = new Stack();
      EventNexus.CommandExecuting += new CommandExecutingEventHandler(ehCommandExecuting);
      EventNexus.CommandExecuted += new CommandExecutedEventHandler(ehCommandExecuted);
    }

    /// <summary>
    /// Removing a newly built delegate detaches the earlier one, because delegates compare equal by
    /// target and method; after this the stack is null until InitializeService runs again.
    /// </summary>
    protected internal override void FinalizeService(FinalizeCause cause)
    {
      EventNexus.CommandExecuting -= new CommandExecutingEventHandler(ehCommandExecuting);
      EventNexus.CommandExecuted -= new CommandExecutedEventHandler(ehCommandExecuted);
      _UndoContextIsOpen.Clear();
      _UndoContextIsOpen = null;
      _UndoExecutedArgs = null;
      _UndoExecutingArgs = null;
      _LastDescription = null;
    }

    protected internal override string Name { get { return "UndoStack"; } }

    #region Event Handlers

    /// <summary>
    /// Maps the undo and redo ids of both command sets to one pair of handlers; CancelDefault is
    /// set only when a subscriber set Cancel in the executing event, so the IDE skips its own undo
    /// or redo.
    /// </summary>
    private void ehCommandExecuting(CommandExecutingEventArgs ea)
    {
      if (ea.CommandGroup == VisualStudioCommands.CMDSETID_StandardCommandSet97)
      {
        switch (ea.CommandID)
        {
          case VisualStudioCommands.cmdidUndo:
          case VisualStudioCommands.cmdidMultiLevelUndo:
            if (UndoExecuting())
              ea.CancelDefault = true;
            break;

          case VisualStudioCommands.cmdidRedo:
          case VisualStudioCommands.cmdidMultiLevelRedo:
            if (RedoExecuting())
              ea.CancelDefault = true;
            break;
        }
      }
      else if (ea.CommandGroup == VisualStudioCommands.CMDSETID_StandardCommandSet2K)
      {
        switch (ea.CommandID)
        {
          case ECMD_UNDO:
          case ECMD_UNDONOMOVE:
            if (UndoExecuting())
              ea.CancelDefault = true;
            break;

          case ECMD_REDO:
          case ECMD_REDONOMOVE:
            if (RedoExecuting())
              ea.CancelDefault = true;
            break;
        }
      }
    }

    /// <summary>
    /// Runs after the command and raises the matching executed event; it has no cancel check of its
    /// own.
    /// </summary>
    private void ehCommandExecuted(CommandExecutedEventArgs ea)
    {
      if (ea.CommandGroup == VisualStudioCommands.CMDSETID_StandardCommandSet97)
      {
        switch (ea.CommandID)
        {
          case VisualStudioCommands.cmdidUndo:
          case VisualStudioCommands.cmdidMultiLevelUndo:
            UndoExecuted();
            break;

          case VisualStudioCommands.cmdidRedo:
          case VisualStudioCommands.cmdidMultiLevelRedo:
            RedoExecuted();
            break;
        }
      }
      else if (ea.CommandGroup == VisualStudioCommands.CMDSETID_StandardCommandSet2K)
      {
        switch (ea.CommandID)
        {
          case ECMD_UNDO:
          case ECMD_UNDONOMOVE:
            UndoExecuted();
            break;

          case ECMD_REDO:
          case ECMD_REDONOMOVE:
            RedoExecuted();
            break;
        }
      }
    }

    /// <summary>
    /// Clears the redo flag before raising, so subscribers already see IsRedoing false, and reports
    /// the description captured in RedoExecuting.
    /// </summary>
    public void RedoExecuted()
    {
      _IsRedoing = false;
      RedoExecutedArgs.SetValues(_LastDescription);
      EventNexus.OnRedoExecuted(RedoExecutedArgs);
      RedoExecutedArgs.ClearValues();
    }

    /// <summary>
    /// Reads the active manager's last redo description before the redo happens, raises the
    /// cancelable event, and returns the subscriber's Cancel value to the command handler.
    /// </summary>
    private bool RedoExecuting()
    {
      _LastDescription = LastRedoDescription;
      RedoExecutingArgs.SetValues(_LastDescription);
      EventNexus.OnRedoExecuting(RedoExecutingArgs);
      bool cancel = RedoExecutingArgs.Cancel;
      RedoExecutingArgs.ClearValues();
      _IsRedoing = true;
      return cancel;
    }

    /// <summary>
    /// Uses the description and marker captured in UndoExecuting, because the unit they describe
    /// has just been undone.
    /// </summary>
    private void UndoExecuted()
    {
      _IsUndoing = false;
      // The executed event carries the description, and the marker cookie when there is a marker.
      if (_LastUndoMarker == null)
        UndoExecutedArgs.SetValues(_LastDescription);
      else
        UndoExecutedArgs.SetValues(_LastDescription, true, _LastUndoMarker.Cookie);
      EventNexus.OnUndoExecuted(UndoExecutedArgs);
      UndoExecutedArgs.ClearValues();
      _LastUndoMarker = null;
    }

    /// <summary>
    /// The cast gives a marker only when the object behind the top undoable unit itself implements
    /// IUndoMarker; in every other case the events carry the description alone.
    /// </summary>
    private bool UndoExecuting()
    {
      _LastDescription = LastUndoDescription;
      _LastUndoMarker = GetLastUndoUnit() as IUndoMarker;

      if (_LastUndoMarker == null)
        UndoExecutingArgs.SetValues(_LastDescription);
      else
        UndoExecutingArgs.SetValues(_LastDescription, true, _LastUndoMarker.Cookie);

      EventNexus.OnUndoExecuting(UndoExecutingArgs);
      bool cancel = UndoExecutingArgs.Cancel;
      UndoExecutingArgs.ClearValues();
      _IsUndoing = true;
      return cancel;
    }

    #endregion // Event Handlers

    #region Private functions

    /// <summary>
    /// Asks the enumerator for exactly one element and returns true only when one was fetched; the
    /// pointer handed back holds a reference that the caller must release.
    /// </summary>
    private bool GetNextUndoUnit(IEnumOleUndoUnits unitEnum, out IntPtr unit)
    {
      unit = IntPtr.Zero;
      uint retrievedCount;
      IntPtr[] ptr = new IntPtr[1];
      unitEnum.Next(1, ptr, out retrievedCount);
      if (retrievedCount == 1)
      {
        unit = ptr[0];
        return true;
      }
      return false;
    }

    /// <summary>
    /// Scans on from the enumerator's current position and compares descriptions with ordinary
    /// string equality, so the match is exact and case-sensitive; a pointer that does not match is
    /// released, and the first match comes back with its reference still held for the caller to
    /// release.
    /// </summary>
    private IntPtr FindByDescription(IEnumOleUndoUnits unitEnum, string description)
    {
      IntPtr unit;
      while (GetNextUndoUnit(unitEnum, out unit))
      {
        if (unit != IntPtr.Zero)
        {
          string unitDescription;
          IOleUndoUnit undoUnit = Marshal.GetObjectForIUnknown(unit) as IOleUndoUnit;
          undoUnit.GetDescription(out unitDescription);
          if (unitDescription != description)
            Marshal.Release(unit);
          else
            return unit;
        }
      }
      return IntPtr.Zero;
    }

    /// <summary>
    /// Collects descriptions in the order the enumerator yields them; the finally block releases
    /// each pointer even when GetDescription throws.
    /// </summary>
    private string[] GetDescriptions(IEnumOleUndoUnits unitEnum)
    {
      ArrayList result = new ArrayList();
      IntPtr unit;
      while (GetNextUndoUnit(unitEnum, out unit))
      {
        if (unit != IntPtr.Zero)
        {
          int retval = 0;
          string description;
          try
          {
            IOleUndoUnit undoUnit = Marshal.GetObjectForIUnknown(unit) as IOleUndoUnit;
            undoUnit.GetDescription(out description);
          }
          finally
          {
            Marshal.Release(unit);
          }
          if (!HResult.Failed(retval))
            result.Add(description);
        }
      }
      string[] descriptions = new string[result.Count];
      result.CopyTo(descriptions);
      return descriptions;
    }

    /// <summary>
    /// Follows IUndoUnitObject.Owner back to its wrapper, so units with no such owner, or with an
    /// owner that is not a marker, give false.
    /// </summary>
    private bool CheckUndoMarker(IOleUndoUnit undoUnit, int cookie)
    {
      IUndoUnitObject cruUndoUnit = undoUnit as IUndoUnitObject;
      if (cruUndoUnit == null)
        return false;
      IUndoMarker undoMarker = cruUndoUnit.Owner as IUndoMarker;
      if (undoMarker == null)
        return false;
      return undoMarker.Cookie == cookie;
    }

    /// <summary>
    /// The cookie is unique for this service instance and goes with the marker into its
    /// constructor.
    /// </summary>
    private UndoMarker CreateUndoMarker(string description)
    {
      _LastUndoMarkerCookie++;
      if (_LastUndoMarkerCookie > int.MaxValue)
        _LastUndoMarkerCookie = int.MinValue + 1;
      return new UndoMarker(description, _LastUndoMarkerCookie);
    }

    /// <summary>
    /// Walks the undoable units and returns the first one whose owner is a marker with this cookie;
    /// non-matching pointers are released, and the returned one still holds a reference.
    /// </summary>
    private IntPtr FindUndoMarker(DxIOleUndoManager manager, int cookie)
    {
      IEnumOleUndoUnits units;
      if (manager.EnumUndoable(out units) != HResult.S_OK)
        return IntPtr.Zero;

      IntPtr unit;
      while (GetNextUndoUnit(units, out unit))
      {
        if (unit == IntPtr.Zero) continue;
        IOleUndoUnit undoUnit = Marshal.GetObjectForIUnknown(unit) as IOleUndoUnit;
        if (!CheckUndoMarker(undoUnit, cookie))
          Marshal.Release(unit);
        else
          return unit;
      }
      return IntPtr.Zero;
    }

    /// <summary>
    /// Returns the first unit the undoable enumerator yields, or null when there is no extended
    /// manager, the enumeration returns non-zero, or the stack is empty; the raw pointer is
    /// released once the runtime wrapper holds its own reference.
    /// </summary>
    private IOleUndoUnit GetLastUndoUnit()
    {
      DxIOleUndoManager manager = DxUndoManager;
      if (manager == null)
        return null;

      IEnumOleUndoUnits unitEnum;
      int retval = manager.EnumUndoable(out unitEnum);
      if (retval != 0)
        return null;
      IntPtr unit;
      GetNextUndoUnit(unitEnum, out unit);
      if (unit == IntPtr.Zero)
        return null;
      IOleUndoUnit undoUnit = Marshal.GetObjectForIUnknown(unit) as IOleUndoUnit;
      Marshal.Release(unit);
      return undoUnit;
    }

    /// <summary>
    /// Does nothing, without error, when either argument is null or the unit's UnitObject is not an
    /// IOleUndoUnit.
    /// </summary>
    private void AddUnit(IOleUndoManager undoManager, IUndoUnit unit)
    {
      if ((undoManager == null) || (unit == null))
        return;
      IOleUndoUnit undoUnit = unit.UnitObject as IOleUndoUnit;
      if (undoUnit != null)
        undoManager.Add(undoUnit);
    }
    /// <summary>
    /// Resolves the unit's description and delegates to the description-based UndoTo, so it undoes
    /// to the first unit with an equal description, which need not be this unit.
    /// </summary>
    private bool UndoTo(IOleUndoUnit unit)
    {
      return UndoTo(SolriNex.Documents.ActiveTextDocument, unit);
    }
    private bool UndoTo(TextDocument textDoc, IOleUndoUnit unit)
    {
      if (unit == null)
        throw new ArgumentNullException("unit");

      string description;
      unit.GetDescription(out description);
      return UndoTo(textDoc, description);
    }
    /// <summary>
    /// Throws on a null document, so public overloads that pass the active document throw
    /// ArgumentNullException when no text document is active.
    /// </summary>
    private IOleUndoManager GetUndoManager(TextDocument textDoc)
    {
      if (textDoc == null)
        throw new ArgumentNullException("textDoc");
      return textDoc.UndoManager;
    }

    #endregion Private functions

    #region Properties

    private RedoExecutedEventArgs RedoExecutedArgs
    {
      get
      {
        if (_RedoExecutedArgs == null)
          _RedoExecutedArgs = new RedoExecutedEventArgs();
        return _RedoExecutedArgs;
      }
    }

    private RedoExecutingEventArgs RedoExecutingArgs
    {
      get
      {
        if (_RedoExecutingArgs == null)
          _RedoExecutingArgs = new RedoExecutingEventArgs();
        return _RedoExecutingArgs;
      }
    }

    private UndoExecutedEventArgs UndoExecutedArgs
    {
      get
      {
        if (_UndoExecutedArgs == null)
          _UndoExecutedArgs = new UndoExecutedEventArgs();
        return _UndoExecutedArgs;
      }
    }

    private UndoExecutingEventArgs UndoExecutingArgs
    {
      get
      {
        if (_UndoExecutingArgs == null)
          _UndoExecutingArgs = new UndoExecutingEventArgs();
        return _UndoExecutingArgs;
      }
    }

    /// <summary>
    /// Returns null, instead of throwing, when no text document is active; the description
    /// properties and IsValidUndoManager rely on this.
    /// </summary>
    private IOleUndoManager ActiveUndoManager
    {
      get
      {
        TextDocument textDoc = SolriNex.Documents.ActiveTextDocument;
        if (textDoc == null)
          return null;

        return GetUndoManager(textDoc);
      }
    }

    /// <summary>
    /// Null when the active manager does not implement the extended interface, which supplies
    /// EnumUndoable, EnumRedoable, UndoTo and RedoTo.
    /// </summary>
    private DxIOleUndoManager DxUndoManager
    {
      get { return ActiveUndoManager as DxIOleUndoManager; }
    }

    #endregion Properties

    #region Public functions

    /// <summary>
    /// Marks the application's open undo context as aborted; it does not touch the nesting stack.
    /// </summary>
    public void Abort()
    {
      SolriNex.ApplicationObject.UndoContext.SetAborted();
    }

    public void BeginUpdate(string actionDescription)
    {
      BeginUpdate(actionDescription, false);
    }
    /// <summary>
    /// Only the outermost call opens the context. For example, Begin, Begin, End, End pushes false,
    /// then true; the first End pops true and leaves the context open, and the second pops false
    /// and closes it. If Open throws, the exception is logged and nothing is pushed.
    /// </summary>
    public void BeginUpdate(string actionDescription, bool strictStackLinkage)
    {
      if (SolriNex.ApplicationObject.UndoContext.IsOpen)
      {
        _UndoContextIsOpen.Push(true);
        return;
      }

      try
      {
        _UndoContextIsOpen.Clear();
        SolriNex.ApplicationObject.UndoContext.Open(actionDescription, strictStackLinkage);
        _UndoContextIsOpen.Push(false);
      }
      catch (Exception ex)
      {
        Log.SendException(ex);
      }
    }

    /// <summary>
    /// Closes only for an entry this service opened and only while the context is still open; the
    /// stack is cleared after closing, so leftover entries are dropped, and an EndUpdate on an
    /// empty stack does nothing.
    /// </summary>
    public void EndUpdate()
    {
      if (_UndoContextIsOpen.Count > 0)
      {
        bool couldOpen = !(bool)_UndoContextIsOpen.Pop();
        if (couldOpen && SolriNex.ApplicationObject.UndoContext.IsOpen)
        {
          SolriNex.ApplicationObject.UndoContext.Close();
          _UndoContextIsOpen.Clear();
        }
      }
    }

    /// <summary>
    /// Runs the Edit.Undo command, so the command handlers above raise the executing and executed
    /// events as for a user undo.
    /// </summary>
    public void Undo()
    {
      SolriNex.Command.Execute("Edit.Undo");
    }

    public void Redo()
    {
      SolriNex.Command.Execute("Edit.Redo");
    }

    /// <summary>
    /// Returns the cookie for RollbackToMarker and MarkerIsLast; Add inserts nothing while the
    /// manager reports a parent opening or closing, yet the cookie is still returned and no search
    /// will find that marker.
    /// </summary>
    public int InsertMarker(TextDocument textDoc, string description)
    {
      if (description == null)
        throw new ArgumentNullException("description");
      UndoMarker marker = CreateUndoMarker(description);
      Add(textDoc, marker);
      return marker.Cookie;
    }
    public int InsertMarker(string description)
    {
      return InsertMarker(SolriNex.Documents.ActiveTextDocument, description);
    }

    /// <summary>
    /// Searches redoable units for the first exact description match and redoes up to it; the
    /// result is false when there is no extended manager, the enumeration fails, no unit matches,
    /// or RedoTo returns a failing HRESULT.
    /// </summary>
    public bool RedoTo(TextDocument textDoc, string description)
    {
      if (description == null)
        throw new ArgumentNullException("description");

      DxIOleUndoManager manager = GetUndoManager(textDoc) as DxIOleUndoManager;
      if (manager == null)
        return false;
      IEnumOleUndoUnits units;
      if (HResult.Failed(manager.EnumRedoable(out units)))
        return false;

      IntPtr unit = FindByDescription(units, description);
      if (unit == IntPtr.Zero)
        return false;
      try
      {
        return HResult.Succeeded(manager.RedoTo(unit));
      }
      finally
      {
        Marshal.Release(unit);
      }
    }
    public bool RedoTo(string description)
    {
      return RedoTo(SolriNex.Documents.ActiveTextDocument, description);
    }
    public void RollbackToMarker(int cookie)
    {
      RollbackToMarker(SolriNex.Documents.ActiveTextDocument, cookie);
    }
    /// <summary>
    /// Undoes every unit down to and including the marker with this cookie; an unknown cookie
    /// returns quietly, and a failing UndoTo is only logged.
    /// </summary>
    public void RollbackToMarker(TextDocument textDoc, int cookie)
    {
      DxIOleUndoManager manager = GetUndoManager(textDoc) as DxIOleUndoManager;
      if (manager == null)
        return;

      IntPtr unit = FindUndoMarker(manager, cookie);
      if (unit == IntPtr.Zero)
        return;
      try
      {
        if (!HResult.Succeeded(manager.UndoTo(unit)))
          Log.SendError("Can't RollbackToMarker!");
      }
      finally
      {
        Marshal.Release(unit);
      }
    }

    /// <summary>
    /// Reads the text buffer's own undo manager, not the OLE one, and returns the object behind its
    /// last action, or null when the document is not a buffer or has no actions.
    /// </summary>
    private object GetLastUndoObject(TextDocument textDoc)
    {
      ITextBuffer textBuffer = textDoc as ITextBuffer;
      if (textBuffer == null)
        return null;
      IUndoRedoAction lastUndoAction = textBuffer.UndoManager.LastUndoAction;
      if (lastUndoAction == null)
        return null;
      return lastUndoAction.Object;
    }

    private object GetMarkerUndoObject(TextDocument textDoc, int cookie)
    {
      DxIOleUndoManager manager = GetUndoManager(textDoc) as DxIOleUndoManager;
      if (manager == null)
        return null;

      // The reference from FindUndoMarker is released here; the runtime wrapper is returned
      // for comparison.
      IntPtr unit = FindUndoMarker(manager, cookie);
      if (unit == IntPtr.Zero)
        return null;
      object markerObject = Marshal.GetObjectForIUnknown(unit);
      Marshal.Release(unit);
      return markerObject;
    }
    /// <summary>
    /// Compares by reference the object behind the buffer's last undo action with the runtime
    /// wrapper of the marker's COM unit; when the marker is missing the result is false even if
    /// both sides are null.
    /// </summary>
    public bool MarkerIsLast(TextDocument textDoc, int cookie)
    {
      object lastUndoObject = GetLastUndoObject(textDoc);
      object editorObject = GetMarkerUndoObject(textDoc, cookie);

      return (editorObject != null) && (lastUndoObject == editorObject);
    }

    /// <summary>
    /// Takes the first undoable unit whose description matches exactly and undoes it together with
    /// every unit above it; failure modes match RedoTo.
    /// </summary>
    public bool UndoTo(TextDocument textDoc, string description)
    {
      if (description == null)
        throw new ArgumentNullException("description");

      DxIOleUndoManager manager = GetUndoManager(textDoc) as DxIOleUndoManager;
      if (manager == null)
        return false;

      IEnumOleUndoUnits units;
      int retVal = manager.EnumUndoable(out units);
      if (retVal != 0)
        return false;
      IntPtr unit = FindByDescription(units, description);
      if (unit == IntPtr.Zero)
        return false;
      try
      {
        return HResult.Succeeded(manager.UndoTo(unit));
      }
      finally
      {
        Marshal.Release(unit);
      }
    }
    public bool UndoTo(string description)
    {
      return UndoTo(SolriNex.Documents.ActiveTextDocument, description);
    }
    /// <summary>
    /// Unlike the search methods, a null document gives an empty array instead of an exception; a
    /// manager without the extended interface or a failing enumeration also gives an empty array.
    /// </summary>
    public string[] GetUndoDescriptions(TextDocument textDoc)
    {
      if (textDoc == null)
        return new string[0];

      DxIOleUndoManager manager = GetUndoManager(textDoc) as DxIOleUndoManager;
      if (manager == null)
        return new string[0];

      IEnumOleUndoUnits units;
      int retval = manager.EnumUndoable(out units);
      if (HResult.Failed(retval))
        return new string[0];
      return GetDescriptions(units);
    }
    public string[] GetUndoDescriptions()
    {
      return GetUndoDescriptions(SolriNex.Documents.ActiveTextDocument);
    }
    /// <summary>
    /// Same rules as GetUndoDescriptions, read from the redoable units.
    /// </summary>
    public string[] GetRedoDescriptions(TextDocument textDoc)
    {
      if (textDoc == null)
        return new string[0];

      DxIOleUndoManager manager = GetUndoManager(textDoc) as DxIOleUndoManager;
      if (manager == null)
        return new string[0];

      IEnumOleUndoUnits units;
      int retval = manager.EnumRedoable(out units);
      if (HResult.Failed(retval))
        return new string[0];
      return GetDescriptions(units);
    }
    public string[] GetRedoDescriptions()
    {
      return GetRedoDescriptions(SolriNex.Documents.ActiveTextDocument);
    }

    #endregion Public functions

    #region Public properties

    /// <summary>
    /// True from RedoExecuting until RedoExecuted.
    /// </summary>
    public bool IsRedoing
    {
      get
      {
        return _IsRedoing;
      }
    }

    /// <summary>
    /// True from UndoExecuting until UndoExecuted.
    /// </summary>
    public bool IsUndoing
    {
      get
      {
        return _IsUndoing;
      }
    }

    /// <summary>
    /// Empty when no text document is active or the manager call throws; otherwise whatever the
    /// manager reports for the top redoable unit.
    /// </summary>
    public String LastRedoDescription
    {
      get
      {
        IOleUndoManager manager = ActiveUndoManager;
        if (manager == null)
          return String.Empty;

        try
        {
          string description;
          manager.GetLastRedoDescription(out description);
          return description;
        }
        catch
        {
          return String.Empty;
        }
      }
    }

    /// <summary>
    /// Same fallback as LastRedoDescription, read from the top undoable unit.
    /// </summary>
    public String LastUndoDescription
    {
      get
      {
        IOleUndoManager manager = ActiveUndoManager;
        if (manager == null)
          return String.Empty;

        try
        {
          string description;
          manager.GetLastUndoDescription(out description);
          return description;
        }
        catch
        {
          return String.Empty;
        }
      }
    }

    /// <summary>
    /// True when a text document is active and has an undo manager.
    /// </summary>
    public bool IsValidUndoManager
    {
      get
      {
        return (ActiveUndoManager != null); 
      }
    }

    #endregion Public properties

    [Obsolete("Use TextDocument.NewCompoundAction(string).")]
    [EditorBrowsable(EditorBrowsableState.Never)]
    public ParentUndoUnit OpenParentUnit(string actionDescription)
    {
      // Returns the new unit when it was opened, otherwise null.
      ParentUndoUnit unit = new ParentUndoUnit(actionDescription);
      return OpenParentUnit(unit) ? unit : null;
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    [Obsolete("Use TextDocument.NewCompoundAction(string, bool).")]
    public ParentUndoUnit OpenParentUnit(string actionDescription, bool saveSelection)
    {
      ParentUndoUnit unit = new ParentUndoUnit(actionDescription);
      return OpenParentUnit(unit, saveSelection) ? unit : null;
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    [Obsolete("Do not use.")]
    public bool OpenParentUnit(IParentUndoUnit parentUnit)
    {
      return OpenParentUnit(parentUnit, false);
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    [Obsolete("Do not use.")]
    public bool OpenParentUnit(IParentUndoUnit parentUnit, bool saveSelection)
    {
      if (parentUnit == null)
        throw new ArgumentNullException("parentUnit");

      TextDocument textDoc = SolriNex.Documents.ActiveTextDocument;
      if (textDoc == null)
        return false;
      IOleUndoManager manager = GetUndoManager(textDoc);
      if (manager == null)
        return false;
      UInt32 flags;
      int retval = manager.GetOpenParentState(out flags);
      UASFLAGS stateFlags = (UASFLAGS)flags;
      // In C#, & binds tighter than |, so this tests flags & (CLOSING | OPENING); when
      // GetOpenParentState fails the test is false and the operation goes ahead.
      bool openParentState = HResult.Succeeded(retval) && ((stateFlags & UASFLAGS.UAS_CLOSING | stateFlags & UASFLAGS.UAS_OPENING) != 0);
      // Do not open the parent
      if (openParentState)
        return false;
      try
      {
        IOleParentUndoUnit undoUnit = parentUnit.UnitObject as IOleParentUndoUnit;
        if (undoUnit == null)
          return false;
        manager.Open(undoUnit);
      }
      catch (Exception ex)
      {
        Log.SendException("There was a problem opening an IOleParentUndoUnit on the active undo manager.", ex);
        return false;
      }
      if (saveSelection)
      {
        AddUnit(manager, new SaveSelectionUndoUnit(textDoc));
      }
      return true;
    }

    [Obsolete("Do not use.")]
    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool CloseParentUnit(IParentUndoUnit parentUnit)
    {
      return CloseParentUnit(parentUnit, true, false);
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    [Obsolete("Do not use.")]
    public bool CloseParentUnit(IParentUndoUnit parentUnit, bool commit)
    {
      return CloseParentUnit(parentUnit, commit, false);
    }
    [Obsolete("Do not use.")]
    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool CloseParentUnit(IParentUndoUnit parentUnit, bool commit, bool saveSelection)
    {
      if (parentUnit == null)
        throw new ArgumentNullException("parentUnit");

      TextDocument textDoc = SolriNex.Documents.ActiveTextDocument;
      if (textDoc == null)
        return false;
      IOleUndoManager manager = GetUndoManager(textDoc);
      if (manager == null)
        return false;
      UASFLAGS stateFlags;
      UInt32 flags;
      int retval = manager.GetOpenParentState(out flags);
      stateFlags = (UASFLAGS)flags;
      bool openParentState = HResult.Succeeded(retval) && ((stateFlags & UASFLAGS.UAS_CLOSING | stateFlags & UASFLAGS.UAS_OPENING) != 0);
      // Do not close the parent
      if (openParentState)
        return false;

      if (saveSelection)
      {
        AddUnit(manager, new SaveSelectionUndoUnit(textDoc));
      }

      int doCommit = commit ? 1 : 0;
      IOleParentUndoUnit undoUnit = parentUnit.UnitObject as IOleParentUndoUnit;
      if (undoUnit == null)
        return false;
      retval = manager.Close(undoUnit, doCommit);
      if (HResult.Failed(retval))
      {
        Log.SendWarning("There was a problem closing an IOleParentUndoUnit on the active undo manager. HRESULT returned: 0x{0}", retval.ToString("X8"));
        return false;
      }
      return true;
    }
    [Obsolete("Do not use.")]
    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool CommitParentUnit(IParentUndoUnit parentUnit)
    {
      return CloseParentUnit(parentUnit, true, false);
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    [Obsolete("Do not use.")]
    public bool CommitParentUnit(IParentUndoUnit parentUnit, bool saveSelection)
    {
      return CloseParentUnit(parentUnit, true, saveSelection);
    }
    [Obsolete("Do not use.")]
    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool DiscardParentUnit(IParentUndoUnit parentUnit)
    {
      // Goes through the two-argument overload with commit false, which closes the parent without
      // committing it.
      return CloseParentUnit(parentUnit, false);
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public void Add(TextDocument textDoc, IUndoUnit unit)
    {
      if (unit == null)
        throw new ArgumentNullException("unit");

      IOleUndoManager manager = GetUndoManager(textDoc);
      if (manager == null)
        return;
      UInt32 flags;
      int retval = manager.GetOpenParentState(out flags);
      UASFLAGS stateFlags = (UASFLAGS)flags;
      bool openParentState = HResult.Succeeded(retval) && ((stateFlags & UASFLAGS.UAS_CLOSING | stateFlags & UASFLAGS.UAS_OPENING) != 0);
      // Do not add change to the undo manager
      if (openParentState)
        return;
      try
      {
        AddUnit(manager, unit);
      }
      catch (Exception ex)
      {
        Log.SendException("Exception inside IOleUndoManager.Add.", ex);
      }
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void Add(IUndoUnit unit)
    {
      TextDocument textDoc = SolriNex.Documents.ActiveTextDocument;
      Add(textDoc, unit);
    }

    [Obsolete("Do not use.")]
    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool RedoTo(TextDocument textDoc, IUndoUnit unit)
    {
      if (unit == null)
        throw new ArgumentNullException("unit");
      IOleUndoUnit undoUnit = unit.UnitObject as IOleUndoUnit;
      if (undoUnit == null)
        return false;
      string description;
      undoUnit.GetDescription(out description);
      return RedoTo(textDoc, description);
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    [Obsolete("Do not use.")]
    public bool RedoTo(IUndoUnit unit)
    {
      return RedoTo(SolriNex.Documents.ActiveTextDocument, unit);
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    [Obsolete("Do not use.")]
    public bool UndoTo(TextDocument textDoc, IUndoUnit unit)
    {
      if (unit == null)
        throw new ArgumentNullException("unit");
      IOleUndoUnit undoUnit = unit.UnitObject as IOleUndoUnit;
      return UndoTo(textDoc, undoUnit);
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    [Obsolete("Do not use.")]
    public bool UndoTo(IUndoUnit unit)
    {
      return UndoTo(SolriNex.Documents.ActiveTextDocument, unit);
    }
    [Obsolete("Do not use.")]
    [EditorBrowsable(EditorBrowsableState.Never)]
    public IUndoUnit FindRedoByDescription(TextDocument textDoc, string description)
    {
      if (description == null)
        throw new ArgumentNullException("description");

      DxIOleUndoManager manager = GetUndoManager(textDoc) as DxIOleUndoManager;
      if (manager == null)
        return null;

      IEnumOleUndoUnits units;
      int retVal = manager.EnumRedoable(out units);
      if (retVal != 0)
        return null;

      IntPtr unit = FindByDescription(units, description);
      if (unit == IntPtr.Zero)
        return null;
      IUndoUnitObject undoUnitObject = Marshal.GetObjectForIUnknown(unit) as IUndoUnitObject;
      Marshal.Release(unit);
      if (undoUnitObject != null)
        return undoUnitObject.Owner;
      return null;
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    [Obsolete("Do not use.")]
    public IUndoUnit FindRedoByDescription(string description)
    {
      return FindRedoByDescription(SolriNex.Documents.ActiveTextDocument, description);
    }
    [Obsolete("Do not use.")]
    [EditorBrowsable(EditorBrowsableState.Never)]
    public IUndoUnit FindUndoByDescription(TextDocument textDoc, string description)
    {
      if (description == null)
        throw new ArgumentNullException("description");

      DxIOleUndoManager manager = GetUndoManager(textDoc) as DxIOleUndoManager;
      if (manager == null)
        return null;

      IEnumOleUndoUnits units;
      int retVal = manager.EnumUndoable(out units);
      if (retVal != 0)
        return null;
      IntPtr unit = FindByDescription(units, description);
      if (unit == IntPtr.Zero)
        return null;
      IUndoUnitObject undoUnitObject = Marshal.GetObjectForIUnknown(unit) as IUndoUnitObject;
      Marshal.Release(unit);
      if (undoUnitObject != null)
        return undoUnitObject.Owner;
      return null;
    }
    [Obsolete("Do not use.")]
    [EditorBrowsable(EditorBrowsableState.Never)]
    public IUndoUnit FindUndoByDescription(string description)
    {
      return FindUndoByDescription(SolriNex.Documents.ActiveTextDocument, description);
    }

    /// <summary>
    /// Undo unit whose Execute does nothing and whose ReverseUnit is null; it carries a description
    /// and the cookie used to find it again.
    /// </summary>
    private class UndoMarker : UndoUnit, IUndoMarker
    {
      public UndoMarker(string description, int cookie)
      {
        _Description = description;
        _Cookie = cookie;
      }

      protected override void Execute()
      {
      }

      protected override UndoUnit ReverseUnit()
      {
        return null;
      }

      private string _Description;
      protected override string Description { get { return _Description; } }

      private int _Cookie;
      public int Cookie { get { return _Cookie; } }
    }

    /// <summary>
    /// Lets marker detection work by a simple cast, both on a unit object and on an IUndoUnitObject
    /// owner.
    /// </summary>
    private interface IUndoMarker
    {
      int Cookie { get; }
    }
  }
}
