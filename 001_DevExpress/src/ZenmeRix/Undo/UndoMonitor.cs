/*
 * Watches undo and redo commands in the IDE, raises cancellable before and after events for them,
 * and links text buffers edited together so that undoing one can be held back by the others. Each
 * "executing" command handler pushes an entry on a stack, and the matching "executed" handler pops
 * it, so the two events are meant to arrive in pairs. A linked transaction is opened, collects
 * each buffer that changes while it is open, and is then closed or aborted. Closed transactions
 * are kept by ID until the idle handler or FinalizeMonitor disposes them.
 */
using System;
using System.Collections;
using System.Windows.Forms;
using EnvDTE;
using TextManager = Microsoft.VisualStudio.TextManager.Interop;

using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.Diagnostics.Core;

namespace DevExpress.ZenmeRix.Undo
{
    /// <summary>
    /// Undo monitor driven entirely by event subscriptions made in InitializeMonitor and removed in
    /// FinalizeMonitor; the public linked-undo methods are called from elsewhere to bracket grouped
    /// edits.
    /// </summary>
    internal sealed class UndoMonitor : Monitor
    {
        /// <summary>
        /// Command group IDs compared against CommandExecuting/CommandExecuted args; the two groups
        /// use different command IDs for the same undo and redo actions.
        /// </summary>
        private static readonly Guid guidVSStd97 = new Guid("{5EFC7975-14BC-11CF-9B2B-00AA00573819}");
        private static readonly Guid guidVSStd2K = new Guid("{1496A755-94DE-11D0-8C3F-00C04FC2AAE2}");

        /// <summary>
        /// Command IDs checked when the group is guidVSStd97.
        /// </summary>
        private const int cmdidRedo = 29;
        private const int cmdidMultiLevelRedo = 30;
        private const int cmdidUndo = 43;
        private const int cmdidMultiLevelUndo = 44;

        /// <summary>
        /// Command IDs checked when the group is guidVSStd2K.
        /// </summary>
        private const int ecmdEditUndo = 71;
        private const int ecmdUndo = 72;
        private const int ecmdEditRedo = 73;
        private const int ecmdRedo = 74;

        /// <summary>
        /// Holds one ExecutingAction per undo or redo that passed the executing handler, so the
        /// executed handler can tell whether its notification was cancelled and can reuse the
        /// description.
        /// </summary>
        private Stack m_ExecutingActionStack;
        /// <summary>
        /// Closed linked transactions keyed by their Guid ID; lookups via GetLinkedUndoId during
        /// undo resolve against this table.
        /// </summary>
        private Hashtable m_Transactions;
        /// <summary>
        /// The transaction currently open between LinkedUndoOpened and
        /// LinkedUndoClosed/LinkedUndoAborted, or null; it is not in m_Transactions until closed.
        /// </summary>
        private LinkedUndoTransaction m_ActiveTransaction;

        /// <summary>
        /// Both collections must exist before the handlers are subscribed, because the handlers use
        /// them on the first event.
        /// </summary>
        protected internal override void InitializeMonitor(InitializeCause cause)
        {
            m_ExecutingActionStack = new Stack();
            m_Transactions = new Hashtable();
            EventNexus.CommandExecuting += new CommandExecutingEventHandler(ehCommandExecuting);
            EventNexus.CommandExecuted += new CommandExecutedEventHandler(ehCommandExecuted);
            EventNexus.EditorIdle += new EditorIdleEventHandler(ehEditorIdle);
        }
        protected internal override void FinalizeMonitor(FinalizeCause cause)
        {
            // Removal with new delegate instances works because delegates compare equal by target
            // and method.
            EventNexus.CommandExecuting -= new CommandExecutingEventHandler(ehCommandExecuting);
            EventNexus.CommandExecuted -= new CommandExecutedEventHandler(ehCommandExecuted);
            EventNexus.EditorIdle -= new EditorIdleEventHandler(ehEditorIdle);
            // Transactions already being disposed elsewhere are skipped so Dispose does not run
            // twice.
            foreach (LinkedUndoTransaction transaction in m_Transactions.Values)
            {
                if (!transaction.IsDisposed && !transaction.IsDisposing)
                {
                    transaction.Dispose();
                }
            }
            // The open transaction has to be disposed on its own, since only closed ones are
            // stored in m_Transactions.
            if (m_ActiveTransaction != null)
            {
                m_ActiveTransaction.Dispose();
                m_ActiveTransaction = null;
            }
            m_Transactions = null;
            m_ExecutingActionStack = null;
        }
        protected internal override string Name
        {
            get { return "UndoMonitor"; }
        }
        /// <summary>
        /// Decides whether to let the IDE run its undo or redo; setting CancelDefault stops the
        /// command when a listener cancelled it or the user declined a linked undo.
        /// </summary>
        private void ehCommandExecuting(CommandExecutingEventArgs ea)
        {
            // Number of levels to undo or redo: 1 unless CustomIn holds a boxed int, for example a
            // multi-level undo passing 3 gives count 3. A value of another numeric type, such as
            // long, is ignored and leaves 1.
            int count = 1;
            if (ea.HasCustomIn && ea.CustomIn.GetType() == typeof(int))
            {
                count = (int)ea.CustomIn;
            }

            if (ea.CommandGroup == guidVSStd97)
            {
                int commandID = ea.CommandID;
                switch (commandID)
                {
                    case cmdidUndo:
                    case cmdidMultiLevelUndo:
                        // Both the single and multi-level command IDs go to the same handler; only
                        // count differs.
                        if (OnUndoActionExecuting(count))
                            ea.CancelDefault = true;
                        break;
                    case cmdidRedo:
                    case cmdidMultiLevelRedo:
                        if (OnRedoActionExecuting(count))
                            ea.CancelDefault = true;
                        break;
                }
            }
            else if (ea.CommandGroup == guidVSStd2K)
            {
                switch (ea.CommandID)
                {
                    case ecmdEditUndo:
                    case ecmdUndo:
                        if (OnUndoActionExecuting(count))
                            ea.CancelDefault = true;
                        break;
                    case ecmdEditRedo:
                    case ecmdRedo:
                        if (OnRedoActionExecuting(count))
                            ea.CancelDefault = true;
                        break;
                }
            }
        }
        /// <summary>
        /// Counterpart of ehCommandExecuting, reading count the same way but then ignoring it; each
        /// matching command pops one stack entry.
        /// </summary>
        private void ehCommandExecuted(CommandExecutedEventArgs ea)
        {
            int count = 1;
            if (ea.HasCustomIn && ea.CustomIn.GetType() == typeof(int))
            {
                count = (int)ea.CustomIn;
            }

            if (ea.CommandGroup == guidVSStd97)
            {
                int commandID = ea.CommandID;
                switch (commandID)
                {
                    case cmdidUndo:
                    case cmdidMultiLevelUndo:
                        OnUndoActionExecuted();
                        break;
                    case cmdidRedo:
                    case cmdidMultiLevelRedo:
                        OnRedoActionExecuted();
                        break;
                }
            }
            else if (ea.CommandGroup == guidVSStd2K)
            {
                switch (ea.CommandID)
                {
                    case ecmdEditUndo:
                    case ecmdUndo:
                        OnUndoActionExecuted();
                        break;
                    case ecmdEditRedo:
                    case ecmdRedo:
                        OnRedoActionExecuted();
                        break;
                }
            }
        }
        /// <summary>
        /// Runs on editor idle so the pruning cost is paid outside of editing.
        /// </summary>
        private void ehEditorIdle(EditorIdleEventArgs ea)
        {
            // Clean up any transactions that have become invalid.
            if (m_Transactions.Count == 0)
            {
                return;
            }

            // Iterates a copy of the values, because removing from a Hashtable while enumerating
            // its Values collection throws InvalidOperationException.
            LinkedUndoTransaction[] transactions = new LinkedUndoTransaction[m_Transactions.Count];
            m_Transactions.Values.CopyTo(transactions, 0);
            foreach (LinkedUndoTransaction transaction in transactions)
            {
                if (transaction.IsInvalid())
                {
                    // Removal comes first, so the transaction is no longer found by ID even if its
                    // Dispose prompts or fails.
                    m_Transactions.Remove(transaction.ID);
                    if (!transaction.IsDisposed && !transaction.IsDisposing)
                    {
                        transaction.Dispose();
                    }
                }
            }
        }
        /// <summary>
        /// Raises the redo-executed event only for an entry that was not cancelled, describing it
        /// with the text captured when the redo started.
        /// </summary>
        private void OnRedoActionExecuted()
        {
            TextBufferUndoManager undoManager = GetActiveUndoManager();
            if (undoManager == null)
            {
                Log.SendErrorWithStackTrace("Redo has executed in Visual Studio but there is no active undo manager.");
                return;
            }

            ExecutingAction executingAction = null;
            // An empty stack means no executing entry was pushed for this redo, so there is
            // nothing to report.
            if (m_ExecutingActionStack.Count > 0)
            {
                executingAction = (ExecutingAction)m_ExecutingActionStack.Pop();
            }
            else
            {
                Log.SendErrorWithStackTrace("Unexpected: Redo has executed but the executing action stack is empty.");
                return;
            }

            // A cancelled entry is still popped, which keeps the stack balanced, but no executed
            // event is raised for it.
            if (executingAction.Cancelled)
            {
                return;
            }

            EventNexus.OnRedoActionExecuted(new UndoRedoActionExecutedEventArgs(undoManager, executingAction.Description));
        }
        /// <summary>
        /// Returns true to make the IDE skip the redo. Unlike undo, this path asks only the event
        /// listeners and never checks linked transactions.
        /// </summary>
        private bool OnRedoActionExecuting(int count)
        {
            TextBufferUndoManager undoManager = GetActiveUndoManager();
            if (undoManager == null)
            {
                Log.SendErrorWithStackTrace("Redo is executing in Visual Studio but there is no active undo manager.");
                return false;
            }

            // An out-of-range count logs and returns false, leaving the IDE default in place and
            // pushing no entry; for example, with RedoCount 2, a count of 5 is rejected.
            if (count < 1 || count > undoManager.RedoCount)
            {
                Log.SendErrorWithStackTrace("Redo is executing for a redo action that doesn't exist. Expected 1 to {0} but was {1}.", undoManager.RedoCount, count);
                return false;
            }

            // The warning is only logged; the code continues with whatever array came back.
            IUndoRedoAction[] actions = undoManager.GetRedoActions(count);
            if (actions.Length != count)
            {
                Log.SendWarningWithStackTrace("Expected 'count' to equal actions.Length. count = {0}, actions.Length = {1}", count, actions.Length);
            }

            // Listeners see the full array of actions and can set Cancel on the shared args
            // object.
            UndoRedoActionExecutingEventArgs args = new UndoRedoActionExecutingEventArgs(undoManager, actions);
            EventNexus.OnRedoActionExecuting(args);
            if (args.Cancel)
            {
                EventNexus.OnRedoActionCancelled(new UndoRedoActionCancelledEventArgs(undoManager, actions));
                // The entry records the description of the last element of actions; with count 3
                // that is actions[2].
                m_ExecutingActionStack.Push(new ExecutingAction(actions[actions.Length - 1].Description, true));
                return true; // Stop execution in Visual Studio when we have been cancelled.
            }
            else
            {
                m_ExecutingActionStack.Push(new ExecutingAction(actions[actions.Length - 1].Description, false));
            }

            return false;
        }
        private void OnUndoActionExecuted()
        {
            TextBufferUndoManager undoManager = GetActiveUndoManager();
            if (undoManager == null)
            {
                Log.SendErrorWithStackTrace("Undo has executed in Visual Studio but there is no active undo manager.");
                return;
            }

            ExecutingAction executingAction = null;
            if (m_ExecutingActionStack.Count > 0)
            {
                executingAction = (ExecutingAction)m_ExecutingActionStack.Pop();
            }
            else
            {
                Log.SendErrorWithStackTrace("Unexpected: Undo has executed but the executing action stack is empty.");
                return;
            }

            if (executingAction.Cancelled)
            {
                return;
            }

            EventNexus.OnUndoActionExecuted(new UndoRedoActionExecutedEventArgs(undoManager, executingAction.Description));
        }
        /// <summary>
        /// Returns true to make the IDE skip the undo. The undo is checked in two stages: first the
        /// listeners can cancel, then any linked transactions touched by these actions may ask the
        /// user for confirmation.
        /// </summary>
        private bool OnUndoActionExecuting(int count)
        {
            TextBufferUndoManager undoManager = GetActiveUndoManager();
            if (undoManager == null)
            {
                Log.SendErrorWithStackTrace("Undo is executing in Visual Studio but there is no active undo manager.");
                return false;
            }

            // Same range rule as redo, checked against UndoCount: count must be at least 1 and no
            // more than the available undo levels.
            if (count < 1 || count > undoManager.UndoCount)
            {
                Log.SendErrorWithStackTrace("Undo is executing for an undo action that doesn't exist. Expected 1 to {0} but was {1}.", undoManager.UndoCount, count);
                return false;
            }

            IUndoRedoAction[] actions = undoManager.GetUndoActions(count);
            if (actions.Length != count)
            {
                Log.SendWarningWithStackTrace("Expected 'count' to equal actions.Length. count = {0}, actions.Length = {1}", count, actions.Length);
            }

            UndoRedoActionExecutingEventArgs args = new UndoRedoActionExecutingEventArgs(undoManager, actions);
            EventNexus.OnUndoActionExecuting(args);
            if (args.Cancel)
            {
                EventNexus.OnUndoActionCancelled(new UndoRedoActionCancelledEventArgs(undoManager, actions));
                m_ExecutingActionStack.Push(new ExecutingAction(actions[actions.Length - 1].Description, true));
                return true; // Stop execution in Visual Studio when we have been cancelled.
            }
            else
            {
                m_ExecutingActionStack.Push(new ExecutingAction(actions[actions.Length - 1].Description, false));
            }

            // At this point the executing entry has already been pushed. If the user declines
            // below, that entry is replaced on the stack by one flagged as cancelled.
            ArrayList linkedTransactions = new ArrayList();
            foreach (IUndoRedoAction action in actions)
            {
                // GetLinkedUndoId maps each action's index to the transaction that was closed
                // around it; Guid.Empty marks an action that belongs to no linked transaction.
                Guid linkedID = undoManager.GetLinkedUndoId(action.Index);
                if (linkedID != Guid.Empty)
                {
                    // The Hashtable indexer returns null for an unknown key, so a transaction
                    // already pruned at idle is only logged and skipped.
                    LinkedUndoTransaction linkedUndoTransaction = (LinkedUndoTransaction)m_Transactions[linkedID];
                    if (linkedUndoTransaction == null)
                    {
                        Log.SendErrorWithStackTrace("Linked undo transaction with id, {0:b}, not found.", linkedID);
                    }
                    else
                    {
                        linkedTransactions.Add(linkedUndoTransaction);
                    }
                }
            }

            // If there are linked transactions then check that we're allowed to perform this undo.
            if (linkedTransactions.Count > 0)
            {
                // Gathers buffers from every linked transaction that currently block, with the
                // buffer being undone excluded by GetBlockingTextBuffers.
                ArrayList blockingTextBuffers = new ArrayList();
                foreach (LinkedUndoTransaction transaction in linkedTransactions)
                {
                    blockingTextBuffers.AddRange(transaction.GetBlockingTextBuffers(undoManager));
                }
                // The prompt appears only when at least one other buffer blocks; linked
                // transactions with no blocking buffers let the undo go ahead silently.
                if (blockingTextBuffers.Count > 0)
                {
                    // A modal Yes/No warning owned by the IDE window; the answer decides whether
                    // the undo goes ahead.
                    DialogResult result = MessageBox.Show(DevExpress.SolriNex.Core.SolriNex.IDE,
                                                          "Performing undo may lose changes in some files. Would you like to continue?",
                                                          "Files changes are blocking undo",
                                                          MessageBoxButtons.YesNo,
                                                          MessageBoxIcon.Warning);
                    if (result == DialogResult.Yes)
                    {
                        // Unblock the linked undo transactions. We do this in the opposite order as
                        // linked undo must finish with the first transaction.
                        for (int i = linkedTransactions.Count - 1; i >= 0 ; i--)
                        {
                            ((LinkedUndoTransaction)linkedTransactions[i]).UnblockTextBuffers(undoManager);
                        }
                    }
                    else
                    {
                        // Only the top entry is replaced, which is the one pushed earlier in this
                        // same call.
                        ExecutingAction declinedAction = (ExecutingAction)m_ExecutingActionStack.Pop();
                        m_ExecutingActionStack.Push(new ExecutingAction(declinedAction.Description, true));
                        return true; // Stop execution.
                    }
                }
            }

            return false;
        }
        /// <summary>
        /// Undo state is taken from whichever text buffer is active; with no active buffer the
        /// callers log and let the IDE proceed.
        /// </summary>
        private TextBufferUndoManager GetActiveUndoManager()
        {
            DevExpress.ZenmeRix.TextBuffers.ITextBuffer activeTextBuffer = DevExpress.SolriNex.Core.SolriNex.TextBuffers.Active;
            if (activeTextBuffer == null)
            {
                return null;
            }
            // A direct cast, so an undo manager of another type throws InvalidCastException
            // instead of returning null.
            return (TextBufferUndoManager)activeTextBuffer.UndoManager;
        }
        /// <summary>
        /// Starts grouping buffer changes; a second open while one is active is logged and ignored,
        /// keeping the first transaction.
        /// </summary>
        public void LinkedUndoOpened()
        {
            if (IsLinkedUndoOpen)
            {
                Log.SendErrorWithStackTrace("An attempt was made to open a linked undo transaction but a transaction is already open that has not been closed or aborted.");
                return;
            }

            m_ActiveTransaction = new LinkedUndoTransaction();
        }
        /// <summary>
        /// Registers the active transaction under its ID before closing it, then clears the active
        /// slot so a new one can open. The transaction must have been opened first.
        /// </summary>
        public void LinkedUndoClosed()
        {
            m_Transactions.Add(m_ActiveTransaction.ID, m_ActiveTransaction);
            // Closed locks every participating buffer and marks the transaction ID in each
            // buffer's undo manager.
            m_ActiveTransaction.Closed();
            m_ActiveTransaction = null;
        }
        /// <summary>
        /// Drops the open transaction without registering it, so it can never block an undo; with
        /// nothing open this does nothing.
        /// </summary>
        public void LinkedUndoAborted()
        {
            if (m_ActiveTransaction == null)
            {
                return;
            }

            m_ActiveTransaction.Dispose();
            m_ActiveTransaction = null;
        }
        /// <summary>
        /// Records a changed buffer in the open transaction; changes while no transaction is open
        /// are not tracked.
        /// </summary>
        public void TextBufferChanged(DevExpress.ZenmeRix.TextBuffers.TextBuffer textBuffer)
        {
            if (m_ActiveTransaction != null)
            {
                m_ActiveTransaction.AddTextBuffer(textBuffer);
            }
        }
        public bool IsLinkedUndoOpen
        {
            get
            {
                return m_ActiveTransaction != null;
            }
        }

        #region Nested types

        /// <summary>
        /// Stack entry pairing an undo or redo's description with whether its executing phase was
        /// cancelled.
        /// </summary>
        private class ExecutingAction
        {
            public readonly string Description;
            public readonly bool Cancelled;
            public ExecutingAction(string description, bool cancelled)
            {
                Description = description;
                Cancelled = cancelled;
            }
        }

        /// <summary>
        /// Group of text buffers changed together, identified by a new Guid; disposing it saves
        /// those buffers and releases their locks.
        /// </summary>
        private class LinkedUndoTransaction : DevExpress.SolriNex.Common.DisposableObject
        {
            /// <summary>
            /// Wraps one buffer and holds at most one lock on it.
            /// </summary>
            private class ParticipatingTextBuffer
            {
                private DevExpress.ZenmeRix.TextBuffers.TextBuffer m_TextBuffer;
                private DevExpress.ZenmeRix.TextBuffers.ITextBufferLock m_Lock;
                public ParticipatingTextBuffer(DevExpress.ZenmeRix.TextBuffers.TextBuffer textBuffer)
                {
                    if (textBuffer == null)
                    {
                        throw new ArgumentNullException("textBuffer");
                    }
                    m_TextBuffer = textBuffer;
                }
                /// <summary>
                /// Repeated calls keep the single existing lock instead of adding more.
                /// </summary>
                public void Lock()
                {
                    if (m_Lock != null)
                    {
                        return;
                    }
                    m_Lock = m_TextBuffer.AddLock();
                }
                /// <summary>
                /// Safe on a buffer that was never locked, which is the state of buffers in an
                /// aborted transaction.
                /// </summary>
                public void Unlock()
                {
                    if (m_Lock == null)
                    {
                        return;
                    }
                    m_Lock.Release();
                    m_Lock = null;
                }
                public DevExpress.ZenmeRix.TextBuffers.TextBuffer TextBuffer
                {
                    get { return m_TextBuffer; }
                }
            }
            
            /// <summary>
            /// The ID is stored in each participating undo manager by Closed and is the key in
            /// m_Transactions.
            /// </summary>
            private Guid m_ID;
            private ArrayList m_ParticipatingTextBuffers = new ArrayList();
            public LinkedUndoTransaction()
            {
                m_ID = Guid.NewGuid();
            }
            /// <summary>
            /// Linear search by reference; lists stay small, one entry per distinct buffer.
            /// </summary>
            private bool Contains(DevExpress.ZenmeRix.TextBuffers.TextBuffer textBuffer)
            {
                foreach (ParticipatingTextBuffer ptb in m_ParticipatingTextBuffers)
                {
                    if (ptb.TextBuffer == textBuffer)
                    {
                        return true;
                    }
                }
                return false;
            }
            private DevExpress.ZenmeRix.TextBuffers.TextBuffer[] GetParticipatingTextBuffers()
            {
                int count = m_ParticipatingTextBuffers.Count;
                DevExpress.ZenmeRix.TextBuffers.TextBuffer[] participatingTextBuffers = new DevExpress.ZenmeRix.TextBuffers.TextBuffer[count];
                for (int i = 0; i < count; i++)
                {
                    participatingTextBuffers[i] = ((ParticipatingTextBuffer)m_ParticipatingTextBuffers[i]).TextBuffer;
                }
                return participatingTextBuffers;
            }
            /// <summary>
            /// Buffers are passed to SaveItemsDialog.SaveBuffers before their locks are released;
            /// the list is then set to null.
            /// </summary>
            protected override void Dispose(bool disposing)
            {
                if (disposing)
                {
                    SaveItemsDialog.SaveBuffers(GetParticipatingTextBuffers());

                    foreach (ParticipatingTextBuffer ptb in m_ParticipatingTextBuffers)
                    {
                        ptb.Unlock();
                    }

                    m_ParticipatingTextBuffers.Clear();
                    // With the list set to null, IsInvalid reports this transaction as invalid
                    // from now on.
                    m_ParticipatingTextBuffers = null;
                }
            }
            /// <summary>
            /// Null and duplicate buffers are ignored, so a buffer changed many times is listed
            /// only once.
            /// </summary>
            public void AddTextBuffer(DevExpress.ZenmeRix.TextBuffers.TextBuffer textBuffer)
            {
                if (textBuffer == null || Contains(textBuffer))
                {
                    return;
                }

                m_ParticipatingTextBuffers.Add(new ParticipatingTextBuffer(textBuffer));
            }
            /// <summary>
            /// Each buffer is locked before its undo manager learns the transaction ID, leaving it
            /// held for the transaction's lifetime.
            /// </summary>
            public void Closed()
            {
                foreach (ParticipatingTextBuffer ptb in m_ParticipatingTextBuffers)
                {
                    ptb.Lock();
                    ptb.TextBuffer.UndoManager.LinkedUndoClosed(m_ID);
                }
            }
            /// <summary>
            /// Returns the other participating buffers whose undo managers still block this
            /// transaction; the buffer of the undo manager that was invoked is left out.
            /// </summary>
            public DevExpress.ZenmeRix.TextBuffers.TextBuffer[] GetBlockingTextBuffers(TextBufferUndoManager invokedUndoManager)
            {
                ArrayList textBuffers = new ArrayList(GetParticipatingTextBuffers());

                // Walking backwards keeps indices valid while RemoveAt shifts later items down.
                for (int i = textBuffers.Count - 1; i >= 0; i--)
                {
                    DevExpress.ZenmeRix.TextBuffers.TextBuffer textBuffer = (DevExpress.ZenmeRix.TextBuffers.TextBuffer)textBuffers[i];
                    if (textBuffer == invokedUndoManager.TextBuffer || !textBuffer.UndoManager.BlocksLinkedUndo(m_ID))
                    {
                        textBuffers.RemoveAt(i);
                    }
                }

                return (DevExpress.ZenmeRix.TextBuffers.TextBuffer[])textBuffers.ToArray(typeof(DevExpress.ZenmeRix.TextBuffers.TextBuffer));
            }
            /// <summary>
            /// Recomputes the blocking set and clears the block for this ID in each of those
            /// buffers.
            /// </summary>
            public void UnblockTextBuffers(TextBufferUndoManager invokedUndoManager)
            {
                DevExpress.ZenmeRix.TextBuffers.TextBuffer[] blockingTextBuffers = GetBlockingTextBuffers(invokedUndoManager);
                foreach (DevExpress.ZenmeRix.TextBuffers.TextBuffer textBuffer in blockingTextBuffers)
                {
                    textBuffer.UndoManager.UnblockLinkedUndo(m_ID);
                }
            }
            /// <summary>
            /// A transaction stays valid while at least one buffer is open in a window and still
            /// participates under this ID. For example, with two buffers, one closed and one still
            /// participating, the result is false. A disposed or empty transaction is invalid.
            /// </summary>
            public bool IsInvalid()
            {
                bool isInvalid = true;
                if (m_ParticipatingTextBuffers != null)
                {
                    foreach (ParticipatingTextBuffer ptb in m_ParticipatingTextBuffers)
                    {
                        if (ptb.TextBuffer.WindowCount > 0 && ptb.TextBuffer.UndoManager.ParticipatesInLinkedUndo(m_ID))
                        {
                            isInvalid = false;
                            break;
                        }
                    }
                }
                return isInvalid;
            }
            public Guid ID
            {
                get { return m_ID; }
            }
        }

        #endregion
    }
}
