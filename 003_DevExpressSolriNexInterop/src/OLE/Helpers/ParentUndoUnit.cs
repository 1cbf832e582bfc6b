using System;
using System.Collections.Generic;
using MsOLE = Microsoft.VisualStudio.OLE.Interop;

namespace DevExpress.SolriNex.Interop.OLE.Helpers
{
    /// <summary>
    /// An undo unit that gathers the units added while it is open on an undo manager, so that
    /// they undo and redo as one action under its description.
    /// </summary>
    public interface IParentUndoUnit : IUndoUnit
    {
    }

    public class ParentUndoUnit : IParentUndoUnit
    {
        private readonly string _Description;
        private MsOleParentUndoUnitImpl _UnitObject;

        public ParentUndoUnit(string description)
        {
            _Description = description;
        }

        public string Description
        {
            get { return _Description; }
        }

        public object UnitObject
        {
            get
            {
                if (_UnitObject == null)
                    _UnitObject = new MsOleParentUndoUnitImpl(this, _Description);
                return _UnitObject;
            }
        }
    }

    /// <summary>
    /// The host's parent undo unit contract over the gathered units: a parent opened inside this
    /// one takes the units until it is closed; Do undoes the units last first, gathering their
    /// reverse units in a new parent of the same description for the redo.
    /// </summary>
    internal class MsOleParentUndoUnitImpl : IUndoUnitObject, MsOLE.IOleParentUndoUnit
    {
        const int S_OK = 0;
        const int S_FALSE = 1;
        const int E_INVALIDARG = unchecked((int)0x80070057);

        readonly IUndoUnit _Owner;
        readonly string _Description;
        readonly List<MsOLE.IOleUndoUnit> _Units = new List<MsOLE.IOleUndoUnit>();
        MsOLE.IOleParentUndoUnit _OpenChild;

        public MsOleParentUndoUnitImpl(IUndoUnit owner, string description)
        {
            _Owner = owner;
            _Description = description;
        }

        public IUndoUnit Owner
        {
            get { return _Owner; }
        }

        public void Do(MsOLE.IOleUndoManager pUndoManager)
        {
            MsOLE.IOleParentUndoUnit reverse = null;
            if (pUndoManager != null)
            {
                reverse = (MsOLE.IOleParentUndoUnit)new ParentUndoUnit(_Description).UnitObject;
                pUndoManager.Open(reverse);
            }
            try
            {
                for (int i = _Units.Count - 1; i >= 0; i--)
                    _Units[i].Do(pUndoManager);
            }
            finally
            {
                if (reverse != null)
                    pUndoManager.Close(reverse, 1);
            }
        }

        public void GetDescription(out string pBstr)
        {
            pBstr = _Description;
        }

        public void GetUnitType(out Guid pClsid, out int plID)
        {
            pClsid = Guid.Empty;
            plID = 0;
        }

        public void OnNextAdd()
        {
        }

        public void Open(MsOLE.IOleParentUndoUnit pPUU)
        {
            if (_OpenChild != null)
                _OpenChild.Open(pPUU);
            else
                _OpenChild = pPUU;
        }

        public int Close(MsOLE.IOleParentUndoUnit pPUU, int fCommit)
        {
            if (_OpenChild == null)
                return S_FALSE;
            if (_OpenChild != pPUU)
            {
                // The unit to close is open deeper down.
                return _OpenChild.Close(pPUU, fCommit) == S_FALSE ? E_INVALIDARG : S_OK;
            }
            _OpenChild = null;
            if (fCommit != 0)
                _Units.Add(pPUU);
            return S_OK;
        }

        public void Add(MsOLE.IOleUndoUnit pUU)
        {
            if (_OpenChild != null)
            {
                _OpenChild.Add(pUU);
                return;
            }
            if (_Units.Count > 0)
                _Units[_Units.Count - 1].OnNextAdd();
            _Units.Add(pUU);
        }

        public int FindUnit(MsOLE.IOleUndoUnit pUU)
        {
            foreach (MsOLE.IOleUndoUnit unit in _Units)
            {
                if (unit == pUU)
                    return S_OK;
                MsOLE.IOleParentUndoUnit parent = unit as MsOLE.IOleParentUndoUnit;
                if (parent != null && parent.FindUnit(pUU) == S_OK)
                    return S_OK;
            }
            return S_FALSE;
        }

        public void GetParentState(out uint pdwState)
        {
            pdwState = 0;
        }
    }
}
