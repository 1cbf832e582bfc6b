/*
 * Represents a two-operand expression: left and right operands, an operator kind and an optional
 * range for the first name. Every change to an operand goes through SetLeftSide or SetRightSide,
 * which attach it to this node as parent; this covers construction, ReplaceChild, CloneDataFrom
 * and ReadData. Visiting and child enumeration go left, then right. Serialization writes the base
 * data, left, right, the operator as a byte and then the range, and ReadData reads them in that
 * same order. Assignment and attribute-initializer nodes inherit all of this.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser
{
	#region LiteBinaryOperatorExpression
	[Serializable]
	internal class LiteBinaryOperatorExpression : LiteOperatorExpression, IBinaryOperatorExpression
	{
		private LiteExpression _LeftSide;
		private LiteExpression _RightSide;
		private BinaryOperatorType _Operator;
		/// <summary>
		/// Empty means no range of its own; the FirstNameRange getter then falls back to the base
		/// value.
		/// </summary>
		private TextRange _FirstNameRange = TextRange.Empty;
		#region Constructors
		public LiteBinaryOperatorExpression()
		{
		}

		public LiteBinaryOperatorExpression(LiteExpression leftSide, LiteExpression rightSide)
		{
			SetLeftSide(leftSide);
			SetRightSide(rightSide);
		}
		#endregion
		#region IElement Members

		/// <summary>
		/// The left side is checked first, so if the same element sits on both sides only the left
		/// is replaced. A replacement that is not a LiteExpression becomes null through the cast
		/// and clears that side.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
			if(_LeftSide == oldElement)
			{
				SetLeftSide(newElement as LiteExpression);
				return;
			}
			if(_RightSide == oldElement)
			{
				SetRightSide(newElement as LiteExpression);
				return;
			}
		}

		#endregion
		#region LiteElement Members
		protected override void Accept(IElementVisitor visitor)
		{
			if(_LeftSide != null)
				visitor.Visit(_LeftSide);
			if(_RightSide != null)
				visitor.Visit(_RightSide);
		}
		protected override IEnumerable<IElement> GetAllChildren()
		{
			if(_LeftSide != null)
				yield return _LeftSide;
			if(_RightSide != null)
				yield return _RightSide;
		}
		/// <summary>
		/// Null is stored as given, which clears the side. Only a non-null operand has its parent
		/// set.
		/// </summary>
		protected void SetLeftSide(LiteExpression left)
		{
			_LeftSide = left;
			if(_LeftSide != null)
				_LeftSide.SetParent(this);
		}
		protected void SetRightSide(LiteExpression right)
		{
			_RightSide = right;
			if(_RightSide != null)
				_RightSide.SetParent(this);
		}
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if(source == null)
				return;
			base.CloneDataFrom (source, options);
			if(!(source is LiteBinaryOperatorExpression))
				return;
			LiteBinaryOperatorExpression expression = (LiteBinaryOperatorExpression)source;
			// The range is copied through the FirstNameRange property, not the field. If the
			// source's own range is Empty, the clone stores the source's base FirstNameRange as an
			// explicit value.
			_Operator = expression.BinaryOperator;
			_FirstNameRange = expression.FirstNameRange;
			if(expression._LeftSide != null)
				SetLeftSide(expression._LeftSide.Clone(options) as LiteExpression);
			if(expression._RightSide != null)
				SetRightSide(expression._RightSide.Clone(options) as LiteExpression);
		}
		#endregion
		#region ICloneable Members
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteBinaryOperatorExpression clone = new LiteBinaryOperatorExpression();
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
			Write(writer, _LeftSide);
			Write(writer, _RightSide);
			// Written as one byte, so BinaryOperatorType values must fit in 0 to 255. ReadData
			// reads the byte back at the same position.
			writer.Write((byte)_Operator);
			WriteRange(writer, _FirstNameRange);
		}
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
			SetLeftSide((LiteExpression)Read(reader, FirstSourceFile));
			SetRightSide((LiteExpression)Read(reader, FirstSourceFile));
			_Operator = (BinaryOperatorType)reader.ReadByte();
			// Stored exactly as read, including Empty, which again means falling back to the base
			// range.
			SetFirstNameRange(ReadRange(reader));
		}
		#endregion

		#region Implementation of ICodeSourceElement
		public override LanguageElementType ElementType
		{
			get { return LanguageElementType.BinaryOperatorExpression; }
		}
		public override int ImageIndex
		{
			get { return 92; }
		}
		#endregion
		#region IBinaryOperatorExpression Members

		public BinaryOperatorType BinaryOperator
		{
			get { return _Operator; }
			set { _Operator = value; }
		}
		public IExpression LeftSide
		{
			get { return _LeftSide; }
		}
		public IExpression RightSide
		{
			get { return _RightSide; }
		}
		#endregion

		public void SetFirstNameRange(TextRange range)
		{
			_FirstNameRange = range;
		}
		public override TextRange FirstNameRange
		{
			// For example, a stored Empty range returns base.FirstNameRange, while any other
			// stored range is returned unchanged.
			get
			{
				return _FirstNameRange != TextRange.Empty
					? _FirstNameRange
					: base.FirstNameRange;
			}
		}
	}
	#endregion
}
