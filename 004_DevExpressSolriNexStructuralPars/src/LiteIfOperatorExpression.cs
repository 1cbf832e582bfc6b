/*
 * Represents an if operator node as a conditional expression. The two-argument constructor passes
 * null as the true branch, so that slot starts empty and only the condition and false branch are
 * parented. All child handling, visiting and data storage come from LiteConditionalExpression;
 * this type adds its own Clone and element type. Its WriteData and ReadData add nothing to the
 * base data.
 */
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.StructuralParser {
    using System;
    using System.ComponentModel;

    [Serializable]
    class LiteIfOperatorExpression : LiteConditionalExpression,
        IIfOperatorExpression 
    {
        public LiteIfOperatorExpression() { }
        public LiteIfOperatorExpression(LiteExpression condition, LiteExpression falseExpression)
            : base(condition, null, falseExpression) {}
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteIfOperatorExpression result = new LiteIfOperatorExpression();
            result.CloneDataFrom(this, options);
            return result;
        }
        public override void WriteData(System.IO.BinaryWriter writer) {
            base.WriteData(writer);
        }
        public override void ReadData(System.IO.BinaryReader reader) {
            base.ReadData(reader);
        }
        // Overrides for IIfOperatorExpression
        public override LanguageElementType ElementType { get { return LanguageElementType.IfOperatorExpression; } }
    }
}
