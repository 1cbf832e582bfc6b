/*
 * Adds one flag to a binary operator expression whose two operands are the cast's sides. Cloning
 * and serialization handle the base data first, then this flag. Resolve hands the element to the
 * resolver as a conditional type cast.
 */
using System;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A conditional type cast: TryCast(x, T) and x as T, or If(a, b) (IsIfOperator), with the
	/// operands as the binary operation's sides.
	/// </summary>
	[Serializable]
	internal class LiteConditionalTypeCast : LiteBinaryOperatorExpression, IConditionalTypeCast {
		bool _IsIfOperator;

		public LiteConditionalTypeCast() {
		}
		public LiteConditionalTypeCast(LiteExpression leftSide, LiteExpression rightSide)
			: base(leftSide, rightSide) {
		}
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			LiteConditionalTypeCast cast = source as LiteConditionalTypeCast;
			// A source of another class leaves the flag at false.
			if(cast != null)
				_IsIfOperator = cast._IsIfOperator;
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteConditionalTypeCast clone = new LiteConditionalTypeCast();
			clone.CloneDataFrom(this, options);
			return clone;
		}
		public override IElement Resolve(ISourceTreeResolver resolver) {
			if(resolver == null)
				return null;
			// The cast to IConditionalTypeCast selects the resolver's handling for conditional
			// casts rather than the one for a plain binary operation.
			return resolver.Resolve((IConditionalTypeCast)this);
		}
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			// Written after the base data, so ReadData must read it last.
			writer.Write(_IsIfOperator);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			_IsIfOperator = reader.ReadBoolean();
		}
		public bool IsIfOperator {
			get { return _IsIfOperator; }
			set { _IsIfOperator = value; }
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ConditionalTypeCast; }
		}
	}
}
