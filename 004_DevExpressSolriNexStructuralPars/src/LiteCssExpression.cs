/*
 * Models one CSS expression node that holds a single term and the delimiter after it, and keeps
 * that term parented to this node. Cloning, visiting, child enumeration and replacement all handle
 * the term through SetPrimitiveValue or the same null check. The binary form is the base data,
 * then the term, then the delimiter as one byte, and ReadData must read them back in that order.
 */
using System.IO;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser
{
	internal class LiteCssExpression : LiteCssElement, ICssExpression
	{
		public LiteCssTerm PrimitiveValue { get; set; }
		public ExpressionDelimiter Delimiter { get; set; }
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if (source == null)
				return;
			base.CloneDataFrom(source, options);
			// A source of another element type still has its base data copied; only the term and
			// the delimiter are left unchanged.
			LiteCssExpression castSrc = source as LiteCssExpression;
			if (castSrc == null)
				return;
			this.Delimiter = castSrc.Delimiter;
			if (castSrc.PrimitiveValue != null)
				SetPrimitiveValue(castSrc.PrimitiveValue.Clone(options) as LiteCssTerm);
		}
		protected override void Accept(IElementVisitor visitor)
		{
			base.Accept(visitor);
			if (PrimitiveValue != null)
				visitor.Visit(PrimitiveValue);
		}
		protected override IEnumerable<IElement> GetAllChildren()
		{
			foreach (IElement child in base.GetAllChildren())
				yield return child;
			if (PrimitiveValue != null)
				yield return PrimitiveValue;
		}
		public void SetPrimitiveValue(LiteCssTerm primitiveValue)
		{
			// A null term is ignored and the current PrimitiveValue is kept, so ReplaceChild with
			// a replacement that is not a term leaves the old term in place.
			if (primitiveValue == null)
				return;
			primitiveValue.SetParent(this);
			PrimitiveValue = primitiveValue;
		}
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteCssExpression newElement = new LiteCssExpression();
			newElement.CloneDataFrom(this, options);
			return newElement;
		}
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
			SetPrimitiveValue(LiteElement.Read(reader, this.FirstSourceFile) as LiteCssTerm);
			Delimiter = (ExpressionDelimiter)reader.ReadByte();
		}
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);
			LiteElement.Write(writer, PrimitiveValue);
			writer.Write((byte)Delimiter);
		}
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
			if (oldElement != PrimitiveValue)
			{
				base.ReplaceChild(oldElement, newElement);
				return;
			}
			SetPrimitiveValue(newElement as LiteCssTerm);
		}
		public override DevExpress.SolriNex.StructuralParser.LanguageElementType ElementType { get { return DevExpress.SolriNex.StructuralParser.LanguageElementType.CssExpression; } }
		ICssTerm ICssExpression.PrimitiveValue { get { return PrimitiveValue; } }
	}
}
