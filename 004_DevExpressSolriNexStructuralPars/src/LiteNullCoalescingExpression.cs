/*
 * Represents a null-coalescing expression as a binary operator node whose left and right sides are
 * held by LiteBinaryOperatorExpression. It adds only its element type and a Clone that creates an
 * empty node and fills it through the inherited CloneDataFrom. Serialization writes nothing of its
 * own.
 */
using System;
namespace DevExpress.SolriNex.StructuralParser {
	using System.IO;

	[Serializable()]
	internal class LiteNullCoalescingExpression : LiteBinaryOperatorExpression, INullCoalescingExpression {
		public LiteNullCoalescingExpression()
			: base() {
		}
		public LiteNullCoalescingExpression(LiteExpression leftSide, LiteExpression rightSide)
			: base(leftSide, rightSide) {
		}

		#region LiteElement overrides
		public override LanguageElementType ElementType {
			get { return LanguageElementType.NullCoalescingExpression; }
		}
		#endregion

		#region ILiteElement
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteNullCoalescingExpression clone = new LiteNullCoalescingExpression();
			clone.CloneDataFrom(this, options);
			return clone;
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
