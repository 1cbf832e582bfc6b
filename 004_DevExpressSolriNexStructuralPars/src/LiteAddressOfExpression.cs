/*
 * Holds an address-of expression node with a single operand expression. SetExpression keeps the
 * operand's parent link pointing to this node and is used by the constructor, by cloning and by
 * deserialization. Cloning copies the operand through its own Clone. WriteData and ReadData store
 * and restore the operand right after the base data, so both must keep the same order.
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
	internal class LiteAddressOfExpression : LiteExpression, IAddressOfExpression
	{
		private LiteExpression _Expression;

		public LiteAddressOfExpression()
		{
		}

		public LiteAddressOfExpression(LiteExpression expression)
			: base()
		{
			SetExpression(expression);
		}

		#region IAddressOfExpression Members

		protected override void Accept(IElementVisitor visitor)
		{
			// Visits only the operand; a node without an operand visits nothing.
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
			// The field is assigned before the null check, so passing null clears the operand.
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
			// A source of another type gives only its base data; the operand is copied only from
			// another address-of node.
			if (!(source is LiteAddressOfExpression))
				return;
			LiteAddressOfExpression theSource = (LiteAddressOfExpression)source;
			if (theSource._Expression != null)
				SetExpression(theSource._Expression.Clone(options) as LiteExpression);
		}

		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);
			LiteElement.Write(writer, _Expression);
		}

		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
			// Reads the operand where WriteData wrote it, after the base data, and reattaches its
			// parent link.
			SetExpression((LiteExpression)LiteElement.Read(reader, FirstSourceFile));
		}

		// Not implemented.
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
		}

		#endregion

		#region ILiteElement Members

		[EditorBrowsableAttribute(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteAddressOfExpression clone = new LiteAddressOfExpression();
			clone.CloneDataFrom(this, options);
			return clone;
		}

		public override IElement Resolve(ISourceTreeResolver resolver)
		{
			if (resolver == null)
				return null;
			// The cast picks the resolver's IAddressOfExpression overload.
			return resolver.Resolve((IAddressOfExpression)this);
		}

		#endregion

		#region IAddressOfExpression Members
		public IExpression Expression
		{
			get { return _Expression; }
		}
		#endregion

		#region IElement Members
		public override LanguageElementType ElementType
		{
			get { return LanguageElementType.AddressOfExpression; }
		}
		public override int ImageIndex
		{
			get { return 102; }
		}
		#endregion
	}
}
