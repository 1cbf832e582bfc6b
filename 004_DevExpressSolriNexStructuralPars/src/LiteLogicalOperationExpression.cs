/*
 * Represents a logical operation as a binary operator node whose operator is held only in the
 * inherited BinaryOperator field. LogicalOperation converts the LogicalOperator given to the
 * constructor into that binary operator value, and converts it back when LogicalOperator is read.
 * Cloning builds an empty node and copies the base data into it, and serialization adds nothing of
 * its own.
 */
using System;
namespace DevExpress.SolriNex.StructuralParser {
	using System.IO;

	[Serializable()]
	internal class LiteLogicalOperationExpression : LiteBinaryOperatorExpression, ILogicalOperationExpression {
		public LiteLogicalOperationExpression()
			: base() {
		}
		public LiteLogicalOperationExpression(LiteExpression leftSide, LogicalOperator op, LiteExpression rightSide)
			: base(leftSide, rightSide) {
			this.BinaryOperator = LogicalOperation.GetBinaryOperatorType(op);
		}
		#region LiteElement overrides
		protected override void CloneDataFrom(DevExpress.SolriNex.StructuralParser.LiteElement source, ElementCloneOptions options) {
			if (source == null) return;
			base.CloneDataFrom(source, options);
		}

		public override LanguageElementType ElementType {
			get { return LanguageElementType.LogicalOperationExpression; }
		}
		#endregion

		public LogicalOperator LogicalOperator {
			// Recomputed from BinaryOperator on every read, so a later change to BinaryOperator
			// shows up here as well.
			get { return LogicalOperation.GetLogicalOperatorType(this.BinaryOperator); }
		}

		#region ILiteElement
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteLogicalOperationExpression clone = new LiteLogicalOperationExpression();
			clone.CloneDataFrom(this, options);
			return clone;
		}
		public override IElement Resolve(ISourceTreeResolver resolver) {
			// A null resolver yields null instead of a call.
			if(resolver == null) return null;
			return resolver.Resolve(this);
		}
		#endregion

		#region Serialization
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
		}
		#endregion
	}
}
