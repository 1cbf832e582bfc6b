/*
 * Represents a decrement applied to one operand, built on the unary operator base with
 * UnaryOperatorType.Decrement. It stores no data of its own, so WriteData and ReadData only call
 * the base. Clone creates a blank instance and lets the inherited CloneDataFrom copy the state.
 */
namespace DevExpress.SolriNex.StructuralParser
{
	using System;
	using System.ComponentModel;
	using System.IO;

	[Serializable]
	class LiteUnaryDecrementExpression : LiteUnaryOperatorExpression, IUnaryDecrementExpression
	{
		public LiteUnaryDecrementExpression()
		{
		}
		/// <summary>
		/// The one-argument form passes true for isPost.
		/// </summary>
		public LiteUnaryDecrementExpression(LiteExpression unaryExpression) : this(unaryExpression, true)
		{
		}
		public LiteUnaryDecrementExpression(LiteExpression unaryExpression, bool isPost)
			: base(unaryExpression, isPost, UnaryOperatorType.Decrement)
		{
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
		{
			// The parameterless constructor leaves the operand and flags to be filled by
			// CloneDataFrom.
			LiteUnaryDecrementExpression clone = new LiteUnaryDecrementExpression();
			clone.CloneDataFrom(this, options);
			return clone;
		}
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);
		}
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
		}
		public override LanguageElementType ElementType
		{
			get { return LanguageElementType.UnaryDecrementExpression; }
		}
	}
}
