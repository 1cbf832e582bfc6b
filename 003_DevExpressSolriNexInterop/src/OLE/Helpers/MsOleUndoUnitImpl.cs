/*
 * Adapts an UndoUnit to the OLE IOleUndoUnit interface so that an OLE undo manager can run it. Do
 * runs the owner's action, then asks the owner for a reverse unit. If that unit's UnitObject also
 * implements IOleUndoUnit, Do adds it to the manager so the step can be redone. The description
 * comes from the owner, and the unit type is always an empty Guid with zero.
 */
using System;
using DevExpress.SolriNex.Interop.OLE;
using MsOLE = Microsoft.VisualStudio.OLE.Interop;

namespace DevExpress.SolriNex.Interop.OLE.Helpers
{
    internal class MsOleUndoUnitImpl : IUndoUnitObject, MsOLE.IOleUndoUnit
    {
        const int S_OK = 0;
        UndoUnit _Owner;

        public MsOleUndoUnitImpl(UndoUnit owner)
        {
            if (owner == null)
                throw new ArgumentNullException("owner");
            this._Owner = owner;
        }

        #region IOleUndoUnit Members
        void MsOLE.IOleUndoUnit.Do(MsOLE.IOleUndoManager pUndoManager)
        {
            // The owner's action runs even when no manager is passed; only registering the reverse
            // unit needs one.
            _Owner.OnExecute();

            if (pUndoManager != null)
            {
                UndoUnit reverseUnit = this._Owner.OnReverseUnit();

                if (reverseUnit != null)
                {
                    // We can add the reverse to the undo manager so we can do the redo 
                    // but only if the reverse unit supports the IOleUndoUnit interface.
                    MsOLE.IOleUndoUnit undoUnit = reverseUnit.UnitObject as MsOLE.IOleUndoUnit;
                    if (undoUnit != null)
                        pUndoManager.Add(undoUnit);
                }
            }
        }

        void MsOLE.IOleUndoUnit.GetDescription(out string pBstr)
        {
            pBstr = _Owner.GetDescription();
        }

        void MsOLE.IOleUndoUnit.GetUnitType(out Guid pClsid, out int plID)
        {
            pClsid = Guid.Empty;
            plID = 0;
        }

        void MsOLE.IOleUndoUnit.OnNextAdd()
        {
        }

        /// <summary>
        /// Hands back the wrapped UndoUnit as given to the constructor, which never allows null.
        /// </summary>
        public IUndoUnit Owner
        {
            get { return this._Owner; }
        }

        #endregion

    }
}
