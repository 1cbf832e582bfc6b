/*
 * Type parameter element holding a name, a variance direction, an optional constraint reference, a
 * constraint list, an attribute list and an activated type. The two lists are created lazily by
 * private getters when something is added, while public readers get shared empty collections for
 * null lists. Visiting, child enumeration and binary serialization handle the constraint
 * reference, the constraints and the attributes in that order, and cloning copies those three plus
 * name and direction. The activated type takes part in none of these.
 */
using DevExpress.SolriNex.Common;
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	internal class LiteTypeParameterElement : LitePartialElement, ITypeParameter, ITypeParameterModifier, IHasAttributes {
		private string _Name;

		private LiteTypeReferenceExpression _ConstraintReference;
		private LiteTypeParameterConstraintCollection _ConstraintsList;
		private ITypeReferenceExpression _ActivatedType;
		private LiteAttributeElementCollection _AttributeList;
		private TypeParameterDirection _Direction = TypeParameterDirection.None;

		#region CTORs
		public LiteTypeParameterElement() {
		}
		public LiteTypeParameterElement(string name) {
			_Name = name;
		}
		#endregion
		#region Standard Overrides
		protected override void Accept(IElementVisitor visitor) {
			if (_ConstraintReference != null)
				visitor.Visit(_ConstraintReference);
			if (_ConstraintsList != null)
				LiteModelUtils.VisitNodeList(_ConstraintsList, visitor);
			if (_AttributeList != null)
				LiteModelUtils.VisitNodeList(_AttributeList, visitor);
		}
		protected override IEnumerable<IElement> GetAllChildren() {
			if (_ConstraintReference != null)
				yield return _ConstraintReference;
			if (_ConstraintsList != null)
				foreach (LiteElement element in _ConstraintsList)
					yield return element;
			if (_AttributeList != null)
				foreach (LiteElement element in _AttributeList)
					yield return element;
		}
		#endregion
		#region Protected Methods
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if (source == null) return;
			base.CloneDataFrom(source, options);
			// A source that is not a type parameter supplies only its base data.
			LiteTypeParameterElement sourceLite = source as LiteTypeParameterElement;
			if (sourceLite == null) return;
			// The activated type is not copied, so an element made by Clone starts with
			// IsActivated false.
			_Name = sourceLite._Name;
			_Direction = sourceLite._Direction;
			if (sourceLite._ConstraintsList != null) {
				_ConstraintsList = sourceLite._ConstraintsList.DeepClone(options) as LiteTypeParameterConstraintCollection;
				SetParent(_ConstraintsList);
			}
			if (sourceLite._ConstraintReference != null) {
				// The copy goes through SetConstraintReference, which makes this element its
				// parent.
				_ConstraintReference = sourceLite._ConstraintReference.Clone(options) as LiteTypeReferenceExpression;
				SetConstraintReference(_ConstraintReference);
			}
			if (sourceLite._AttributeList != null) {
				_AttributeList = sourceLite._AttributeList.DeepClone(options) as LiteAttributeElementCollection;
				SetParent(_AttributeList);
			}
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteTypeParameterElement result = new LiteTypeParameterElement();
			result.CloneDataFrom(this, options);
			return result;
		}
		protected void SetActivatedType(ITypeReferenceExpression type) {
			_ActivatedType = type;
		}
		protected void SetConstraintReference(LiteTypeReferenceExpression constraintReference) {
			_ConstraintReference = constraintReference;
			if (_ConstraintReference != null)
				_ConstraintReference.SetParent(this);
		}
		#endregion
		#region Public Methods
		/// <summary>
		/// Clears through the lazy getter, so a list exists afterwards even when attributes is null
		/// and nothing is added.
		/// </summary>
		public void SetAttributes(LiteAttributeElementCollection attributes) {
			AttributeList.Clear();
			AddAttributes(attributes);
		}
		public void AddAttribute(LiteAttributeElement attr) {
			if (attr == null) return;
			LiteElementHelper.AddElement(this, AttributeList, attr);
		}
		public void AddAttributes(LiteAttributeElementCollection attributes) {
			if (attributes == null) return;
			LiteElementHelper.AddElements(this, AttributeList, attributes);
		}
		#endregion
		#region Public Overrides
		/// <summary>
		/// Checks the constraint list, then the constraint reference, then the attributes; an
		/// element found in none of them is left alone, since no base call follows.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			if (LiteElementHelper.Contains(_ConstraintsList, oldElement)) {
				LiteElementHelper.Replace(_ConstraintsList, oldElement, newElement);
				return;
			}
			if (_ConstraintReference == oldElement) {
				// A replacement that is not a LiteTypeReferenceExpression clears the constraint
				// reference through the as-cast.
				SetConstraintReference(newElement as LiteTypeReferenceExpression);
				return;
			}
			if (LiteElementHelper.Contains(_AttributeList, oldElement)) {
				LiteElementHelper.Replace(_AttributeList, oldElement, newElement);
				return;
			}
		}
		public void AddConstraint(LiteTypeParameterConstraintElement constraint) {
			if (constraint == null) return;
			LiteElementHelper.AddElement(this, ConstraintsList, constraint);
		}
		/// <summary>
		/// Passes the field, so removing never allocates a constraint list.
		/// </summary>
		public void RemoveConstraint(LiteTypeParameterConstraintElement constraint) {
			LiteElementHelper.RemoveElement(_ConstraintsList, constraint);
		}
		/// <summary>
		/// The order here must match ReadData: constraint reference, constraints, attributes, then
		/// direction as one byte. The template-parameter subclasses append their own data after
		/// this.
		/// </summary>
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			Write(writer, _ConstraintReference);
			Write(writer, _ConstraintsList);
			Write(writer, _AttributeList);
			writer.Write((byte)_Direction);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			SetConstraintReference(Read(reader, FirstFile as SourceFile) as LiteTypeReferenceExpression);
			ReadElements<LiteTypeParameterConstraintCollection>(ref _ConstraintsList, reader, FirstFile as SourceFile);
			ReadElements<LiteAttributeElementCollection>(ref _AttributeList, reader, FirstFile as SourceFile);
			// Read back as a single byte, matching the byte cast in WriteData.
			_Direction = (TypeParameterDirection)reader.ReadByte();
		}
		#endregion
		#region Properties
		/// <summary>
		/// Created on first access, so only adders use it, while readers go through Constraints,
		/// which returns a shared empty collection instead of allocating.
		/// </summary>
		private LiteTypeParameterConstraintCollection ConstraintsList {
			get {
				if (_ConstraintsList == null)
					_ConstraintsList = new LiteTypeParameterConstraintCollection();
				return _ConstraintsList;
			}
		}
		private LiteAttributeElementCollection AttributeList {
			get {
				if (_AttributeList == null)
					_AttributeList = new LiteAttributeElementCollection();
				return _AttributeList;
			}
		}

		public override string Name {
			get { return _Name; }
			set { _Name = value; }
		}
		public ITypeParameterConstraintCollection Constraints {
			get {
				if (_ConstraintsList == null)
					return EmptyLiteElements.EmptyITypeParameterConstraintCollection;
				return _ConstraintsList;
			}
		}
		/// <summary>
		/// Reads through the virtual ActivatedType, so an override of that property also changes
		/// this result.
		/// </summary>
		public bool IsActivated {
			get { return ActivatedType != null; }
		}
		public virtual ITypeReferenceExpression ActivatedType {
			get { return _ActivatedType; }
			// The setter keeps only LiteTypeReferenceExpression values and stores any other type
			// as null, while the explicit ITypeParameterModifier.SetActivatedType stores its
			// argument as given.
			set { SetActivatedType(value as LiteTypeReferenceExpression); }
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.TypeParameter; }
		}
		public override int ImageIndex {
			get { return (int)LanguageElementImage.TypeParameter; }
		}
		public LiteTypeReferenceExpression ConstraintReference {
			get { return _ConstraintReference; }
			set { SetConstraintReference(value); }
		}
		TypeParameterDirection ITypeParameter.Direction {
			get { return _Direction; }
		}
		public TypeParameterDirection Direction {
			get { return _Direction; }
			set { _Direction = value; }
		}

		void ITypeParameterModifier.SetActivatedType(ITypeReferenceExpression type) {
			SetActivatedType(type);
		}
		public IAttributeElementCollection Attributes {
			get {
				if (_AttributeList == null) return EmptyLiteElements.EmptyIAttributeElementCollection;
				return _AttributeList;
			}
			// Replaces all attributes; a value that is not a LiteAttributeElementCollection leaves
			// an empty list.
			set { SetAttributes(value as LiteAttributeElementCollection); }
		}
		#endregion
	}
}
