/*
 * A type-cast node with a type reference and a target expression. It differs from
 * LiteTypeCastExpression only in its ElementType and in Clone creating this type. Children,
 * cloning and serialization all come from the base.
 */
using System;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser
{
	#region LiteCastTargetExpression
	[Serializable]
	internal class LiteCastTargetExpression : LiteTypeCastExpression, ICastTargetExpression
	{
		#region Constructors
		public LiteCastTargetExpression()
		{
		}
		public LiteCastTargetExpression(LiteTypeReferenceExpression typeReference, LiteExpression target) : base(typeReference, target)
		{
			SetTarget(target);
			SetTypeReference(typeReference);
		}
		#endregion
		#region ICloneable Members
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
		{
			// Creating this type here keeps the clone's ElementType as CastTargetExpression.
			LiteCastTargetExpression clone = new LiteCastTargetExpression();
			clone.CloneDataFrom(this, options);
			return clone;
		}
		#endregion
		#region ILiteElement Members
		/// <summary>
		/// No fields are added, so the stream layout is exactly the base type-cast layout.
		/// </summary>
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);
		}
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
		}
		#endregion

		#region Implementation of ICodeSourceElement
		public override LanguageElementType ElementType
		{
			get { return LanguageElementType.CastTargetExpression; }
		}
		#endregion
	}
	#endregion
}
