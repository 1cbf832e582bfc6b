/*
 * Carries a selector move between ReorderSelector and its handlers: the old range, the direction
 * and the requested step count go in, and handlers write back NewRange and SelectorPosition.
 * NewRange starts equal to the old range, so a handler that leaves it alone keeps the selection
 * where it was.
 */
using System;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.PlugInCore
{
    public class SelectorMovedEventArgs : EventArgs
    {
        #region Private fields
        MoveDirection _Direction;
        SourceRange _OldRange;
        SourceRange _NewRange;
        /// <summary>
        /// The constructor always overwrites this Middle initializer with the position it is given.
        /// </summary>
        SelectorPosition _SelectorPosition = SelectorPosition.Middle;
        int _PositionsCount;
        #endregion
        #region ctors, dtor
        public SelectorMovedEventArgs(MoveDirection direction, SourceRange oldRange, SelectorPosition selectorPosition)
            : base()
        {
            _Direction = direction;
            _OldRange = oldRange;
            _NewRange = oldRange;
            _SelectorPosition = selectorPosition;
            // OnMoveSelector overwrites this with its positionsCount; other callers leave it at 1.
            _PositionsCount = 1;
        }
        #endregion
        #region Public properties
        public MoveDirection Direction { get { return _Direction; } }
        public SourceRange OldRange { get { return _OldRange; } }
        public SourceRange NewRange
        {
            get { return _NewRange; }
            set
            {
                if (_NewRange == value)
                    return;
                _NewRange = value;
            }
        }
        public SelectorPosition SelectorPosition
        {
            get { return _SelectorPosition; }
            set
            {
                if (_SelectorPosition == value)
                    return;
                _SelectorPosition = value;
            }
        }
        public int PositionsCount
        {
            get { return _PositionsCount; }
            set { _PositionsCount = value; }
        }
        #endregion
    } // class SelectorMovedEventArgs
}
