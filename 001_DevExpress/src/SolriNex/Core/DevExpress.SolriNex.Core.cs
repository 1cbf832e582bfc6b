/*
 * Publishes the add-in's notifications as static events of one partial class: text-buffer edits,
 * undo and redo steps, solution builds, load and unload, parse-cache updates, solution file and
 * folder changes, menus, smart tags, commands and code analysis. Every event accessor passes its
 * delegate, with a key, to AddHandler or RemoveHandler. Each On method raises by passing that same
 * key and its args to FireHandler, so a subscriber and its raiser are linked only by the key
 * value. The two command events also call EnsureVSEventGroup before registering. The
 * text-buffer-changing raiser suspends the idle timer while it dispatches.
 */
using System;
using System.ComponentModel;
using System.Resources;
using System.Windows.Forms;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.StructuralParser.Cache;
using DevExpress.SolriNex.VSCore;
using DevExpress.SolriNex.VSCore.CommandBars;
using DevExpress.ZenmeRix.Interop;
using DevExpress.ZenmeRix.Platform;
using DevExpress.ZenmeRix.Task;
using DevExpress.ZenmeRix.TextBuffers;
using DevExpress.ZenmeRix.TextBuffers.Interop;
using DevExpress.ZenmeRix.Undo;
using Microsoft.VisualStudio;
using Microsoft.VisualStudio.Shell;
using Microsoft.VisualStudio.Shell.Interop;
using Microsoft.VisualStudio.TextManager.Interop;

namespace DevExpress.SolriNex.Core
{
    public static partial class EventNexus
    {
        /// <summary>
        /// No event in this class keeps a delegate field. Each accessor stores or drops the handler
        /// in the shared table under its key, and a raiser reaches only the handlers listed under
        /// that same key. This event, FileChanged, the Decorate events and ModalDialogActivated use
        /// EventKey keys; the rest use SolriNexEventKey. A handler therefore runs only when the
        /// event is raised through its own key set.
        /// </summary>
        public static event EventHandler FarCacheInSync
        {
            add { AddHandler(EventKey.FarCacheInSync, value); }
            remove { RemoveHandler(EventKey.FarCacheInSync, value); }
        }

        public static event FileChangedEventHandler FileChanged
        {
            add { AddHandler(EventKey.FileChanged, value); }
            remove { RemoveHandler(EventKey.FileChanged, value); }
        }

        /// <summary>
        /// The three smart-tag events use separate keys. A SmartTagShowing subscriber is not called
        /// when the tag or its menu hides, so each phase needs its own subscription.
        /// </summary>
        public static event SmartTagShowingEventHandler SmartTagShowing
        {
            add { AddHandler(SolriNexEventKey.SmartTagShowing, value); }
            remove { RemoveHandler(SolriNexEventKey.SmartTagShowing, value); }
        }

        public static event SmartTagHidingEventHandler SmartTagHiding
        {
            add { AddHandler(SolriNexEventKey.SmartTagHiding, value); }
            remove { RemoveHandler(SolriNexEventKey.SmartTagHiding, value); }
        }

        public static event SmartTagMenuHidingEventHandler SmartTagMenuHiding
        {
            add { AddHandler(SolriNexEventKey.SmartTagMenuHiding, value); }
            remove { RemoveHandler(SolriNexEventKey.SmartTagMenuHiding, value); }
        }

        /// <summary>
        /// SolutionParsed and ProjectParsed are distinct keys. A handler on one is not called for
        /// the other, so code that needs both the whole-solution and the per-project notification
        /// must subscribe to both.
        /// </summary>
        public static event EventHandler SolutionParsed
        {
            add { AddHandler(SolriNexEventKey.SolutionParsed, value); }
            remove { RemoveHandler(SolriNexEventKey.SolutionParsed, value); }
        }
        public static event ProjectParsedEventHandler ProjectParsed
        {
            add { AddHandler(SolriNexEventKey.ProjectParsed, value); }
            remove { RemoveHandler(SolriNexEventKey.ProjectParsed, value); }
        }

        /// <summary>
        /// EditorBrowsable(Never) only hides the member from IntelliSense. The event stays public,
        /// and any code can still subscribe or unsubscribe through it.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static event AccessibleEventHandler MenuShown
        {
            add { AddHandler(SolriNexEventKey.MenuShown, value); }
            remove { RemoveHandler(SolriNexEventKey.MenuShown, value); }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static event AccessibleEventHandler MenuHidden
        {
            add { AddHandler(SolriNexEventKey.MenuHidden, value); }
            remove { RemoveHandler(SolriNexEventKey.MenuHidden, value); }
        }

        /// <summary>
        /// MenuShown and MenuHidden share AccessibleEventHandler, while MenuItemFocused takes
        /// AccessibleChildEventHandler. A single method therefore cannot be attached to all three
        /// menu events.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static event AccessibleChildEventHandler MenuItemFocused
        {
            add { AddHandler(SolriNexEventKey.MenuItemFocused, value); }
            remove { RemoveHandler(SolriNexEventKey.MenuItemFocused, value); }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static event KeyPressedEventHandler PreFilterKeyPressedEvent
        {
            add { AddHandler(SolriNexEventKey.PreFilterKeyPressedEvent, value); }
            remove { RemoveHandler(SolriNexEventKey.PreFilterKeyPressedEvent, value); }
        }

        /// <summary>
        /// BeforeCheckRefactoringAvailability and AfterCheckRefactoringAvailability are separate
        /// keys. A pair of handlers that bracket the check must subscribe to both, and unsubscribe
        /// from both, or one side of the pair is left attached.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static event EventHandler BeforeCheckRefactoringAvailability
        {
            add { AddHandler(SolriNexEventKey.BeforeCheckRefactoringAvailability, value); }
            remove { RemoveHandler(SolriNexEventKey.BeforeCheckRefactoringAvailability, value); }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static event EventHandler AfterCheckRefactoringAvailability
        {
            add { AddHandler(SolriNexEventKey.AfterCheckRefactoringAvailability, value); }
            remove { RemoveHandler(SolriNexEventKey.AfterCheckRefactoringAvailability, value); }
        }

        /// <summary>
        /// LanguageOptionsChanged and SetNewOptionPage each have their own delegate type and key.
        /// Neither is tied to ActiveLanguageChanged, which has its own key and raiser further down.
        /// </summary>
        public static event LanguageOptionsChangedEventHandler LanguageOptionsChanged
        {
            add { AddHandler(SolriNexEventKey.LanguageOptionsChanged, value); }
            remove { RemoveHandler(SolriNexEventKey.LanguageOptionsChanged, value); }
        }

        public static event SetNewOptionPageEventHandler SetNewOptionPage
        {
            add { AddHandler(SolriNexEventKey.SetNewOptionPage, value); }
            remove { RemoveHandler(SolriNexEventKey.SetNewOptionPage, value); }
        }

        /// <summary>
        /// The add accessor calls EnsureVSEventGroup(VSEventGroup.Command) before AddHandler and
        /// also passes the group to AddHandler. The command group is therefore set up before the
        /// handler is stored; reversing the two calls would store the handler before that setup
        /// runs.
        /// </summary>
        public static event CommandExecutingEventHandler CommandExecuting
        {
            add
            {
                EnsureVSEventGroup(VSEventGroup.Command);
                AddHandler(SolriNexEventKey.CommandExecuting, VSEventGroup.Command, value);
            }
            remove
            {
                // Removal also calls EnsureVSEventGroup first but uses the RemoveHandler overload
                // without a group. The handler is matched only by key and delegate.
                EnsureVSEventGroup(VSEventGroup.Command);
                RemoveHandler(SolriNexEventKey.CommandExecuting, value);
            }
        }

        /// <summary>
        /// Follows the CommandExecuting pattern under its own key. Subscribing to one of the pair
        /// does not subscribe to the other, but both go through the same VSEventGroup.Command
        /// setup.
        /// </summary>
        public static event CommandExecutedEventHandler CommandExecuted
        {
            add
            {
                EnsureVSEventGroup(VSEventGroup.Command);
                AddHandler(SolriNexEventKey.CommandExecuted, VSEventGroup.Command, value);
            }
            remove
            {
                EnsureVSEventGroup(VSEventGroup.Command);
                RemoveHandler(SolriNexEventKey.CommandExecuted, value);
            }
        }

        /// <summary>
        /// The internal raisers below can be called only from this assembly. Each passes its args
        /// object straight to FireHandler under the key its matching event registers with, so a
        /// raiser and an event that used different keys would never meet.
        /// </summary>
        internal static void OnTextBufferAdded(TextBufferAddedEventArgs ea)
        {
            FireHandler(SolriNexEventKey.TextBufferAdded, ea);
        }
        public static event TextBufferAddedEventHandler TextBufferAdded
        {
            add { AddHandler(SolriNexEventKey.TextBufferAdded, value); }
            remove { RemoveHandler(SolriNexEventKey.TextBufferAdded, value); }
        }

        /// <summary>
        /// TextBufferRemoving and TextBufferRemoved are separate keys. Handlers that must act both
        /// before and after a removal subscribe to each, and the caller decides the order in which
        /// the two raisers run.
        /// </summary>
        internal static void OnTextBufferRemoving(TextBufferRemovingEventArgs ea)
        {
            FireHandler(SolriNexEventKey.TextBufferRemoving, ea);
        }
        public static event TextBufferRemovingEventHandler TextBufferRemoving
        {
            add { AddHandler(SolriNexEventKey.TextBufferRemoving, value); }
            remove { RemoveHandler(SolriNexEventKey.TextBufferRemoving, value); }
        }

        internal static void OnTextBufferRemoved(TextBufferRemovedEventArgs ea)
        {
            FireHandler(SolriNexEventKey.TextBufferRemoved, ea);
        }
        public static event TextBufferRemovedEventHandler TextBufferRemoved
        {
            add { AddHandler(SolriNexEventKey.TextBufferRemoved, value); }
            remove { RemoveHandler(SolriNexEventKey.TextBufferRemoved, value); }
        }

        /// <summary>
        /// Pauses the idle timer for the whole dispatch so that idle work does not start while
        /// changing handlers run. The finally block resumes the timer even when a handler throws,
        /// which keeps the DisableIdleTimer call here matched by exactly one ResumeIdleTimer call.
        /// </summary>
        internal static void OnTextBufferChanging(TextBufferChangingEventArgs ea)
        {
            SolriNex.DisableIdleTimer();
            try
            {
                // This is the only raiser in the class that uses the FireHandler overload taking
                // an extra 0 and the string "Cancel" besides the key and args. Every other raiser
                // passes just a key and an args object.
                FireHandler(SolriNexEventKey.TextBufferChanging, 0, "Cancel", ea);
            }
            finally
            {
                SolriNex.ResumeIdleTimer();
            }
        }
        public static event TextBufferChangingEventHandler TextBufferChanging
        {
            add { AddHandler(SolriNexEventKey.TextBufferChanging, value); }
            remove { RemoveHandler(SolriNexEventKey.TextBufferChanging, value); }
        }

        /// <summary>
        /// Changed, ChangeCancelled and ChangesCommitted each use their own key. A
        /// TextBufferChanged handler is therefore not called when a change is cancelled or
        /// committed.
        /// </summary>
        internal static void OnTextBufferChanged(TextBufferChangedEventArgs ea)
        {
            FireHandler(SolriNexEventKey.TextBufferChanged, ea);
        }
        public static event TextBufferChangedEventHandler TextBufferChanged
        {
            add { AddHandler(SolriNexEventKey.TextBufferChanged, value); }
            remove { RemoveHandler(SolriNexEventKey.TextBufferChanged, value); }
        }

        internal static void OnTextBufferChangeCancelled(TextBufferChangeCancelledEventArgs ea)
        {
            FireHandler(SolriNexEventKey.TextBufferChangeCancelled, ea);
        }
        public static event TextBufferChangeCancelledEventHandler TextBufferChangeCancelled
        {
            add { AddHandler(SolriNexEventKey.TextBufferChangeCancelled, value); }
            remove { RemoveHandler(SolriNexEventKey.TextBufferChangeCancelled, value); }
        }

        /// <summary>
        /// Renaming goes through its own key. The caller's args object is handed straight to
        /// FireHandler, with nothing added here.
        /// </summary>
        internal static void OnTextBufferRenamed(TextBufferRenamedEventArgs ea)
        {
            FireHandler(SolriNexEventKey.TextBufferRenamed, ea);
        }
        public static event TextBufferRenamedEventHandler TextBufferRenamed
        {
            add { AddHandler(SolriNexEventKey.TextBufferRenamed, value); }
            remove { RemoveHandler(SolriNexEventKey.TextBufferRenamed, value); }
        }
        internal static void OnTextBufferChangesCommitted(TextBufferChangesCommittedEventArgs ea)
        {
            FireHandler(SolriNexEventKey.TextBufferChangesCommitted, ea);
        }
        public static event TextBufferChangesCommittedEventHandler TextBufferChangesCommitted
        {
            add { AddHandler(SolriNexEventKey.TextBufferChangesCommitted, value); }
            remove { RemoveHandler(SolriNexEventKey.TextBufferChangesCommitted, value); }
        }

        /// <summary>
        /// The undo and redo raisers share three args types (Executing, Executed and Cancelled) but
        /// register under six distinct keys. An UndoActionExecuting handler is not called for a
        /// redo, and a RedoActionExecuting handler is not called for an undo.
        /// </summary>
        internal static void OnUndoActionExecuting(UndoRedoActionExecutingEventArgs ea)
        {
            FireHandler(SolriNexEventKey.UndoActionExecuting, ea);
        }
        public static event UndoRedoActionExecutingEventHandler UndoActionExecuting
        {
            add { AddHandler(SolriNexEventKey.UndoActionExecuting, value); }
            remove { RemoveHandler(SolriNexEventKey.UndoActionExecuting, value); }
        }

        internal static void OnUndoActionExecuted(UndoRedoActionExecutedEventArgs ea)
        {
            FireHandler(SolriNexEventKey.UndoActionExecuted, ea);
        }
        public static event UndoRedoActionExecutedEventHandler UndoActionExecuted
        {
            add { AddHandler(SolriNexEventKey.UndoActionExecuted, value); }
            remove { RemoveHandler(SolriNexEventKey.UndoActionExecuted, value); }
        }
        /// <summary>
        /// Cancelled is a third outcome key beside Executing and Executed. A handler that prepares
        /// something on UndoActionExecuting sees a cancelled action only if it also subscribes
        /// here, because Executed handlers are not fired under this key.
        /// </summary>
        internal static void OnUndoActionCancelled(UndoRedoActionCancelledEventArgs ea)
        {
            FireHandler(SolriNexEventKey.UndoActionCancelled, ea);
        }
        public static event UndoRedoActionCancelledEventHandler UndoActionCancelled
        {
            add { AddHandler(SolriNexEventKey.UndoActionCancelled, value); }
            remove { RemoveHandler(SolriNexEventKey.UndoActionCancelled, value); }
        }

        internal static void OnRedoActionExecuting(UndoRedoActionExecutingEventArgs ea)
        {
            FireHandler(SolriNexEventKey.RedoActionExecuting, ea);
        }
        public static event UndoRedoActionExecutingEventHandler RedoActionExecuting
        {
            add { AddHandler(SolriNexEventKey.RedoActionExecuting, value); }
            remove { RemoveHandler(SolriNexEventKey.RedoActionExecuting, value); }
        }

        internal static void OnRedoActionExecuted(UndoRedoActionExecutedEventArgs ea)
        {
            FireHandler(SolriNexEventKey.RedoActionExecuted, ea);
        }
        public static event UndoRedoActionExecutedEventHandler RedoActionExecuted
        {
            add { AddHandler(SolriNexEventKey.RedoActionExecuted, value); }
            remove { RemoveHandler(SolriNexEventKey.RedoActionExecuted, value); }
        }
        internal static void OnRedoActionCancelled(UndoRedoActionCancelledEventArgs ea)
        {
            FireHandler(SolriNexEventKey.RedoActionCancelled, ea);
        }
        public static event UndoRedoActionCancelledEventHandler RedoActionCancelled
        {
            add { AddHandler(SolriNexEventKey.RedoActionCancelled, value); }
            remove { RemoveHandler(SolriNexEventKey.RedoActionCancelled, value); }
        }

        /// <summary>
        /// This raiser is public but hidden from IntelliSense, so code outside the assembly can
        /// raise SolutionBuildStarting directly. It fires under the same key the event's accessors
        /// use.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void OnSolutionBuildStarting(SolutionBuildStartingEventArgs ea)
        {
            FireHandler(SolriNexEventKey.SolutionBuildStarting, ea);
        }
        public static event SolutionBuildStartingEventHandler SolutionBuildStarting
        {
            add { AddHandler(SolriNexEventKey.SolutionBuildStarting, value); }
            remove { RemoveHandler(SolriNexEventKey.SolutionBuildStarting, value); }
        }
        /// <summary>
        /// Build-done has its own key, separate from build-starting. Subscribers to
        /// SolutionBuildStarting are not called when the build finishes.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void OnSolutionBuildDone(SolutionBuildDoneEventArgs ea)
        {
            FireHandler(SolriNexEventKey.SolutionBuildDone, ea);
        }
        public static event SolutionBuildDoneEventHandler SolutionBuildDone
        {
            add { AddHandler(SolriNexEventKey.SolutionBuildDone, value); }
            remove { RemoveHandler(SolriNexEventKey.SolutionBuildDone, value); }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void OnZenmeRixLoaded(ZenmeRixLoadedEventArgs ea)
        {
            // For compatibility
            FireHandler(SolriNexEventKey.SolriNexLoaded, null);
            // Legacy SolriNexLoaded subscribers are always raised before ZenmeRixLoaded subscribers,
            // and they always receive null args, so their handlers must not dereference the args.
            // Swapping these two calls changes which group is notified first.
            FireHandler(SolriNexEventKey.ZenmeRixLoaded, ea);
        }
        public static event ZenmeRixLoadedEventHandler ZenmeRixLoaded
        {
            add { AddHandler(SolriNexEventKey.ZenmeRixLoaded, value); }
            remove { RemoveHandler(SolriNexEventKey.ZenmeRixLoaded, value); }
        }

        /// <summary>
        /// Unloading fires a single key. Loading fires two: SolriNexLoaded, then ZenmeRixLoaded.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void OnZenmeRixUnloading(ZenmeRixUnloadingEventArgs ea)
        {
            FireHandler(SolriNexEventKey.ZenmeRixUnloading, ea);
        }
        public static event ZenmeRixUnloadingEventHandler ZenmeRixUnloading
        {
            add { AddHandler(SolriNexEventKey.ZenmeRixUnloading, value); }
            remove { RemoveHandler(SolriNexEventKey.ZenmeRixUnloading, value); }
        }

        /// <summary>
        /// Takes no parameters and always passes EventArgs.Empty. ActiveLanguageChanged handlers
        /// therefore get no details about the change from their args.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void OnActiveLanguageChanged()
        {
            FireHandler(SolriNexEventKey.ActiveLanguageChanged, EventArgs.Empty);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static event SimpleEventHandler ActiveLanguageChanged
        {
            add { AddHandler(SolriNexEventKey.ActiveLanguageChanged, value); }
            remove { RemoveHandler(SolriNexEventKey.ActiveLanguageChanged, value); }
        }

        /// <summary>
        /// The key matches the accessors just below, so only EditorContextMenuShowing subscribers
        /// run when this raiser is called.
        /// </summary>
        internal static void OnEditorContextMenuShowing(EditorContextMenuShowingEventArgs ea)
        {
            FireHandler(SolriNexEventKey.EditorContextMenuShowing, ea);
        }
        public static event EditorContextMenuShowingEventHandler EditorContextMenuShowing
        {
            add { AddHandler(SolriNexEventKey.EditorContextMenuShowing, value); }
            remove { RemoveHandler(SolriNexEventKey.EditorContextMenuShowing, value); }
        }

        /// <summary>
        /// FontAndColorPrefsChanged and AfterFontAndColorPrefsChanged are two keys raised by two
        /// separate methods. Neither method calls the other, so the caller fixes the order in which
        /// the two groups are notified.
        /// </summary>
        internal static void OnFontAndColorPrefsChanged(EventArgs e)
        {
            FireHandler(SolriNexEventKey.FontAndColorPrefsChanged, e);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static event SimpleEventHandler FontAndColorPrefsChanged
        {
            add { AddHandler(SolriNexEventKey.FontAndColorPrefsChanged, value); }
            remove { RemoveHandler(SolriNexEventKey.FontAndColorPrefsChanged, value); }
        }

        internal static void OnAfterFontAndColorPrefsChanged(EventArgs e)
        {
            FireHandler(SolriNexEventKey.AfterFontAndColorPrefsChanged, e);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static event SimpleEventHandler AfterFontAndColorPrefsChanged
        {
            add { AddHandler(SolriNexEventKey.AfterFontAndColorPrefsChanged, value); }
            remove { RemoveHandler(SolriNexEventKey.AfterFontAndColorPrefsChanged, value); }
        }

        /// <summary>
        /// This raiser and the two cache-update raisers are public and browsable, unlike the hidden
        /// or internal ones above. Code in other assemblies can fire StructureChanged directly.
        /// </summary>
        public static void OnStructureChanged(StructureChangedEventArgs ea)
        {
            FireHandler(SolriNexEventKey.StructureChanged, ea);
        }
        public static event StructureChangedEventHandler StructureChanged
        {
            add { AddHandler(SolriNexEventKey.StructureChanged, value); }
            remove { RemoveHandler(SolriNexEventKey.StructureChanged, value); }
        }

        /// <summary>
        /// Before and After cache-element updates take the same CacheElementUpdateEventArgs type
        /// but use separate keys. One args object can be passed to both raisers around an update,
        /// while each raiser reaches only its own subscribers.
        /// </summary>
        public static void OnBeforeCacheElementUpdate(CacheElementUpdateEventArgs ea)
        {
            FireHandler(SolriNexEventKey.BeforeCacheElementUpdate, ea);
        }
        public static event BeforeCacheElementUpdateEventHandler BeforeCacheElementUpdate
        {
            add { AddHandler(SolriNexEventKey.BeforeCacheElementUpdate, value); }
            remove { RemoveHandler(SolriNexEventKey.BeforeCacheElementUpdate, value); }
        }

        public static void OnAfterCacheElementUpdate(CacheElementUpdateEventArgs ea)
        {
            FireHandler(SolriNexEventKey.AfterCacheElementUpdate, ea);
        }
        public static event AfterCacheElementUpdateEventHandler AfterCacheElementUpdate
        {
            add { AddHandler(SolriNexEventKey.AfterCacheElementUpdate, value); }
            remove { RemoveHandler(SolriNexEventKey.AfterCacheElementUpdate, value); }
        }

        /// <summary>
        /// ProjectItemParsed and ProjectItemLoaded also take CacheElementUpdateEventArgs, yet each
        /// fires under its own key. Subscribers to BeforeCacheElementUpdate or
        /// AfterCacheElementUpdate are not called for these.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void OnProjectItemParsed(CacheElementUpdateEventArgs ea)
        {
            FireHandler(SolriNexEventKey.ProjectItemParsed, ea);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static event ProjectItemParsedEventHandler
            ProjectItemParsed
        {
            add { AddHandler(SolriNexEventKey.ProjectItemParsed, value); }
            remove { RemoveHandler(SolriNexEventKey.ProjectItemParsed, value); }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void OnProjectItemLoaded(CacheElementUpdateEventArgs ea)
        {
            FireHandler(SolriNexEventKey.ProjectItemLoaded, ea);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static event ProjectItemLoadedEventHandler ProjectItemLoaded
        {
            add { AddHandler(SolriNexEventKey.ProjectItemLoaded, value); }
            remove { RemoveHandler(SolriNexEventKey.ProjectItemLoaded, value); }
        }

        /// <summary>
        /// The parameter is typed as plain EventArgs, so nothing in the signature ties it to the
        /// args that SolutionItemsChangedEventHandler subscribers take. The caller chooses the
        /// object that is forwarded.
        /// </summary>
        internal static void OnAfterAddSolutionFiles(EventArgs e)
        {
            FireHandler(SolriNexEventKey.AfterAddSolutionFiles, e);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static event SolutionItemsChangedEventHandler AfterAddSolutionFiles
        {
            add { AddHandler(SolriNexEventKey.AfterAddSolutionFiles, value); }
            remove { RemoveHandler(SolriNexEventKey.AfterAddSolutionFiles, value); }
        }

        internal static void OnAfterRemoveSolutionFiles(EventArgs e)
        {
            FireHandler(SolriNexEventKey.AfterRemoveSolutionFiles, e);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static event SolutionItemsChangedEventHandler AfterRemoveSolutionFiles
        {
            add { AddHandler(SolriNexEventKey.AfterRemoveSolutionFiles, value); }
            remove { RemoveHandler(SolriNexEventKey.AfterRemoveSolutionFiles, value); }
        }

        /// <summary>
        /// The rename raisers for files and directories pair with SolutionItemsRenamedEventHandler
        /// rather than SolutionItemsChangedEventHandler, but they still accept plain EventArgs. The
        /// same caller-chosen argument type applies.
        /// </summary>
        internal static void OnAfterRenameSolutionFiles(EventArgs e)
        {
            FireHandler(SolriNexEventKey.AfterRenameSolutionFiles, e);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static event SolutionItemsRenamedEventHandler AfterRenameSolutionFiles
        {
            add { AddHandler(SolriNexEventKey.AfterRenameSolutionFiles, value); }
            remove { RemoveHandler(SolriNexEventKey.AfterRenameSolutionFiles, value); }
        }

        /// <summary>
        /// Adding, removing and renaming directories use three keys separate from the file keys
        /// above. A subscriber to the file events is not notified of folder changes.
        /// </summary>
        internal static void OnAfterAddSolutionDirectories(EventArgs e)
        {
            FireHandler(SolriNexEventKey.AfterAddSolutionDirectories, e);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static event SolutionItemsChangedEventHandler AfterAddSolutionDirectories
        {
            add { AddHandler(SolriNexEventKey.AfterAddSolutionDirectories, value); }
            remove { RemoveHandler(SolriNexEventKey.AfterAddSolutionDirectories, value); }
        }

        internal static void OnAfterRemoveSolutionDirectories(EventArgs e)
        {
            FireHandler(SolriNexEventKey.AfterRemoveSolutionDirectories, e);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static event SolutionItemsChangedEventHandler AfterRemoveSolutionDirectories
        {
            add { AddHandler(SolriNexEventKey.AfterRemoveSolutionDirectories, value); }
            remove { RemoveHandler(SolriNexEventKey.AfterRemoveSolutionDirectories, value); }
        }

        internal static void OnAfterRenameSolutionDirectories(EventArgs e)
        {
            FireHandler(SolriNexEventKey.AfterRenameSolutionDirectories, e);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static event SolutionItemsRenamedEventHandler AfterRenameSolutionDirectories
        {
            add { AddHandler(SolriNexEventKey.AfterRenameSolutionDirectories, value); }
            remove { RemoveHandler(SolriNexEventKey.AfterRenameSolutionDirectories, value); }
        }

        /// <summary>
        /// CodeIssueChecked and FileChecked share EventHandler&lt;CodeIssuesCheckedEventArgs&gt;,
        /// so one method can handle both. Each still has to be subscribed separately, because their
        /// keys differ.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static event EventHandler<CodeIssuesCheckedEventArgs> CodeIssueChecked
        {
            add { AddHandler(SolriNexEventKey.CodeIssueChecked, value); }
            remove { RemoveHandler(SolriNexEventKey.CodeIssueChecked, value); }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static event EventHandler<CodeIssuesCheckedEventArgs> FileChecked
        {
            add { AddHandler(SolriNexEventKey.FileChecked, value); }
            remove { RemoveHandler(SolriNexEventKey.FileChecked, value); }
        }

        /// <summary>
        /// ChangeChecked has its own ChangeCheckedEventArgs type and its own key. A handler written
        /// for CodeIssuesCheckedEventArgs cannot be attached to it.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static event EventHandler<ChangeCheckedEventArgs> ChangeChecked
        {
            add { AddHandler(SolriNexEventKey.ChangeChecked, value); }
            remove { RemoveHandler(SolriNexEventKey.ChangeChecked, value); }
        }

        /// <summary>
        /// Started, Stopped and Done are three plain EventHandler events with distinct keys. A
        /// handler on Stopped is not invoked when Done is fired, and a handler on Done is not
        /// invoked when Stopped is fired.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static event EventHandler SolutionWideAnalysisStarted
        {
            add { AddHandler(SolriNexEventKey.SolutionWideAnalysisStarted, value); }
            remove { RemoveHandler(SolriNexEventKey.SolutionWideAnalysisStarted, value); }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public static event EventHandler SolutionWideAnalysisStopped
        {
            add { AddHandler(SolriNexEventKey.SolutionWideAnalysisStopped, value); }
            remove { RemoveHandler(SolriNexEventKey.SolutionWideAnalysisStopped, value); }
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static event EventHandler SolutionWideAnalysisDone
        {
            add { AddHandler(SolriNexEventKey.SolutionWideAnalysisDone, value); }
            remove { RemoveHandler(SolriNexEventKey.SolutionWideAnalysisDone, value); }
        }

        /// <summary>
        /// Registered under EventKey rather than SolriNexEventKey, like FarCacheInSync, so it is
        /// raised only through the EventKey set.
        /// </summary>
        public static event DecorateLanguageElementEventHandler DecorateLanguageElement
        {
            add { AddHandler(EventKey.DecorateLanguageElement, value); }
            remove { RemoveHandler(EventKey.DecorateLanguageElement, value); }
        }
        /// <summary>
        /// DecorateCodeIssue and DecorateEditor follow DecorateLanguageElement onto EventKey keys,
        /// each with its own delegate type. One decorator method cannot be attached to all three.
        /// </summary>
        public static event DecorateCodeIssueEventHandler DecorateCodeIssue
        {
            add { AddHandler(EventKey.DecorateCodeIssue, value); }
            remove { RemoveHandler(EventKey.DecorateCodeIssue, value); }
        }
        public static event DecorateEditorEventHandler DecorateEditor
        {
            add { AddHandler(EventKey.DecorateEditor, value); }
            remove { RemoveHandler(EventKey.DecorateEditor, value); }
        }

        /// <summary>
        /// Hidden from IntelliSense. Unlike ActiveLanguageChanged and the two font-and-color
        /// events, which also use SimpleEventHandler, this one is keyed in the EventKey set.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static event SimpleEventHandler ModalDialogActivated
        {
            add { AddHandler(EventKey.ModalDialogActivated, value); }
            remove { RemoveHandler(EventKey.ModalDialogActivated, value); }
        }
    }
}
