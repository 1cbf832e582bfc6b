/*
 * Represents a type-check expression that tests an operand against a type reference, both stored
 * by the base class as its left and right sides. This class adds no data, so cloning, writing and
 * reading rely on the base behaviour. The interface properties read LeftSide and RightSide.
 */
namespace DevExpress.SolriNex.StructuralParser {
	using System;
	using System.ComponentModel;
	using System.IO;

	[Serializable]
	class LiteTypeOfIsExpression : LiteTypeCheckExpression, ITypeOfIsExpression {
		public LiteTypeOfIsExpression() {
		}
		/// <summary>
		/// The type reference is passed to the base as its right side, which TypeReference later
		/// casts back.
		/// </summary>
		public LiteTypeOfIsExpression(LiteExpression expression, LiteTypeReferenceExpression typeReference)
			: base(expression, (LiteExpression)typeReference) {
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteTypeOfIsExpression clone = new LiteTypeOfIsExpression();
			clone.CloneDataFrom(this, options);
			return clone;
		}
		public override IElement Resolve(ISourceTreeResolver resolver) {
			if(resolver == null)
				return null;
			return resolver.Resolve(this);
		}
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.TypeOfIsExpression; }
		}
		#region ITypeOfIsExpression Members
		public IExpression Expression {
			get { return LeftSide; }
		}
		public ITypeReferenceExpression TypeReference {
			// This direct cast throws InvalidCastException when RightSide holds something other
			// than an ITypeReferenceExpression.
			get { return (ITypeReferenceExpression)RightSide; }
		}
		#endregion
	}
}
