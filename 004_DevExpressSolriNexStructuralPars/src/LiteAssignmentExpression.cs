/*
 * Represents an assignment by reusing the binary-operator node for its left and right sides and
 * adding the kind of assignment operator. The kind is copied when cloning and is serialized as a
 * single byte after the base binary-operator data.
 */
using System;
using System.ComponentModel;
using System.IO;
using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.StructuralParser
{
	#region LiteAssignmentExpression
	[Serializable]
	internal class LiteAssignmentExpression : LiteBinaryOperatorExpression, IAssignmentExpression
	{
		/// <summary>
		/// With the parameterless constructor, which Clone uses, this holds the enum's default zero
		/// value until CloneDataFrom or ReadData sets it.
		/// </summary>
		private AssignmentOperatorType _AssignmentOperatorType;
		#region Constructors
		public LiteAssignmentExpression()
		{
		}
		/// <summary>
		/// The base constructor attaches both sides to this node as parent.
		/// </summary>
		public LiteAssignmentExpression(LiteExpression left, AssignmentOperatorType assignmentOperatorType, LiteExpression right) : base(left, right)
		{
			_AssignmentOperatorType = assignmentOperatorType;
		}
		#endregion
		#region LiteElement Members
		/// <summary>
		/// The base copies and clones the two sides first. Only a LiteAssignmentExpression source
		/// then supplies the operator kind.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if(source == null)
				return;
			base.CloneDataFrom (source, options);
			if(!(source is LiteAssignmentExpression))
				return;
			LiteAssignmentExpression expression = (LiteAssignmentExpression)source;
			_AssignmentOperatorType = expression._AssignmentOperatorType;
		}
		#endregion
		#region ICloneable Members
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteAssignmentExpression clone = new LiteAssignmentExpression();
			clone.CloneDataFrom(this, options);
			return clone;
		}
		#endregion
		#region ILiteElement Members

		public override IElement Resolve(ISourceTreeResolver resolver)
		{
			if (resolver == null) return null;
			return resolver.Resolve(this);
		}

		#endregion

		#region ILiteElement Members
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);
			// Stored as one byte, so every AssignmentOperatorType value must fit in 0 to 255.
			// ReadData casts the byte back from the same position in the stream.
			writer.Write((byte)_AssignmentOperatorType);
		}
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
			_AssignmentOperatorType = (AssignmentOperatorType)reader.ReadByte();
		}
		#endregion

		#region Implementation of ICodeSourceElement
		public override LanguageElementType ElementType
		{
			get { return LanguageElementType.AssignmentExpression; }
		}
		#endregion
		#region IAssignmentExpression Members

		public AssignmentOperatorType AssignmentOperatorType
		{
			get { return _AssignmentOperatorType; }
		}
		#endregion
	}
	#endregion
}
