/*
 * A binary-operator node with left and right expressions that adds no data of its own. Children,
 * cloning and serialization all come from LiteBinaryOperatorExpression. Only Clone and ElementType
 * are specific to this type.
 */
using System;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser
{
	#region LiteAttributeVariableInitializer
	[Serializable]
	internal class LiteAttributeVariableInitializer : LiteBinaryOperatorExpression, IAttributeVariableInitializer
	{
		#region Constructors
		public LiteAttributeVariableInitializer()
		{
		}
		public LiteAttributeVariableInitializer(LiteExpression left, LiteExpression right) : base(left, right)
		{
		}
		#endregion
		#region ICloneable Members
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
		{
			// Creating this type here, rather than using the base Clone, keeps the clone's
			// ElementType as AttributeVariableInitializer.
			LiteAttributeVariableInitializer clone = new LiteAttributeVariableInitializer();
			clone.CloneDataFrom(this, options);
			return clone;
		}
		#endregion
		#region ILiteElement Members
		/// <summary>
		/// No fields are added, so the stream layout is exactly the base binary-operator layout.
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
			get{ return LanguageElementType.AttributeVariableInitializer;}
		}
		#endregion
	}
	#endregion
}
