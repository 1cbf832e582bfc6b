/*
 * Represents a typeof expression whose single child must be a LiteTypeReferenceExpression.
 * SetTypeReference stores the child and makes this node its parent. Constructor, replacement,
 * cloning and reading all route through it. Visiting and enumeration yield nothing when the child
 * is null. WriteData writes the base data then the child, and ReadData reads them back in that
 * order.
 */
namespace DevExpress.SolriNex.StructuralParser {
	using System;
	using System.ComponentModel;
	using System.Collections.Generic;
	using System.IO;

	[Serializable]
	class LiteTypeOfExpression : LiteExpression, ITypeOfExpression {
		private LiteTypeReferenceExpression _TypeReference;
		public LiteTypeOfExpression() {
		}
		public LiteTypeOfExpression(LiteTypeReferenceExpression typeReference) {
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
		protected void SetTypeReference(LiteTypeReferenceExpression typeReference) {
			_TypeReference = typeReference;
			if (_TypeReference == null)
				return;
			_TypeReference.SetParent(this);
		}
		/// <summary>
		/// A null source returns at once. A source that is not a LiteTypeOfExpression contributes
		/// only its base data.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			if(!(source is LiteTypeOfExpression))
				return;
			LiteTypeOfExpression _source = (LiteTypeOfExpression)source;
			// Clones the child with the same options; the as-cast yields null if the clone is not
			// a type reference, which leaves no child.
			if(_source._TypeReference != null)
				this.SetTypeReference(_source._TypeReference.Clone(options) as LiteTypeReferenceExpression);
		}
		/// <summary>
		/// Matches the current child by reference. A replacement that is a general expression
		/// rather than a LiteTypeReferenceExpression is turned into null by the as-cast and clears
		/// the child.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			if(_TypeReference == oldElement)
				this.SetTypeReference(newElement as LiteTypeReferenceExpression);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteTypeOfExpression clone = new LiteTypeOfExpression();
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
			// The direct cast throws InvalidCastException if the element read is some other kind;
			// a null read leaves no child.
			SetTypeReference((LiteTypeReferenceExpression)LiteElement.Read(reader, FirstSourceFile));
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.TypeOfExpression; }
		}
		public override int ImageIndex {
			get { return 90; }
		}
		#region ITypeOfExpression Members
		public ITypeReferenceExpression TypeReference {
			get { return _TypeReference; }
		}
		#endregion
	}
}
