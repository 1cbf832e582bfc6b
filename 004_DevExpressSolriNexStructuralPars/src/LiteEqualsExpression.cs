/*
 * Represents an equality comparison between a left and a right operand expression, with operand
 * storage, cloning of operands and serialization all taken from the binary operator base class.
 * The class itself adds only its element type, its image index and a Clone that creates an empty
 * instance and fills it through CloneDataFrom.
 */
using System;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser
{
	#region LiteEqualsExpression
	//======================================================
	[Serializable]
	internal class LiteEqualsExpression : LiteBinaryOperatorExpression, IEqualsExpression
	{

		public LiteEqualsExpression()
		{
		}
		//======================================================
		public LiteEqualsExpression(LiteExpression leftSide, LiteExpression rightSide) : base(leftSide, rightSide)
		{
		}

		//======================================================
		public override LiteElement Clone(ElementCloneOptions options)
		{
			// Clone starts from an empty instance so that CloneDataFrom supplies both operands
			// under the given options.
			LiteEqualsExpression binaryOperatorExpression = new LiteEqualsExpression();
			binaryOperatorExpression.CloneDataFrom(this, options);
			return binaryOperatorExpression;
		}


		#region IHasLanguageElementType Members

		public override LanguageElementType ElementType
		{
			get { return LanguageElementType.EqualsExpression; }
		}

		public override int ImageIndex
		{
			get { return 18; }
		}
		#endregion

		//======================================================
		public override void WriteData(BinaryWriter writer)
		{
			// No extra fields, so the binary layout is exactly the base layout, and ReadData
			// mirrors it.
			base.WriteData(writer);
		}

		//======================================================
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
		}
	}
	#endregion
}
