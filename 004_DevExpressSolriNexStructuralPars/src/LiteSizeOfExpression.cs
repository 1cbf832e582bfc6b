/*
 * Represents a sizeof expression whose single child is a type reference, typed as a general
 * LiteExpression. SetTypeReference is the only place the child is stored, and it makes this node
 * the child's parent. Visiting, enumeration, replacement, cloning and reading all go through that
 * setter or read the field. Each of them treats a null child as having no children. WriteData
 * writes the base data and then the child, and ReadData reads them in the same order.
 */
namespace DevExpress.SolriNex.StructuralParser {
	using System;
	using System.ComponentModel;
	using System.Collections.Generic;
	using System.IO;

	[Serializable]
	class LiteSizeOfExpression : LiteExpression, ISizeOfExpression {
		private LiteExpression _TypeReference;
		public LiteSizeOfExpression() {
		}
		public LiteSizeOfExpression(LiteExpression typeReference) {
			SetTypeReference(typeReference);
		}
		protected override void Accept(IElementVisitor visitor) {
			if (_TypeReference != null)
				visitor.Visit((IElement)_TypeReference);
		}
		protected override IEnumerable<IElement> GetAllChildren() {
			if (_TypeReference != null)
				yield return _TypeReference;
		}
		protected void SetTypeReference(LiteExpression typeReference) {
			_TypeReference = typeReference;
			if (_TypeReference == null)
				return;
			_TypeReference.SetParent(this);
		}
		/// <summary>
		/// A null source returns before anything is copied. A source of another type contributes
		/// only its base data.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			if(!(source is LiteSizeOfExpression))
				return;
			LiteSizeOfExpression _source = (LiteSizeOfExpression)source;
			// The child is cloned with the same options, so the copy owns its own subtree and is
			// reparented to this clone.
			if(_source._TypeReference != null)
				this.SetTypeReference(_source._TypeReference.Clone(options) as LiteExpression);
		}
		/// <summary>
		/// Does nothing unless oldElement is the current child, compared by reference. A
		/// replacement that is not a LiteExpression turns null through the as-cast and clears the
		/// child.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			if(_TypeReference == oldElement)
				this.SetTypeReference(newElement as LiteExpression);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteSizeOfExpression clone = new LiteSizeOfExpression();
			clone.CloneDataFrom(this, options);
			return clone;
		}
		public override IElement Resolve(ISourceTreeResolver resolver) {
			if(resolver == null)
				return null;
			return resolver.Resolve(this);
		}
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			LiteElement.Write(writer, _TypeReference);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			// The direct cast throws InvalidCastException if the element read is not a
			// LiteExpression. A null read passes through and leaves no child.
			SetTypeReference((LiteExpression)LiteElement.Read(reader, FirstSourceFile));
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.SizeOfExpression; }
		}
		public override int ImageIndex {
			get { return 18; }
		}
		#region ISizeOfExpression Members
		public IExpression TypeReference {
			get { return _TypeReference; }
		}
		#endregion
	}
}
