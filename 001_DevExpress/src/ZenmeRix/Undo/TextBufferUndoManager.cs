using System;
using System.Collections;
using DevExpress.ZenmeRix.TextBuffers;
using Microsoft.VisualStudio.OLE.Interop;

namespace DevExpress.ZenmeRix.Undo
{
    /// <summary>
    /// Wraps the buffer's OLE undo manager and records, for each linked-undo id, a position counted
    /// from the oldest undo action, so the recorded point stays fixed while newer actions are
    /// pushed on top.
    /// </summary>
    internal class TextBufferUndoManager : TextBufferObject, ITextBufferUndoManager, IUndoManager
    {
        private UndoManager m_UndoManager;
        private Hashtable m_LinkedUndoPositions;
        private class LinkedUndoPosition
        {
            private Guid m_ID;
            private string m_Description;
            private int m_Position;
            public LinkedUndoPosition(Guid id, string description, int position)
            {
                m_ID = id;
                m_Description = description;
                m_Position = position;
            }
            public Guid ID
            {
                get { return m_ID; }
            }
            public string Description
            {
                get { return m_Description; }
            }
            public int Position
            {
                get { return m_Position; }
            }
        }
        public TextBufferUndoManager(TextBuffer textBuffer) : base(textBuffer)
        {
            m_UndoManager = new UndoManager(textBuffer.GetOleUndoManager());
            m_LinkedUndoPositions = new Hashtable();
        }
        /// <summary>
        /// Converts an undo index (0 is the most recent action) to a position counted from the
        /// oldest one. With UndoCount 5, index 0 gives position 4 and index 4 gives position 0.
        /// </summary>
        private int IndexToPosition(int index)
        {
            int currentTop = m_UndoManager.UndoCount-1;
            return Math.Abs(index - currentTop);
        }
        /// <summary>
        /// Inverse of IndexToPosition for positions on the undo stack. With UndoCount 5, position 4
        /// gives index 0; a position on the redo stack gives a negative index.
        /// </summary>
        private int PositionToIndex(int position)
        {
            return (m_UndoManager.UndoCount-1) - position;
        }
        /// <summary>
        /// Returns -1 when the id is unknown or its recorded action no longer matches; otherwise
        /// the current undo index of the linked action, negative when it was undone and now sits on
        /// the redo stack.
        /// </summary>
        private int GetIndexOfLinkedUndo(Guid id)
        {
            if (!ParticipatesInLinkedUndo(id))
                return -1;
            LinkedUndoPosition linkedUndoPosition = (LinkedUndoPosition)m_LinkedUndoPositions[id];
            return PositionToIndex(linkedUndoPosition.Position);
        }
        /// <summary>
        /// Records the most recent undo action as the linked point for this id, at position
        /// UndoCount-1. Hashtable.Add throws if the id is already recorded.
        /// </summary>
        public void LinkedUndoClosed(Guid id)
        {
            m_LinkedUndoPositions.Add(id,new LinkedUndoPosition(id,m_UndoManager.LastUndoAction.Description,IndexToPosition(0)));    
        }
        /// <summary>
        /// Checks that the recorded point still holds the same action. A position at or above
        /// UndoCount is looked up in the redo stack at position - UndoCount. For example, UndoCount
        /// 3 and position 4 give redo index 1. Matching is by description only.
        /// </summary>
        public bool ParticipatesInLinkedUndo(Guid id)
        {
            if (!m_LinkedUndoPositions.ContainsKey(id))
                return false;
            LinkedUndoPosition linkedUndoPosition = (LinkedUndoPosition)m_LinkedUndoPositions[id];
            int linkedUndoPosition_Position = linkedUndoPosition.Position;
            if (linkedUndoPosition_Position >= m_UndoManager.UndoCount)
            {
                int indexInRedoStack = linkedUndoPosition_Position-m_UndoManager.UndoCount;
                if (indexInRedoStack >= m_UndoManager.RedoCount || 
                    m_UndoManager.GetRedoAction(indexInRedoStack).Description != linkedUndoPosition.Description)
                {
                    // A stale entry is dropped, so later calls treat the id as not participating.
                    m_LinkedUndoPositions.Remove(id);
                    return false;                    
                }
            }
            else
            {
                if (m_UndoManager.GetUndoAction(PositionToIndex(linkedUndoPosition_Position)).Description != linkedUndoPosition.Description)
                {
                    m_LinkedUndoPositions.Remove(id);
                    return false;                    
                }
            }
            return true;
        }
        /// <summary>
        /// True only when newer actions sit above the linked one. An id that does not participate
        /// (-1) does not block.
        /// </summary>
        public bool BlocksLinkedUndo(Guid id)
        {
            return GetIndexOfLinkedUndo(id) > 0;
        }
        /// <summary>
        /// Undo(action) undoes through that action. Undoing index-1 therefore leaves the linked
        /// action on top: with index 2, actions 1 and 0 are undone.
        /// </summary>
        public void UnblockLinkedUndo(Guid id)
        {
            int linkedUndoIndex = GetIndexOfLinkedUndo(id);
            // The linked action is already the most recent one, or is not on the undo stack.
            if (linkedUndoIndex <= 0)
                return;
            IUndoRedoAction actionToBeUndone = GetUndoAction(linkedUndoIndex-1);
            Undo(actionToBeUndone);            
        }
        /// <summary>
        /// Returns Guid.Empty when no recorded point sits at that index's position. Entries are not
        /// validated here.
        /// </summary>
        public Guid GetLinkedUndoId(int index)
        {
            int position = IndexToPosition(index);
            foreach (DictionaryEntry entry in m_LinkedUndoPositions)
            {
                int entry_position = ((LinkedUndoPosition)entry.Value).Position;
                if (entry_position == position)
                    return ((Guid)entry.Key);
            }
            return Guid.Empty;
        }
        public IOleUndoManager OleUndoManager
        {
            get { return m_UndoManager.OleUndoManager;  }
        }
        public IUndoRedoAction[] GetRedoActions()
        {
            return m_UndoManager.GetRedoActions();
        }
        public IUndoRedoAction[] GetRedoActions(int maxCount)
        {
            return m_UndoManager.GetRedoActions(maxCount);
        }
        public IUndoRedoAction[] GetUndoActions()
        {
            return m_UndoManager.GetUndoActions();
        }
        public IUndoRedoAction[] GetUndoActions(int maxCount)
        {
            return m_UndoManager.GetUndoActions(maxCount);
        }
        /// <summary>
        /// Gets the specified redo action.  Index zero is the most current redo action.
        /// </summary>
        /// <param name="index">index of the redo action</param>
        /// <returns>the specified redo action</returns>
        public IUndoRedoAction GetRedoAction(int index)
        {
            return m_UndoManager.GetRedoAction(index);   
        }
        /// <summary>
        /// Gets the specified undo action.  Index zero is the most current undo action.
        /// </summary>
        /// <param name="index">index of the desired undo action</param>
        /// <returns>the specified undo action</returns>
        public IUndoRedoAction GetUndoAction(int index)
        {
            return m_UndoManager.GetUndoAction(index);
        }
        /// <summary>
        /// Redoes all actions through and including the specified action
        /// </summary>
        /// <param name="action">the action to redo to</param>
        public void Redo(IUndoRedoAction action)
        {
            m_UndoManager.Redo(action);
        }
        /// <summary>
        /// Undoes all actions through and including the specified action
        /// </summary>
        public void Undo(IUndoRedoAction action)
        {
            m_UndoManager.Undo(action);
        }
        /// <summary>
        /// The most recenly committed redo action.
        /// </summary>
        public IUndoRedoAction LastRedoAction
        {
            get { return m_UndoManager.LastRedoAction; }
        }
        /// <summary>
        /// The most recenly committed undo action
        /// </summary>
        public IUndoRedoAction LastUndoAction
        {
            get { return m_UndoManager.LastUndoAction; }
        }
        /// <summary>
        /// The number of redoable actions
        /// </summary>
        public int RedoCount
        {
            get { return m_UndoManager.RedoCount; }
        }
        /// <summary>
        /// The number of undoable actions
        /// </summary>
        public int UndoCount
        {
            get { return m_UndoManager.UndoCount; }
        }
        ITextBuffer ITextBufferUndoManager.TextBuffer
        {
            get { return TextBuffer; }
        }
    }
}
