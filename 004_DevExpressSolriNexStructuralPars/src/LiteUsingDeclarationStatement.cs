/*
 * A statement that owns one namespace reference as its only child. Every path that sets the
 * reference goes through SetNamespaceReference: the constructor, cloning, child replacement and
 * reading. That keeps the reference's parent pointing back to this statement. Visiting, child
 * enumeration and binary storage each skip a null reference. The reference is written after the
 * base's data and read back at the same place.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A namespace import standing as a statement (a using directive inside a method's block):
	/// the namespace reference is its child.
	/// </summary>
	[Serializable]
	class LiteUsingDeclarationStatement : LiteStatement, IUsingDeclarationStatement {
		LiteNamespaceReference _NamespaceReference;

		public LiteUsingDeclarationStatement() {
		}
		public LiteUsingDeclarationStatement(LiteNamespaceReference namespaceReference) {
			SetNamespaceReference(namespaceReference);
		}
		void SetNamespaceReference(LiteNamespaceReference namespaceReference) {
			_NamespaceReference = namespaceReference;
			if(_NamespaceReference != null)
				_NamespaceReference.SetParent(this);
		}
		protected override void Accept(IElementVisitor visitor) {
			if(_NamespaceReference != null)
				visitor.Visit(_NamespaceReference);
		}
		protected override IEnumerable<IElement> GetAllChildren() {
			if(_NamespaceReference != null)
				yield return _NamespaceReference;
		}
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			LiteUsingDeclarationStatement statement = source as LiteUsingDeclarationStatement;
			if(statement != null && statement._NamespaceReference != null)
				SetNamespaceReference(statement._NamespaceReference.Clone(options) as LiteNamespaceReference);
		}
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			// Any other element passed as oldElement is ignored. A newElement that is not a
			// LiteNamespaceReference becomes null through the cast and clears the reference.
			if(oldElement == _NamespaceReference)
				SetNamespaceReference(newElement as LiteNamespaceReference);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteUsingDeclarationStatement result = new LiteUsingDeclarationStatement();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			LiteElement.Write(writer, _NamespaceReference);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			// The reference is read with the statement's first source file. A stored element of
			// another type becomes null through the cast.
			SetNamespaceReference(LiteElement.Read(reader, FirstSourceFile) as LiteNamespaceReference);
		}
		public INamespaceReference NamespaceReference {
			get { return _NamespaceReference; }
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.NamespaceReference; }
		}
		public override int ImageIndex {
			get { return 53; }
		}
	}
}
