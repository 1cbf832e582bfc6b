using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Field of a type in the lite model: its declared type, the array bounds written after its name
	/// (Dim a(5) As Integer) and the declaration flags. Initialized, constant, bit and page-tag
	/// fields derive from it.
	/// </summary>
	[Serializable]
	class LiteFieldElement : LiteMemberElement, IFieldElement {
		LiteTypeReferenceExpression _Type;
		IElementCollection _Modifiers;
		bool _IsTypeDef;
		bool _IsObjectCreationInit;
		bool _IsFixedSizeBuffer;

		public LiteFieldElement() {
		}
		public LiteFieldElement(string name, LiteTypeReferenceExpression type)
			: base(name) {
			SetType(type);
		}

		protected void SetType(LiteTypeReferenceExpression type) {
			_Type = type;
			if(_Type != null)
				_Type.SetParent(this);
		}
		public void AddModifier(LiteElement modifier) {
			if(modifier == null)
				return;
			if(_Modifiers == null)
				_Modifiers = new IElementCollection();
			LiteElementHelper.AddElement(this, _Modifiers, modifier);
		}
		/// <summary>
		/// Adds the given array-bound modifiers after the present ones; null adds nothing.
		/// </summary>
		public void SetModifiers(IElementCollection modifiers) {
			if(modifiers == null)
				return;
			if(_Modifiers == null)
				_Modifiers = new IElementCollection();
			LiteElementHelper.AddElements(this, _Modifiers, modifiers);
		}

		/// <summary>
		/// The type is not visited for an object-creation initializer (Dim a As New T), where the
		/// type stands in the initializer; GetAllChildren follows the same order.
		/// </summary>
		protected override void Accept(IElementVisitor visitor) {
			base.Accept(visitor);
			if(_Type != null && !_IsObjectCreationInit)
				visitor.Visit(_Type);
			if(_Modifiers != null)
				LiteModelUtils.VisitNodeList(_Modifiers, visitor);
		}
		IEnumerable<IElement> GetBaseAllChildren() {
			return base.GetAllChildren();
		}
		protected override IEnumerable<IElement> GetAllChildren() {
			foreach(IElement element in GetBaseAllChildren())
				yield return element;
			if(_Type != null && !_IsObjectCreationInit)
				yield return _Type;
			if(_Modifiers != null)
				foreach(IElement modifier in _Modifiers)
					yield return modifier;
		}
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			LiteFieldElement sourceField = source as LiteFieldElement;
			if(sourceField == null)
				return;
			if(sourceField._Type != null)
				SetType(sourceField._Type.Clone(options) as LiteTypeReferenceExpression);
			if(sourceField._Modifiers != null && sourceField._Modifiers.Count != 0)
				SetModifiers(sourceField._Modifiers.DeepClone(options));
			_IsTypeDef = sourceField._IsTypeDef;
			_IsObjectCreationInit = sourceField._IsObjectCreationInit;
			_IsFixedSizeBuffer = sourceField._IsFixedSizeBuffer;
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteFieldElement field = new LiteFieldElement();
			field.CloneDataFrom(this, options);
			return field;
		}
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			if(_Type == oldElement)
				SetType(newElement as LiteTypeReferenceExpression);
			else if(LiteElementHelper.Contains(_Modifiers, oldElement))
				LiteElementHelper.Replace(_Modifiers, oldElement, newElement);
			else
				base.ReplaceChild(oldElement, newElement);
		}

		#region ISerializable members
		/// <summary>
		/// After the member data: the type, the modifiers, then the three flags; ReadData reads them
		/// back in this order and subclasses append their data after it.
		/// </summary>
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			LiteElement.Write(writer, _Type);
			LiteElement.Write(writer, _Modifiers);
			writer.Write(_IsTypeDef);
			writer.Write(_IsObjectCreationInit);
			writer.Write(_IsFixedSizeBuffer);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			SetType((LiteTypeReferenceExpression)LiteElement.Read(reader, FirstFile as SourceFile));
			ReadElements<IElementCollection>(ref _Modifiers, reader, FirstFile as SourceFile);
			_IsTypeDef = reader.ReadBoolean();
			_IsObjectCreationInit = reader.ReadBoolean();
			_IsFixedSizeBuffer = reader.ReadBoolean();
		}
		#endregion

		public ITypeReferenceExpression Type {
			get { return _Type; }
		}
		public IElementCollection Modifiers {
			get { return _Modifiers == null ? EmptyLiteElements.EmptyIElementCollection : _Modifiers; }
		}
		ICollection IHasArrayNameModifier.Modifiers {
			get { return Modifiers; }
		}
		public virtual IExpression Expression {
			get { return null; }
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Field; }
		}
		public override int ImageIndex {
			get { return 19; }
		}

		#region IBaseVariable members
		public bool IsField {
			get { return true; }
		}
		public bool IsLocal {
			get { return false; }
		}
		public bool IsParameter {
			get { return false; }
		}
		public bool IsTypeDef {
			get { return _IsTypeDef; }
			set { _IsTypeDef = value; }
		}
		public bool IsObjectCreationInit {
			get { return _IsObjectCreationInit; }
			set { _IsObjectCreationInit = value; }
		}
		public bool IsFixedSizeBuffer {
			get { return _IsFixedSizeBuffer; }
			set { _IsFixedSizeBuffer = value; }
		}
		public virtual bool IsBitField {
			get { return false; }
		}
		public virtual IExpression BitFieldSize {
			get { return null; }
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual bool IsAspxTag {
			get { return false; }
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual bool IsRunAtServer {
			get { return false; }
			set { }
		}
		/// <summary>
		/// The node of the page that declares a page-tag field; null for a field of code.
		/// </summary>
		public virtual IElement NodeLink {
			get { return null; }
			set { }
		}
		public bool HasNodeLink {
			get { return NodeLink != null; }
		}
		#endregion
	}
}
