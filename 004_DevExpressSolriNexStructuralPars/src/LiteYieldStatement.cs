/*
 * Abstract base for the yield statement nodes that adds no state; ReadData and WriteData only
 * forward to LiteFlowBreakStatement, keeping its serialized layout.
 */
using System;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser
{
    [Serializable]
    abstract class LiteYieldStatement : LiteFlowBreakStatement, IYieldStatement
    {
        #region serialization
        public override void ReadData(BinaryReader reader)
        {
            base.ReadData(reader);
        }
        public override void WriteData(BinaryWriter writer)
        {
            base.WriteData(writer);
        }
        #endregion
    }
}
