/*
 * Represents a type reference qualified by another expression, kept in a single field that is
 * exposed both as BaseType and as Source. Whenever the qualifier is set, through construction,
 * cloning, replacement or deserialization, this node becomes its parent. Visiting, child
 * enumeration, ReplaceChild and serialization each handle the base class's data first and the
 * qualifier after it.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	internal class LiteQualifiedTypeReferenceExpression : LiteSimpleTypeReferenceExpression 
	{
		/// <summary>
		/// Typed as LiteExpression, so it can hold an expression that is not a type reference;
		/// BaseType then returns null while Source still returns it.
		/// </summary>
		LiteExpression _BaseType;
		public LiteQualifiedTypeReferenceExpression() {
		}
		public LiteQualifiedTypeReferenceExpression(string name, LiteTypeReferenceExpression baseType) : base(name) {
			SetBaseType(baseType);
		}
		/// <summary>
		/// SetBaseType and SetSource both assign the field and make this node its parent; they
		/// differ only in the parameter type.
		/// </summary>
		protected void SetBaseType(LiteTypeReferenceExpression baseType) {
			_BaseType = baseType;
			if (_BaseType != null)
				_BaseType.SetParent(this);
		}
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if (source == null)
				return;
			base.CloneDataFrom(source, options);
			if (!(source is LiteQualifiedTypeReferenceExpression))
				return;
			LiteQualifiedTypeReferenceExpression qual = (LiteQualifiedTypeReferenceExpression)source;
			// The qualifier is copied with Clone, and SetSource makes this node the copy's parent.
			if (qual._BaseType != null)
				SetSource(qual._BaseType.Clone(options) as LiteExpression);
		}
		protected override void Accept(IElementVisitor visitor) {
			base.Accept(visitor);
			if (_BaseType != null)
				visitor.Visit(_BaseType);
		}
		IEnumerable<IElement> GetBaseAllChildren() {
			return base.GetAllChildren();
		}
		protected override IEnumerable<IElement> GetAllChildren() {
			foreach (IElement element in GetBaseAllChildren())
				yield return element;
			if (_BaseType != null)
				yield return _BaseType;
		}
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			// Reference comparison, so only the exact qualifier instance matches; a replacement
			// that is not a LiteTypeReferenceExpression becomes null through the as-cast.
			if (oldElement == _BaseType) {
				SetBaseType(newElement as LiteTypeReferenceExpression);
				return;
			}
			base.ReplaceChild(oldElement, newElement);
		}
		public void SetSource(LiteExpression source) {
			_BaseType = source;
			if (_BaseType != null)
				_BaseType.SetParent(this);
		}
		#region ILanguageElement implementation
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteQualifiedTypeReferenceExpression result = new LiteQualifiedTypeReferenceExpression();
			result.CloneDataFrom(this, options);
			return result;
		}
		#endregion
		#region ILiteSerializable implementation
		/// <summary>
		/// Qualifier data follows the base data; ReadData reads it back at the same position and
		/// parents it through SetSource.
		/// </summary>
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			LiteElement.Write(writer, _BaseType);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			SetSource((LiteExpression)LiteElement.Read(reader, FirstSourceFile));
		}
		#endregion
		#region ILiteTypeReferenceExpression implementation
		public override LanguageElementType ElementType {
			get { return LanguageElementType.TypeReferenceExpression; }
		}
		public override ITypeReferenceExpression BaseType {
			get { return _BaseType as ITypeReferenceExpression; }
		}
		public override IExpression Source {
			get { return _BaseType; }
		}
		#endregion
	}
}
