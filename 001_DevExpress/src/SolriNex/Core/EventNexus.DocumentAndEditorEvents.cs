using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.VSCore;
using Diagnostics = System.Diagnostics;
using EnvDTE;
using EnvDTE80;
using System;
using VSLangProj;

namespace DevExpress.SolriNex.Core
{
    /// <summary>
    /// Contains SolriNex events that may be enabled on-demand.
    /// </summary>
    public static partial class EventNexus
    {
        /// <summary>
        /// Fires when the  Build command group command is executed.
        /// </summary>
        /// <defaultValue>Disabled</defaultValue>
        public static event BuildEventHandler BuildDone
        {
            // Handlers are not kept in a delegate field. Each accessor hands the delegate to
            // AddHandler or RemoveHandler under an enum key, so what happens on a duplicate or
            // unknown delegate is decided there, not by the default field-like event rules.
            add
            {
                // The Build group is ensured before the handler is stored, so the group is already
                // set up when AddHandler registers against it. All three Build events keep this
                // order; putting AddHandler first would store a handler before its group has been
                // ensured.
                EnsureVSEventGroup(VSEventGroup.Build);
                // Build and Debugger events take their key from EventKey, not SolriNexEventKey,
                // and are the only ones here that pass a group to AddHandler along with the key.
                AddHandler(EventNexus.EventKey.BuildDone, VSEventGroup.Build, value);
            }
            // Removal goes through the same group step as add.
            remove
            {
                // RemoveHandler takes no group argument, so this call is the only place the
                // removal path names the Build group.
                EnsureVSEventGroup(VSEventGroup.Build);
                // The key here must match the one used in add, or the delegate is looked up under
                // a different key from the one it was stored under.
                RemoveHandler(EventNexus.EventKey.BuildDone, value);
            }
        }

        /// <summary>
        /// Fires when the build of the specified project is about to begin.
        /// </summary>
        /// <defaultValue>Disabled</defaultValue>
        public static event BuildProjectBeginHandler ProjectBuildBegin
        {
            // ProjectBuildBegin is stored under the key BuildProjectBegin; the key, not the event
            // name, identifies the handlers, so a rename of either must keep the two accessors on
            // the same key.
            add
            {
                EnsureVSEventGroup(VSEventGroup.Build);
                AddHandler(EventNexus.EventKey.BuildProjectBegin, VSEventGroup.Build, value);
            }
            remove
            {
                EnsureVSEventGroup(VSEventGroup.Build);
                RemoveHandler(EventNexus.EventKey.BuildProjectBegin, value);
            }
        }

        /// <summary>
        /// Fires when the build of the specified project is done. This event lets you know when a project build has completed.
        /// </summary>
        /// <defaultValue>Disabled</defaultValue>
        public static event BuildProjectDoneHandler ProjectBuildDone
        {
            // ProjectBuildDone is stored under BuildProjectDone, with the same Build group as
            // BuildDone and ProjectBuildBegin.
            add
            {
                EnsureVSEventGroup(VSEventGroup.Build);
                AddHandler(EventNexus.EventKey.BuildProjectDone, VSEventGroup.Build, value);
            }
            remove
            {
                EnsureVSEventGroup(VSEventGroup.Build);
                RemoveHandler(EventNexus.EventKey.BuildProjectDone, value);
            }
        }

        /// <summary>
        /// Fires when the active editor's caret is moved.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event CaretMovedEventHandler CaretMoved
        {
            // Events on SolriNexEventKey call AddHandler without a group and with no ensure step
            // first. This matches their Enabled default in the docs. A new event of this kind
            // needs only a new SolriNexEventKey value and these two lines.
            add { AddHandler(EventNexus.SolriNexEventKey.CaretMoved, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.CaretMoved, value); }
        }

        /// <summary>
        /// Fires when any text is set within a document's TextBuffer.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event DocumentSetTextEventHandler DocumentSetText
        {
            add { AddHandler(EventNexus.SolriNexEventKey.DocumentSetText, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.DocumentSetText, value); }
        }

        /// <summary>
        /// Fires when the active text selection has changed.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event SelectionChangedEventHandler SelectionChanged
        {
            add { AddHandler(EventNexus.SolriNexEventKey.SelectionChanged, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.SelectionChanged, value); }
        }

        /// <summary>
        /// Fires when the contents of the clipboard have changed.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event ClipboardChangedEventHandler ClipboardChanged
        {
            add { AddHandler(EventNexus.SolriNexEventKey.ClipboardChanged, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.ClipboardChanged, value); }
        }

        /// <summary>
        /// Fires when context within debug mode has changed. A context change occurs when the Current Thread or Current Stack
        /// Frame has changed to a different thread or stack frame. When context changes, ZenmeRix updates its Thread and StackFrame
        /// objects to reflect the current debug context.
        /// </summary>
        /// <defaultValue>Disabled</defaultValue>
        public static event DebuggerContextChangedHandler DebuggerContextChanged
        {
            // All six Debugger events ensure the same Debugger group, each before storing under
            // its own EventKey value.
            add
            {
                // The group is ensured before AddHandler, in the same order as the Build events.
                EnsureVSEventGroup(VSEventGroup.Debugger);
                AddHandler(EventNexus.EventKey.DebuggerContextChanged, VSEventGroup.Debugger, value);
            }
            // Removal also ensures the Debugger group before the key is looked up, matching add.
            remove
            {
                EnsureVSEventGroup(VSEventGroup.Debugger);
                RemoveHandler(EventNexus.EventKey.DebuggerContextChanged, value);
            }
        }

        /// <summary>
        /// Fires when the debug project enters the break mode.
        /// </summary>
        /// <defaultValue>Disabled</defaultValue>
        public static event DebuggerEnterBreakModeHandler DebuggerEnterBreakMode
        {
            add
            {
                EnsureVSEventGroup(VSEventGroup.Debugger);
                AddHandler(EventNexus.EventKey.DebuggerEnterBreakMode, VSEventGroup.Debugger, value);
            }
            remove
            {
                EnsureVSEventGroup(VSEventGroup.Debugger);
                RemoveHandler(EventNexus.EventKey.DebuggerEnterBreakMode, value);
            }
        }

        /// <summary>
        /// Fires when the debug project enters the design mode.
        /// </summary>
        /// <defaultValue>Disabled</defaultValue>
        public static event DebuggerEnterDesignModeHandler DebuggerEnterDesignMode
        {
            add
            {
                EnsureVSEventGroup(VSEventGroup.Debugger);
                AddHandler(EventNexus.EventKey.DebuggerEnterDesignMode, VSEventGroup.Debugger, value);
            }
            remove
            {
                EnsureVSEventGroup(VSEventGroup.Debugger);
                RemoveHandler(EventNexus.EventKey.DebuggerEnterDesignMode, value);
            }
        }

        /// <summary>
        /// Fires when the debug project enters the run mode.
        /// </summary>
        /// <defaultValue>Disabled</defaultValue>
        public static event DebuggerEnterRunModeHandler DebuggerEnterRunMode
        {
            add
            {
                EnsureVSEventGroup(VSEventGroup.Debugger);
                AddHandler(EventNexus.EventKey.DebuggerEnterRunMode, VSEventGroup.Debugger, value);
            }
            remove
            {
                EnsureVSEventGroup(VSEventGroup.Debugger);
                RemoveHandler(EventNexus.EventKey.DebuggerEnterRunMode, value);
            }
        }

        /// <summary>
        /// Fires when an exception occurs within the debug project for an exception not handled by a try...catch block.
        /// </summary>
        /// <defaultValue>Disabled</defaultValue>
        public static event DebuggerExceptionNotHandledHandler DebuggerExceptionNotHandled
        {
            add
            {
                EnsureVSEventGroup(VSEventGroup.Debugger);
                AddHandler(EventNexus.EventKey.DebuggerExceptionNotHandled, VSEventGroup.Debugger, value);
            }
            remove
            {
                EnsureVSEventGroup(VSEventGroup.Debugger);
                RemoveHandler(EventNexus.EventKey.DebuggerExceptionNotHandled, value);
            }
        }

        /// <summary>
        /// Fires when an exception occurs within the debug project.
        /// </summary>
        /// <defaultValue>Disabled</defaultValue>
        public static event DebuggerExceptionThrownHandler DebuggerExceptionThrown
        {
            add
            {
                EnsureVSEventGroup(VSEventGroup.Debugger);
                AddHandler(EventNexus.EventKey.DebuggerExceptionThrown, VSEventGroup.Debugger, value);
            }
            remove
            {
                EnsureVSEventGroup(VSEventGroup.Debugger);
                RemoveHandler(EventNexus.EventKey.DebuggerExceptionThrown, value);
            }
        }

        /// <summary>
        /// Fires when a Web Designer window becomes visible.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event DesignerHandler DesignerActivated
        {
            // The four Designer events share DesignerHandler but are stored under separate keys,
            // so a delegate added to DesignerActivated is not stored for DesignerClosing,
            // DesignerCreated or DesignerDeactivated.
            add { AddHandler(EventNexus.SolriNexEventKey.DesignerActivated, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.DesignerActivated, value); }
        }

        /// <summary>
        /// Fires when a Web Designer window is about to close.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event DesignerHandler DesignerClosing
        {
            add { AddHandler(EventNexus.SolriNexEventKey.DesignerClosing, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.DesignerClosing, value); }
        }

        /// <summary>
        /// Fires when a Web Designer window is created.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event DesignerHandler DesignerCreated
        {
            add { AddHandler(EventNexus.SolriNexEventKey.DesignerCreated, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.DesignerCreated, value); }
        }

        /// <summary>
        /// Fires when the focus has shifted away from a Web Designer window to a window of another type such as a circles, tool, or source window.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event DesignerHandler DesignerDeactivated
        {
            add { AddHandler(EventNexus.SolriNexEventKey.DesignerDeactivated, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.DesignerDeactivated, value); }
        }

        /// <summary>
        /// Fires when focus shifts to a code file which is already open.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event DocumentEventHandler DocumentActivated
        {
            // DocumentActivated, DocumentDeactivated, DocumentClosing, DocumentOpened and
            // DocumentSaved share DocumentEventHandler but each has its own key. DocumentOpening
            // and DocumentRenamed use their own handler types.
            add { AddHandler(EventNexus.SolriNexEventKey.DocumentActivated, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.DocumentActivated, value); }
        }

        /// <summary>
        /// Fires when the focus shifts away from a code window.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event DocumentEventHandler DocumentDeactivated
        {
            add { AddHandler(EventNexus.SolriNexEventKey.DocumentDeactivated, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.DocumentDeactivated, value); }
        }

        /// <summary>
        /// Fires when a Document is about to close.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event DocumentEventHandler DocumentClosing
        {
            add { AddHandler(EventNexus.SolriNexEventKey.DocumentClosing, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.DocumentClosing, value); }
        }

        /// <summary>
        /// Fires after a Document has been opened.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event DocumentEventHandler DocumentOpened
        {
            add { AddHandler(EventNexus.SolriNexEventKey.DocumentOpened, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.DocumentOpened, value); }
        }

        /// <summary>
        /// Fires prior to a Document being opened.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event DocumentOpeningEventHandler DocumentOpening
        {
            add { AddHandler(EventNexus.SolriNexEventKey.DocumentOpening, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.DocumentOpening, value); }
        }

        /// <summary>
        /// Fires after a Document has been renamed.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event DocumentRenamedEventHandler DocumentRenamed
        {
            add { AddHandler(EventNexus.SolriNexEventKey.DocumentRenamed, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.DocumentRenamed, value); }
        }

        /// <summary>
        /// Fires when a Document has been saved, and after the File|Save command has been executed.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event DocumentEventHandler DocumentSaved
        {
            add { AddHandler(EventNexus.SolriNexEventKey.DocumentSaved, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.DocumentSaved, value); }
        }

        /// <summary>
        /// Fires when focus shifts to a TextDocument.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event TextDocumentEventHandler TextDocumentActivated
        {
            // TextDocument events are keyed apart from the Document events above. A handler on
            // DocumentActivated is not stored under TextDocumentActivated, even though both
            // summaries speak of focus shifting to a document.
            add { AddHandler(EventNexus.SolriNexEventKey.TextDocumentActivated, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.TextDocumentActivated, value); }
        }

        /// <summary>
        /// Fires when the focus has shifted away from a TextDocument to a window of another type, such as a Designer, a Tool or another TextDocument.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event TextDocumentEventHandler TextDocumentDeactivated
        {
            add { AddHandler(EventNexus.SolriNexEventKey.TextDocumentDeactivated, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.TextDocumentDeactivated, value); }
        }

        /// <summary>
        /// Fires when visual studio reloads a TextDocument.  Under certain circumstances, such as when opening a huge text file, Visual Studio will create
        /// a TextDocument, and allow you to modify it's contents in memory, until it gets an exception, at which point, it will reload it's contents, and
        /// destroy the text document.  This event is only fired when ZenmeRix see's the text document is destroyed during a reload.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event TextDocumentEventHandler TextDocumentReloaded
        {
            add { AddHandler(EventNexus.SolriNexEventKey.TextDocumentReloaded, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.TextDocumentReloaded, value); }
        }

        /// <summary>
        /// Fires when the active document is changed.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event TextChangeCommitEventHandler PreliminaryTextChangeCommit
        {
            // PreliminaryTextChangeCommit and FinalTextChangeCommit share a handler type and the
            // same summary, but are stored under separate keys. A delegate must be added to each
            // one it should hear.
            add { AddHandler(EventNexus.SolriNexEventKey.PreliminaryTextChangeCommit, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.PreliminaryTextChangeCommit, value); }
        }

        /// <summary>
        /// Fires when the active document is changed.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event TextChangeCommitEventHandler FinalTextChangeCommit
        {
            add { AddHandler(EventNexus.SolriNexEventKey.FinalTextChangeCommit, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.FinalTextChangeCommit, value); }
        }

        /// <summary>
        /// Fires when the user types a character into an editor.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event EditorCharacterTypingEventHandler EditorCharacterTyping
        {
            // EditorCharacterTyping, EditorCharacterTyped and EditorCharacterCancelled are three
            // keys. Subscribing to one does not subscribe to the others.
            add { AddHandler(EventNexus.SolriNexEventKey.EditorCharacterTyping, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.EditorCharacterTyping, value); }
        }

        /// <summary>
        /// Fires after a user has typed a character into an editor.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event EditorCharacterTypedEventHandler EditorCharacterTyped
        {
            add { AddHandler(EventNexus.SolriNexEventKey.EditorCharacterTyped, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.EditorCharacterTyped, value); }
        }

        /// <summary>
        /// Fires when the user cancels typing a character in an editor.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static void OnEditorCharacterCancelled(EditorCharacterCancelledEventArgs ea)
        {
            // This raises the EditorCharacterCancelled handlers directly through their key with
            // the caller's args. It is public, so code outside this class can fire the event,
            // unlike the internal OnEditorValidateLanguageElementClipRegion.
            FireHandler(EventNexus.SolriNexEventKey.EditorCharacterCancelled, ea);
        }
        public static event EditorCharacterCancelledEventHandler EditorCharacterCancelled
        {
            // The key matches the one FireHandler uses in OnEditorCharacterCancelled; changing it
            // on one side alone leaves the fired key with no stored handlers.
            add { AddHandler(EventNexus.SolriNexEventKey.EditorCharacterCancelled, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.EditorCharacterCancelled, value); }
        }

        /// <summary>
        /// Fires when a user changes the editor typeface or font size in the Options / Environment / Fonts & Colors dialog.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event SimpleEventHandler EditorFontChanged
        {
            add { AddHandler(EventNexus.SolriNexEventKey.EditorFontChanged, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.EditorFontChanged, value); }
        }

        /// <summary>
        /// Fires when an editor becomes idle.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event EditorIdleEventHandler EditorIdle
        {
            add { AddHandler(EventNexus.SolriNexEventKey.EditorIdle, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.EditorIdle, value); }
        }

        /// <summary>
        /// Fires when the user double clicks the mouse in an editor.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event EditorMouseEventHandler EditorMouseDoubleClick
        {
            // EditorMouseDoubleClick, EditorMouseDown, EditorMouseUp, EditorMouseMove and
            // EditorMouseWheel take EditorMouseEventHandler. EditorMouseEnter, EditorMouseLeave
            // and EditorMouseHover take EditorEventHandler. Each is still stored under its own
            // key.
            add { AddHandler(EventNexus.SolriNexEventKey.EditorMouseDoubleClick, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.EditorMouseDoubleClick, value); }
        }

        /// <summary>
        /// Fires when the user's mouse enters an editor.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event EditorEventHandler EditorMouseEnter
        {
            add { AddHandler(EventNexus.SolriNexEventKey.EditorMouseEnter, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.EditorMouseEnter, value); }
        }

        /// <summary>
        /// Fires when an editor's window has resized.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event EditorEventHandler EditorSizeChanged
        {
            add { AddHandler(EventNexus.SolriNexEventKey.EditorSizeChanged, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.EditorSizeChanged, value); }
        }

        /// <summary>
        /// Fires when an editor's zoom level changes. Users can change the zoom level by holding down the control button and scrolling their mouse wheel up and down.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event EditorEventHandler EditorZoomLevelChanged
        {
            add { AddHandler(EventNexus.SolriNexEventKey.EditorZoomLevelChanged, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.EditorZoomLevelChanged, value); }
        }

        /// <summary>
        /// Fires when the user's mouse leaves an editor.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event EditorEventHandler EditorMouseLeave
        {
            add { AddHandler(EventNexus.SolriNexEventKey.EditorMouseLeave, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.EditorMouseLeave, value); }
        }

        /// <summary>
        /// Fires when the user's mouse pauses slightly in the editor.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event EditorEventHandler EditorMouseHover
        {
            add { AddHandler(EventNexus.SolriNexEventKey.EditorMouseHover, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.EditorMouseHover, value); }
        }

        /// <summary>
        /// Fires when the user has depressed a mouse button over an editor.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event EditorMouseEventHandler EditorMouseDown
        {
            add { AddHandler(EventNexus.SolriNexEventKey.EditorMouseDown, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.EditorMouseDown, value); }
        }

        /// <summary>
        /// Fires when the user has released a mouse button over an editor.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event EditorMouseEventHandler EditorMouseUp
        {
            add { AddHandler(EventNexus.SolriNexEventKey.EditorMouseUp, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.EditorMouseUp, value); }
        }

        /// <summary>
        /// Fires when the user moves the mouse over an editor.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event EditorMouseEventHandler EditorMouseMove
        {
            add { AddHandler(EventNexus.SolriNexEventKey.EditorMouseMove, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.EditorMouseMove, value); }
        }

        /// <summary>
        /// Fires when the user scrolls the mouse wheel over an editor.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event EditorMouseEventHandler EditorMouseWheel
        {
            add { AddHandler(EventNexus.SolriNexEventKey.EditorMouseWheel, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.EditorMouseWheel, value); }
        }

        /// <summary>
        /// Fires when a feature has been invoked.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event FeatureInvokedEventHandler FeatureInvoked
        {
            add { AddHandler(EventNexus.SolriNexEventKey.FeatureInvoked, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.FeatureInvoked, value); }
        }

        /// <summary>
        /// Fires when a scene is first created, allowing the customizing of how and when scene tiles and markers are shown.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event CreateTileEventHandler CreateTile
        {
            add { AddHandler(EventNexus.SolriNexEventKey.CreateTile, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.CreateTile, value); }
        }

        /// <summary>
        /// Fires when an editor is about to paint and enables you to modify the painting regions.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event EditorValidateClipRegionEventHandler EditorValidateClipRegion
        {
            // EditorValidateClipRegion and EditorValidateLanguageElementClipRegion are separate
            // keys with separate handler types. Only the language-element one has a raise method
            // and a HasHandler check here.
            add { AddHandler(EventNexus.SolriNexEventKey.EditorValidateClipRegion, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.EditorValidateClipRegion, value); }
        }

        /// <summary>
        /// This is internal, so only code in this assembly raises the language-element clip event.
        /// It fires under the same key the event accessors below store handlers under.
        /// </summary>
        internal static void OnEditorValidateLanguageElementClipRegion(EditorValidateLanguageElementClipRegionEventArgs e)
        {
            // The args object is passed on as given, so every handler stored under this key
            // receives the same e.
            FireHandler(EventNexus.SolriNexEventKey.EditorValidateLanguageElementClipRegion, e);
        }

        /// <summary>
        /// Fires when an editor is about to paint a language element and enables you to modify the painting regions.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event EditorValidateLanguageElementClipRegionEventHandler EditorValidateLanguageElementClipRegion
        {
            add { AddHandler(EventNexus.SolriNexEventKey.EditorValidateLanguageElementClipRegion, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.EditorValidateLanguageElementClipRegion, value); }
        }

        /// <summary>
        /// This reports whether any delegate is stored under the language-element clip key. Callers
        /// can test it before building EditorValidateLanguageElementClipRegionEventArgs and calling
        /// OnEditorValidateLanguageElementClipRegion.
        /// </summary>
        internal static bool EditorValidateLanguageElementClipRegionHasHandler
        {
            // It reads the same key that add, remove and FireHandler use; all four must stay on
            // one key for the check to reflect the stored handlers.
            get { return HandlerAssigned(EventNexus.SolriNexEventKey.EditorValidateLanguageElementClipRegion); }
        }

        /// <summary>
        /// Fires when an editor is about to paint and enables you to modify the painting regions.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event EditorPaintEventHandler EditorPaint
        {
            // EditorPaint, EditorPaintBackground and EditorPaintForeground share
            // EditorPaintEventHandler and the same summary, but each has its own key. A delegate
            // is stored only for the pass it was added to.
            add { AddHandler(EventNexus.SolriNexEventKey.EditorPaint, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.EditorPaint, value); }
        }

        /// <summary>
        /// Fires when an editor is about to paint and enables you to modify the painting regions.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event EditorPaintEventHandler EditorPaintBackground
        {
            add { AddHandler(EventNexus.SolriNexEventKey.EditorPaintBackground, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.EditorPaintBackground, value); }
        }

        /// <summary>
        /// Fires when an editor is about to paint and enables you to modify the painting regions.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event EditorPaintEventHandler EditorPaintForeground
        {
            add { AddHandler(EventNexus.SolriNexEventKey.EditorPaintForeground, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.EditorPaintForeground, value); }
        }

        /// <summary>
        /// Fires when an editor is about to paint a language element and enables you to modify the painting regions.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event EditorPaintLanguageElementEventHandler EditorPaintLanguageElement
        {
            // EditorPaintLanguageElement, EditorPaintString, EditorPaintComment and
            // EditorPaintXmlDocComment share EditorPaintLanguageElementEventHandler under four
            // separate keys. A handler meant for all four must be added four times.
            add { AddHandler(EventNexus.SolriNexEventKey.EditorPaintLanguageElement, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.EditorPaintLanguageElement, value); }
        }

        /// <summary>
        /// Fires when an editor is about to paint a string and enables you to modify the painting regions.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event EditorPaintLanguageElementEventHandler EditorPaintString
        {
            add { AddHandler(EventNexus.SolriNexEventKey.EditorPaintString, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.EditorPaintString, value); }
        }

        /// <summary>
        /// Fires when an editor is about to paint a comment and enables you to modify the painting regions.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event EditorPaintLanguageElementEventHandler EditorPaintComment
        {
            add { AddHandler(EventNexus.SolriNexEventKey.EditorPaintComment, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.EditorPaintComment, value); }
        }

        /// <summary>
        /// Fires when an editor is about to paint an XML Doc comment and enables you to modify the painting regions.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event EditorPaintLanguageElementEventHandler EditorPaintXmlDocComment
        {
            add { AddHandler(EventNexus.SolriNexEventKey.EditorPaintXmlDocComment, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.EditorPaintXmlDocComment, value); }
        }

        /// <summary>
        /// Fires when an editor has been scrolled.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event EditorScrolledEventHandler EditorScrolled
        {
            add { AddHandler(EventNexus.SolriNexEventKey.EditorScrolled, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.EditorScrolled, value); }
        }

        /// <summary>
        /// Fires when the active editor's mouse cursor moves within the editor.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event EditorSetCursorEventHandler EditorSetCursor
        {
            add { AddHandler(EventNexus.SolriNexEventKey.EditorSetCursor, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.EditorSetCursor, value); }
        }

        /// <summary>
        /// Fires when the mapping of relative to absolute (screen based) positions changes within a single editor and multiple editors are being mapped together.
        /// </summary>
        /// <defaultValue>Disabled</defaultValue>
        public static event EditorMappingChangedEventHandler EditorMappingChanged
        {
            // This event is added and removed like the other SolriNexEventKey events, with no
            // group ensured first.
            add { AddHandler(EventNexus.SolriNexEventKey.EditorMappingChanged, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.EditorMappingChanged, value); }
        }

        /// <summary>
        /// Fires when IntelliSense activates.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event DefaultHandler IntellisenseActivated
        {
            // IntelliSense, menu and tip window events come in activated/deactivated pairs, each
            // side under its own key. A handler added only to the activated side is not stored for
            // the deactivated one.
            add { AddHandler(EventNexus.SolriNexEventKey.IntellisenseActivated, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.IntellisenseActivated, value); }
        }

        /// <summary>
        /// Fires when IntelliSense deactivates.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event DefaultHandler IntellisenseDeactivated
        {
            add { AddHandler(EventNexus.SolriNexEventKey.IntellisenseDeactivated, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.IntellisenseDeactivated, value); }
        }

        /// <summary>
        /// Fires when a menu activates.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event DefaultHandler MenuActivated
        {
            add { AddHandler(EventNexus.SolriNexEventKey.MenuActivated, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.MenuActivated, value); }
        }

        /// <summary>
        /// Fires when a menu deactivates.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event DefaultHandler MenuDeactivated
        {
            add { AddHandler(EventNexus.SolriNexEventKey.MenuDeactivated, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.MenuDeactivated, value); }
        }

        /// <summary>
        /// Fires when a tip window activates.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event DefaultHandler TipWindowActivated
        {
            add { AddHandler(EventNexus.SolriNexEventKey.TipWindowActivated, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.TipWindowActivated, value); }
        }

        /// <summary>
        /// Fires when a tip window deactivates.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event DefaultHandler TipWindowDeactivated
        {
            add { AddHandler(EventNexus.SolriNexEventKey.TipWindowDeactivated, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.TipWindowDeactivated, value); }
        }

        /// <summary>
        /// Fires when a scene marker is collected in the editor.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event MarkerEventHandler MarkerCollected
        {
            add { AddHandler(EventNexus.SolriNexEventKey.MarkerCollected, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.MarkerCollected, value); }
        }

        /// <summary>
        /// Fires when a scene marker is dropped in the editor.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event MarkerEventHandler MarkerDropped
        {
            add { AddHandler(EventNexus.SolriNexEventKey.MarkerDropped, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.MarkerDropped, value); }
        }

        /// <summary>
        /// This function is here for SolriNex internal use only.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public static event GetAutoDeclareInfoEventHandler GetAutoDeclareInfo
        {
            // EditorBrowsable Never only hides this event from IntelliSense. It is still public
            // and is subscribed through the same keyed accessors as any other event.
            add { AddHandler(EventNexus.SolriNexEventKey.GetAutoDeclareInfo, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.GetAutoDeclareInfo, value); }
        }

        /// <summary>
        /// This function is here for SolriNex internal use only.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public static event BeforeAutoDeclareEventHandler BeforeAutoDeclare
        {
            add { AddHandler(EventNexus.SolriNexEventKey.BeforeAutoDeclare, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.BeforeAutoDeclare, value); }
        }

        /// <summary>
        /// Fires immediately before the parser processes a file.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event BeforeParseEventHandler BeforeParse
        {
            // BeforeParse and AfterParse are separate keys. A handler needing both the start and
            // the end of a parse must be added to each.
            add { AddHandler(EventNexus.SolriNexEventKey.BeforeParse, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.BeforeParse, value); }
        }

        /// <summary>
        /// Fires immediately after each the parser processes each file.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event AfterParseEventHandler AfterParse
        {
            add { AddHandler(EventNexus.SolriNexEventKey.AfterParse, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.AfterParse, value); }
        }

        /// <defaultValue>Enabled</defaultValue>
        public static event AfterPreprocessMacroEventHandler AfterPreprocessMacro
        {
            add { AddHandler(EventNexus.SolriNexEventKey.AfterPreprocessMacro, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.AfterPreprocessMacro, value); }
        }

        /// <defaultValue>Enabled</defaultValue>
        public static event ProcessTemplateExpansionEventHandler ProcessTemplateExpansion
        {
            // ProcessTemplateExpansion, BeforeTemplateExpand and AfterTemplateExpand are three
            // keys with three handler types, so one delegate cannot be shared across them.
            add { AddHandler(EventNexus.SolriNexEventKey.ProcessTemplateExpansion, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.ProcessTemplateExpansion, value); }
        }

        /// <defaultValue>Enabled</defaultValue>
        public static event BeforeTemplateExpandEventHandler BeforeTemplateExpand
        {
            add { AddHandler(EventNexus.SolriNexEventKey.BeforeTemplateExpand, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.BeforeTemplateExpand, value); }
        }

        /// <defaultValue>Enabled</defaultValue>
        public static event AfterTemplateExpandEventHandler AfterTemplateExpand
        {
            add { AddHandler(EventNexus.SolriNexEventKey.AfterTemplateExpand, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.AfterTemplateExpand, value); }
        }

        /// <defaultValue>Enabled</defaultValue>
        public static event DefaultHandler TemplateUndoContextOpened
        {
            // TemplateUndoContextOpened and TemplateUndoContextClosing take DefaultHandler and are
            // stored under separate keys.
            add { AddHandler(EventNexus.SolriNexEventKey.TemplateUndoContextOpened, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.TemplateUndoContextOpened, value); }
        }

        /// <defaultValue>Enabled</defaultValue>
        public static event DefaultHandler TemplateUndoContextClosing
        {
            add { AddHandler(EventNexus.SolriNexEventKey.TemplateUndoContextClosing, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.TemplateUndoContextClosing, value); }
        }

        /// <summary>
        /// Fires when the parser resumes after being suspended using ParserService.Suspend().
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event DefaultHandler ParserResumed
        {
            // ParserResumed and ParserSuspended are stored apart. A handler added only to
            // ParserSuspended is not stored for the resume.
            add { AddHandler(EventNexus.SolriNexEventKey.ParserResumed, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.ParserResumed, value); }
        }

        /// <summary>
        /// Fires when the parser service is suspended using ParserService.Suspend().
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event DefaultHandler ParserSuspended
        {
            add { AddHandler(EventNexus.SolriNexEventKey.ParserSuspended, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.ParserSuspended, value); }
        }

        /// <defaultValue>Enabled</defaultValue>
        public static event BeforeTextExpansionEventHandler BeforeTextExpansion
        {
            // BeforeTextExpansion and AfterTextExpansion have their own handler types.
            // TextExpansionsStarted and TextExpansionsFinished take DefaultHandler. All four keys
            // are distinct.
            add { AddHandler(EventNexus.SolriNexEventKey.BeforeTextExpansion, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.BeforeTextExpansion, value); }
        }

        /// <defaultValue>Enabled</defaultValue>
        public static event AfterTextExpansionEventHandler AfterTextExpansion
        {
            add { AddHandler(EventNexus.SolriNexEventKey.AfterTextExpansion, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.AfterTextExpansion, value); }
        }

        /// <defaultValue>Enabled</defaultValue>
        public static event DefaultHandler TextExpansionsStarted
        {
            add { AddHandler(EventNexus.SolriNexEventKey.TextExpansionsStarted, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.TextExpansionsStarted, value); }
        }

        /// <defaultValue>Enabled</defaultValue>
        public static event DefaultHandler TextExpansionsFinished
        {
            add { AddHandler(EventNexus.SolriNexEventKey.TextExpansionsFinished, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.TextExpansionsFinished, value); }
        }

        /// <summary>
        /// This function is here for SolriNex internal use only.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public static event SolriNexStateChangedEventHandler SolriNexStateChanged
        {
            // Like the other EditorBrowsable Never members, this stays public and goes through the
            // ordinary AddHandler and RemoveHandler calls.
            add { AddHandler(EventNexus.SolriNexEventKey.SolriNexStateChanged, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.SolriNexStateChanged, value); }
        }

        /// <defaultValue>Enabled</defaultValue>
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public static event HookWindowEventHandler HookWindowActivate
        {
            // The four HookWindow events share HookWindowEventHandler but are stored under four
            // keys: activate, create, destroy and set focus.
            add { AddHandler(EventNexus.SolriNexEventKey.HookWindowActivate, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.HookWindowActivate, value); }
        }

        /// <defaultValue>Enabled</defaultValue>
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public static event HookWindowEventHandler HookWindowCreate
        {
            add { AddHandler(EventNexus.SolriNexEventKey.HookWindowCreate, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.HookWindowCreate, value); }
        }

        /// <defaultValue>Enabled</defaultValue>
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public static event HookWindowEventHandler HookWindowDestroy
        {
            add { AddHandler(EventNexus.SolriNexEventKey.HookWindowDestroy, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.HookWindowDestroy, value); }
        }

        /// <defaultValue>Enabled</defaultValue>
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public static event HookWindowEventHandler HookWindowSetFocus
        {
            add { AddHandler(EventNexus.SolriNexEventKey.HookWindowSetFocus, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.HookWindowSetFocus, value); }
        }

        /// <summary>
        /// Fires when Visual Studio is deactivated.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event DefaultHandler VisualStudioDeactivated
        {
            // VisualStudioDeactivated and VisualStudioActivated take DefaultHandler and are stored
            // under separate keys. A handler tracking both states must be added to each.
            add { AddHandler(EventNexus.SolriNexEventKey.VisualStudioDeactivated, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.VisualStudioDeactivated, value); }
        }

        /// <summary>
        /// Fires when Visual Studio is activated.
        /// </summary>
        /// <defaultValue>Enabled</defaultValue>
        public static event DefaultHandler VisualStudioActivated
        {
            add { AddHandler(EventNexus.SolriNexEventKey.VisualStudioActivated, value); }
            remove { RemoveHandler(EventNexus.SolriNexEventKey.VisualStudioActivated, value); }
        }
    }
}
