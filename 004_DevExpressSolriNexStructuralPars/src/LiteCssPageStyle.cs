/*
 * Represents a CSS page style block whose property declarations sit in a lazily created
 * collection, each parented to this node when added or swapped in. Visiting and child enumeration
 * yield the base children first and then the declarations in collection order. A PropertyCount of
 * zero lets both skip a collection that was never allocated. Serialization writes the base data
 * first and then hands the collection to LiteElement.Write, with ReadElements reading it back.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser
{
	internal class LiteCssPageStyle : LiteCssElement, ICssPageStyle
	{
		private LiteCssPropertyDeclarationCollection _Properties;
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if (source == null)
				return;
			base.CloneDataFrom(source, options);
			LiteCssPageStyle castSrc = source as LiteCssPageStyle;
			if (castSrc == null)
				return;
			// The collection is allocated even when the source has none, so a clone's
			// ICssPageStyle.Properties gives an empty collection rather than null.
			this._Properties = new LiteCssPropertyDeclarationCollection();
			if (castSrc._Properties == null)
				return;
			foreach (LiteElement element in castSrc._Properties)
				this.AddProperty(element.Clone() as LiteCssPropertyDeclaration);
		}
		protected override void Accept(IElementVisitor visitor)
		{
			base.Accept(visitor);
			if (PropertyCount == 0)
				return;
			foreach (LiteCssPropertyDeclaration declaration in _Properties)
				visitor.Visit(declaration);
		}
		protected override IEnumerable<IElement> GetAllChildren()
		{
			foreach (IElement child in base.GetAllChildren())
				yield return child;
			if (PropertyCount == 0)
				yield break;
			foreach (LiteCssPropertyDeclaration declarationChild in _Properties)
			{
				yield return declarationChild;
			}
		}
		public void AddProperty(LiteCssPropertyDeclaration property)
		{
			// Null declarations are dropped without allocating the collection.
			if (property == null)
				return;
			property.SetParent(this);
			Properties.Add(property);
		}
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteCssPageStyle newElement = new LiteCssPageStyle();
			newElement.CloneDataFrom(this, options);
			return newElement;
		}
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
			ReadElements<LiteCssPropertyDeclarationCollection>(ref _Properties, reader, this.FirstSourceFile);
		}
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);
			LiteElement.Write(writer, this._Properties);
		}
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
			// Each case this node cannot handle is passed to the base class instead of being
			// ignored: no collection, an oldElement that is not one of the declarations, or a null
			// replacement.
			if (this._Properties == null)
			{
				base.ReplaceChild(oldElement, newElement);
				return;
			}
			int index = _Properties.IndexOf(oldElement);
			if (index < 0)
			{
				base.ReplaceChild(oldElement, newElement);
				return;
			}
			if (newElement == null)
			{
				base.ReplaceChild(oldElement, newElement);
				return;
			}
			newElement.SetParent(this);
			// The replacement goes into the same index, so declaration order is kept.
			_Properties[index] = newElement;
		}
		public LiteCssPropertyDeclarationCollection Properties
		{
			get
			{
				if (_Properties == null)
					_Properties = new LiteCssPropertyDeclarationCollection();
				return _Properties;
			}
		}
		ICssPropertyDeclarationCollection ICssPageStyle.Properties { get { return _Properties; } }
		public int PropertyCount
		{
			get
			{
				if (_Properties == null)
					return 0;
				return _Properties.Count;
			}
		}
		public override DevExpress.SolriNex.StructuralParser.LanguageElementType ElementType { get { return DevExpress.SolriNex.StructuralParser.LanguageElementType.CssPageStyle; } }
	}
}
