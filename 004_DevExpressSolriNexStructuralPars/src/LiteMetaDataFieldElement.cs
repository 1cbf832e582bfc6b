/*
 * Represents a field member whose only child beyond the inherited attributes is a type reference.
 * SetType is the single path that stores that reference and makes this field its parent, and the
 * Type setter, cloning, replacement and reading all go through it. Visiting, child enumeration,
 * cloning and serialization run the base member logic first and then handle the type reference.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	internal class LiteMetaDataFieldElement : LiteMetaDataMemberElement,
			IFieldElement {
		#region fields
		/// <summary>
		/// Set only through SetType, so whenever it holds an IElementModifier, that element's
		/// parent is this field.
		/// </summary>
		private ITypeReferenceExpression _Type;
		#endregion //fields

		#region ctors
		public LiteMetaDataFieldElement() {
		}
		public LiteMetaDataFieldElement(string name, ITypeReferenceExpression type)
			: base(name) {
			SetType(type);
		}
		#endregion //ctors

		#region methods
		/// <summary>
		/// IsObjectCreationInit always returns false here, so a non-null type reference is always
		/// visited, after the attributes that the base visits.
		/// </summary>
		protected override void Accept(IElementVisitor visitor) {
			base.Accept(visitor);
			if(_Type != null)
				if(!IsObjectCreationInit)
					visitor.Visit(_Type);
		}
		/// <summary>
		/// Using base inside an iterator body yields unverifiable code (warning CS1911), so
		/// GetAllChildren reaches the base enumeration through this ordinary method.
		/// </summary>
		IEnumerable<IElement> GetBaseAllChildren() {
			return base.GetAllChildren();
		}
		protected override IEnumerable<IElement> GetAllChildren() {
			foreach(IElement element in GetBaseAllChildren())
				yield return element;
			if(_Type != null)
				if(!IsObjectCreationInit)
					yield return _Type;
		}
		protected void SetType(ITypeReferenceExpression type) {
			_Type = type;
			IElementModifier modifier = _Type as IElementModifier;
			if(modifier != null)
				modifier.SetParent(this);
		}
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			if(!(source is LiteMetaDataFieldElement))
				return;
			LiteMetaDataFieldElement liteField = source as LiteMetaDataFieldElement;

			// The type reference is deep-cloned so the copy does not share it with the source; if
			// the source has no type, this field keeps whatever type it already had.
			if(liteField._Type != null)
				SetType(liteField._Type.Clone(options) as ITypeReferenceExpression);
		}
		/// <summary>
		/// A replacement that is not an ITypeReferenceExpression leaves the type null because of
		/// the as-cast; any other old child goes to the base, which only replaces attributes.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			if(_Type == oldElement)
				SetType(newElement as ITypeReferenceExpression);
			else
				base.ReplaceChild(oldElement, newElement);
		}
		#endregion //methods

		#region serialization
		/// <summary>
		/// Always builds a LiteMetaDataFieldElement, so a subclass that does not override Clone
		/// gets copies of this class without its own data.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteMetaDataFieldElement newInstance = new LiteMetaDataFieldElement();
			newInstance.CloneDataFrom(this, options);
			return newInstance;
		}
		/// <summary>
		/// Writes the base member data first and the type last, and ReadData reads in the same
		/// order. _Type must be null or a LiteMetaDataElement here, since any other
		/// ITypeReferenceExpression fails the cast with InvalidCastException.
		/// </summary>
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			LiteMetaDataElement.Write(writer, (LiteMetaDataElement)_Type);
		}

		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			Type = (ITypeReferenceExpression)LiteMetaDataElement.Read(reader);
		}
		#endregion //serialization

		#region IFieldDeclaration members
		public ITypeReferenceExpression Type {
			get { return _Type; }
			set { SetType(value); }
		}
		#endregion //IFieldDeclaration members

		#region IVariable members
		/// <summary>
		/// Modifiers are not stored: both setters discard their input and both Modifiers getters
		/// return a shared empty collection.
		/// </summary>
		public void SetModifiers(IElementCollection modifiers) {
		}
		public void AddModifier(LiteElement element) {
		}
		public IElementCollection Modifiers {
			get { return EmptyLiteElements.EmptyIElementCollection; }
		}
		System.Collections.ICollection IHasArrayNameModifier.Modifiers {
			get { return EmptyLiteElements.EmptyIElementCollection; }
		}
		#endregion //IVariable members

		#region IConstantDeclaration members
		public override bool IsConst {
			// Only the getter is overridden, so the inherited setter still changes the Const
			// specifier bit, while this getter always reports false.
			get { return false; }
		}
		public virtual IExpression Expression {
			get { return null; }
		}
		#endregion //IConstantDeclaration members

		#region ILanguageElement members
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Field; }
		}
		#endregion //ILanguageElement members

		#region INodeProvider members
		public override int ImageIndex {
			get {
				return 19;
			}
		}
		#endregion //INodeProvider members

		#region IBaseVariable members
		public bool IsLocal {
			get { return false; }
		}
		public bool IsField {
			get { return true; }
		}
		public bool IsParameter {
			get { return false; }
		}
		public bool IsTypeDef {
			get { return false; }
		}

		#region IClassVar extensions
		// These members are experimental workarounds and may be changed or removed in future releases.
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual bool IsAspxTag {
			get { return false; }
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual bool IsRunAtServer {
			get { return false; }
			set {
			}
		}
		#endregion IClassVar extensions

		public bool IsObjectCreationInit {
			// Workaround
			get { return false; }
		}
		public bool IsFixedSizeBuffer {
			get { return false; }
		}
		public virtual bool IsBitField {
			get { return false; }
		}
		public virtual IExpression BitFieldSize {
			get { return null; }
		}
		// Overridden
		public override bool IsVolatile {
			// As with IsConst, the inherited setter still changes the Volatile bit, but this
			// getter always reports false.
			get { return false; }
		}
		public bool IsWithEvents {
			get { return false; }
		}
		public virtual IElement NodeLink {
			get { return null; }
			set {
			}
		}
		/// <summary>
		/// False unless a subclass overrides NodeLink, since NodeLink here always returns null and
		/// its setter discards the value.
		/// </summary>
		public bool HasNodeLink {
			get { return NodeLink != null; }
		}
		#endregion //IBaseVariable members
	}
}
