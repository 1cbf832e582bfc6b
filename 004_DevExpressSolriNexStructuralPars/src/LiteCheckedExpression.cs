/*
 * Wraps a single inner expression in a checked-expression node. The inner expression is always set
 * through SetExpression, which attaches it to this node as parent. Visiting, enumeration,
 * replacement, cloning and binary serialization all deal with that one child. Every one of them
 * except serialization skips a null child.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser
{
	#region LiteCheckedExpression
	[Serializable]
	internal class LiteCheckedExpression : LiteExpression, ICheckedExpression
	{
		/// <summary>
		/// May be null. The Expression property returns it as is, null included.
		/// </summary>
		private LiteExpression _Expression;
		#region Constructors
		public LiteCheckedExpression()
		{
		}
		public LiteCheckedExpression(LiteExpression expression)
		{
			SetExpression(expression);
		}
		#endregion
		#region IElement Members

		/// <summary>
		/// A replacement that is not a LiteExpression becomes null through the cast and clears the
		/// child.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
			if(_Expression == oldElement)
			{
				SetExpression(newElement as LiteExpression);
				return;
			}
		}

		#endregion
		#region LiteElement Members
		protected override void Accept(IElementVisitor visitor)
		{
			if(_Expression != null)
				visitor.Visit(_Expression);
		}
		protected override IEnumerable<IElement> GetAllChildren()
		{
			if(_Expression != null)
				yield return _Expression;
		}
		/// <summary>
		/// Null is stored, clearing the child. Only a non-null expression has its parent set.
		/// </summary>
		protected void SetExpression(LiteExpression expression)
		{
			_Expression = expression;
			if(_Expression == null)
				return;
			_Expression.SetParent(this);
		}
		/// <summary>
		/// Clones the inner expression and parents the copy to this node. If the source has no
		/// inner expression, this node's current one is left unchanged.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if(source == null)
				return;
			base.CloneDataFrom (source, options);
			if(!(source is LiteCheckedExpression))
				return;
			LiteCheckedExpression expression = (LiteCheckedExpression)source;
			if(expression._Expression != null)
				SetExpression(expression._Expression.Clone(options) as LiteExpression);
		}
		#endregion

		#region ILiteElement Members
		/// <summary>
		/// Field order must match ReadData: the base data, then the inner expression.
		/// </summary>
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);
			Write(writer, _Expression);
		}
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
			SetExpression((LiteExpression)Read(reader, FirstSourceFile));
		}
		#endregion
		#region ICloneable Members
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteCheckedExpression clone = new LiteCheckedExpression();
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

		#region ICheckedExpression Members
		public IExpression Expression
		{
			get { return _Expression; }
		}
		#endregion

		#region Implementation of ICodeSourceElement
		public override LanguageElementType ElementType
		{
			get { return LanguageElementType.CheckedExpression; }
		}
		public override int ImageIndex
		{
			get { return 105; }
		}
		#endregion
	}
	#endregion
}
