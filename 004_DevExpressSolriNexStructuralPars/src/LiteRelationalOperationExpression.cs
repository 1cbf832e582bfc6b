/*
 * Represents a binary comparison. Its operator is stored as the base class's BinaryOperator,
 * converted from and back to a RelationalOperator through RelationalOperation. It adds no fields,
 * so cloning and serialization just defer to the base. Resolve hands the node to the resolver
 * typed as IRelationalOperationExpression.
 */
using System;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	internal class LiteRelationalOperationExpression : LiteBinaryOperatorExpression, IRelationalOperationExpression {
		public LiteRelationalOperationExpression() {
		}
		public LiteRelationalOperationExpression(LiteExpression leftSide, RelationalOperator op, LiteExpression rightSide)
			: base(leftSide, rightSide) {
			// The relational operator is converted once at construction; RelationalOperator
			// converts it back on every read.
			BinaryOperator = RelationalOperation.GetBinaryOperatorType(op);
		}
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if (source == null)
				return;
			base.CloneDataFrom(source, options);
		}
		#region ILanguageElement implementation
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteRelationalOperationExpression result = new LiteRelationalOperationExpression();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override IElement Resolve(ISourceTreeResolver resolver) {
			if (resolver == null)
				return null;
			// Passes itself typed as IRelationalOperationExpression; a null resolver yields null.
			return resolver.Resolve((IRelationalOperationExpression)this);
		}
		#endregion
		#region ILiteSerializable implementation
		/// <summary>
		/// No extra fields, so the stream layout equals the base class's.
		/// </summary>
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
		}
		#endregion
		#region ILiteRelationalOperationExpression implementation
		public override LanguageElementType ElementType { get { return LanguageElementType.RelationalOperationExpression; } }
		public RelationalOperator RelationalOperator { get { return RelationalOperation.GetRelationalOperatorType(BinaryOperator); } }
		#endregion
	}
}
