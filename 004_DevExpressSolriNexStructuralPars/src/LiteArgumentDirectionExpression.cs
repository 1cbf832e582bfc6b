/*
 * Holds an argument direction expression: a direction value plus a single operand expression.
 * SetExpression assigns the operand and points its parent at this node, and the constructor,
 * ReplaceChild, cloning and reading all go through it. The direction is a plain value copied by
 * CloneDataFrom. WriteData writes base data, then direction, then operand, and ReadData must read
 * them in that same order.
 */
namespace DevExpress.SolriNex.StructuralParser
{
	using System;
	using System.IO;
	using System.ComponentModel;
	using System.Collections;
	using System.Collections.Generic;
	using DevExpress.SolriNex.Diagnostics;

	[Serializable]
	internal class LiteArgumentDirectionExpression : LiteExpression, IArgumentDirectionExpression
	{
		private ArgumentDirection _Direction;
		private LiteExpression _Expression;

		public LiteArgumentDirectionExpression()
		{
		}

		public LiteArgumentDirectionExpression(ArgumentDirection direction, LiteExpression expression)
			: base()
		{
			_Direction = direction;
			SetExpression(expression);
		}

		#region IArgumentDirectionExpression Members

		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
			// Only the operand can be replaced; if the new element is not a LiteExpression, the
			// as-cast yields null and the operand is cleared.
			if (_Expression == oldElement)
			{
				SetExpression(newElement as LiteExpression);
			}
		}


		protected override void Accept(IElementVisitor visitor)
		{
			if (_Expression != null)
				visitor.Visit(_Expression);
		}

		protected override IEnumerable<IElement> GetAllChildren()
		{
			if (_Expression != null)
				yield return _Expression;
		}

		protected void SetExpression(LiteExpression expression)
		{
			// Assigning before the null check lets null clear the operand.
			_Expression = expression;
			if (_Expression == null)
				return;
			_Expression.SetParent(this);
		}

		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if (source == null)
				return;
			base.CloneDataFrom(source, options);
			// From a source of another type only the base data is copied, so direction and operand
			// keep their current values.
			if (!(source is LiteArgumentDirectionExpression))
				return;
			LiteArgumentDirectionExpression sourceElement = (LiteArgumentDirectionExpression)source;
			// Direction is copied by value; the operand is deep-cloned and reparented.
			_Direction = sourceElement._Direction;
			if (sourceElement._Expression != null)
				SetExpression(sourceElement._Expression.Clone(options) as LiteExpression);
		}

		#endregion
		[EditorBrowsableAttribute(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteArgumentDirectionExpression clone = new LiteArgumentDirectionExpression();
			clone.CloneDataFrom(this, options);
			return clone;
		}

		public override IElement Resolve(ISourceTreeResolver resolver)
		{
			if (resolver == null)
				return null;
			return resolver.Resolve((IArgumentDirectionExpression)this);
		}

		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);
			// Direction is written as a 32-bit integer between the base data and the operand.
			writer.Write((int)_Direction);
			LiteElement.Write(writer, _Expression);
		}

		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
			// Must mirror WriteData: base data, then direction, then operand.
			_Direction = (ArgumentDirection)(byte)reader.ReadInt32();
			SetExpression((LiteExpression)LiteElement.Read(reader, FirstSourceFile));
		}

		#region IArgumentDirectionExpression Members
		public ArgumentDirection Direction
		{
			get { return _Direction; }
		}

		public IExpression Expression
		{
			get { return _Expression; }
		}
		#endregion
		#region IElement Members
		public override LanguageElementType ElementType
		{
			get { return LanguageElementType.ArgumentDirectionExpression; }
		}
		public override int ImageIndex
		{
			get { return 98; }
		}
		#endregion
	}
}
