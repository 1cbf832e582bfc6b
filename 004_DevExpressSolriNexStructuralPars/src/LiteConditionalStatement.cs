/*
 * Abstract base for conditional statements that adds no state of its own, so ReadData and
 * WriteData simply defer to the base statement.
 */
using System;
using System.IO;
using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    abstract class LiteConditionalStatement : LiteStatement, IConditionalStatement {
        protected LiteConditionalStatement() {
        }
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
        }
        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
        }
    }
}
