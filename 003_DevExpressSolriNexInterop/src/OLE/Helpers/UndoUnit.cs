using System;

namespace DevExpress.SolriNex.Interop.OLE.Helpers
{
    /// <summary>
    /// An undo unit as the host's undo manager sees it: UnitObject is the OLE undo unit object
    /// that stands for it.
    /// </summary>
    public interface IUndoUnit
    {
        object UnitObject { get; }
    }

    /// <summary>
    /// Implemented by the OLE object of an undo unit, to lead back to the unit it stands for.
    /// </summary>
    public interface IUndoUnitObject
    {
        IUndoUnit Owner { get; }
    }

    /// <summary>
    /// Base of the undo units: a subclass says what Execute does, the unit that reverses it and its
    /// description. Its OLE object is made on first use and kept, so the undo manager always sees
    /// the same object for it.
    /// </summary>
    public abstract class UndoUnit : IUndoUnit
    {
        private MsOleUndoUnitImpl _UnitObject;

        protected abstract void Execute();
        protected abstract UndoUnit ReverseUnit();
        protected abstract string Description { get; }

        internal void OnExecute()
        {
            Execute();
        }

        internal UndoUnit OnReverseUnit()
        {
            return ReverseUnit();
        }

        internal string GetDescription()
        {
            return Description;
        }

        public object UnitObject
        {
            get
            {
                if (_UnitObject == null)
                    _UnitObject = new MsOleUndoUnitImpl(this);
                return _UnitObject;
            }
        }
    }
}
