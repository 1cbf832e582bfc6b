/*
 * Abstract statement base that adds no state; ReadData and WriteData only forward to
 * LiteStatement, so subclasses extend the base serialized layout unchanged.
 */
using System;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser
{
    [Serializable]
    abstract class LiteFlowBreakStatement : LiteStatement, IFlowBreakStatement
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
