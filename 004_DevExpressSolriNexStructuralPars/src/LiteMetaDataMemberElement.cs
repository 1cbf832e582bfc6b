/*
 * Base for metadata member elements, holding a name, a visibility, a bit set of access specifiers
 * and an optional attribute list. The attribute list is the only child collection here: it is
 * created lazily, and visiting, child enumeration, replacement, cloning and serialization deal
 * with it. Each specifier property reads or writes its flag in _Specifiers through SpecifierIsSet
 * and SetSpecifierValue. The Is overloads defer to the type reference of a subclass that
 * implements IHasType.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	internal abstract class LiteMetaDataMemberElement : LiteMetaDataElement,
			IMemberElement {
		#region fields
		private string _Name;
		private MemberVisibility _Visibility;
		private AccessSpecifiersFlags _Specifiers;
		/// <summary>
		/// Stays null until an attribute is added, set, cloned or read; read-only callers go
		/// through Attributes, which returns a shared empty collection instead of allocating one.
		/// </summary>
		private LiteAttributeElementCollection _AttributeList;
		#endregion //fields

		#region ctors
		/// <summary>
		/// A new member starts private with no specifiers, and its name stays null unless the name
		/// constructor or the Name setter supplies it.
		/// </summary>
		public LiteMetaDataMemberElement() {
			_Visibility = MemberVisibility.Private;
			_Specifiers = (AccessSpecifiersFlags)0;
		}
		public LiteMetaDataMemberElement(string name)
			: this() {
			_Name = name;
		}
		#endregion //ctors

		#region utility methods
		/// <summary>
		/// Returns null for members that do not implement IHasType, which makes every Is overload
		/// below return false for them.
		/// </summary>
		private ITypeReferenceExpression GetTypeRef() {
			IHasType typeRef = this as IHasType;
			if(typeRef == null)
				return null;

			return typeRef.Type;
		}
		#endregion //utility methods

		#region methods
		private LiteAttributeElementCollection AttributeList {
			get {
				if(_AttributeList == null)
					_AttributeList = new LiteAttributeElementCollection();
				return _AttributeList;
			}
		}

		/// <summary>
		/// Every bit of flag must be set: with a combined flag, one missing bit gives false, and a
		/// flag of zero always gives true.
		/// </summary>
		protected bool SpecifierIsSet(AccessSpecifiersFlags flag) {
			return (_Specifiers & flag) == flag;
		}
		/// <summary>
		/// Changes only the bits of flag; for example, with Static and Sealed set, passing Static
		/// and false leaves just Sealed.
		/// </summary>
		protected void SetSpecifierValue(AccessSpecifiersFlags flag, bool value) {
			_Specifiers = value ? _Specifiers | flag : _Specifiers & ~flag;
		}

		/// <summary>
		/// Name, visibility and specifiers are copied by value, and the attributes are deep-cloned
		/// so the copy owns its own collection. If the source has no attribute list, any list
		/// already on this element is kept.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			if(!(source is LiteMetaDataMemberElement))
				return;
			LiteMetaDataMemberElement sourceMetaDataMemberElement = source as LiteMetaDataMemberElement;

			_Name = sourceMetaDataMemberElement._Name;
			_Visibility = sourceMetaDataMemberElement._Visibility;
			_Specifiers = sourceMetaDataMemberElement._Specifiers;

			if(sourceMetaDataMemberElement._AttributeList != null) {
				_AttributeList = sourceMetaDataMemberElement._AttributeList.DeepClone(options) as LiteAttributeElementCollection;
				SetParent(_AttributeList);
			}
		}
		/// <summary>
		/// Visits attributes only, without calling the base Accept; LiteMetaDataFieldElement calls
		/// this first and then visits its type reference.
		/// </summary>
		protected override void Accept(IElementVisitor visitor) {
			if(_AttributeList != null)
				LiteModelUtils.VisitNodeList(_AttributeList, visitor);
		}
		protected override IEnumerable<IElement> GetAllChildren() {
			if(_AttributeList != null)
				foreach(IElement attr in _AttributeList)
					yield return attr;
		}
		/// <summary>
		/// Adding children this way is ignored; attributes must go through AddAttribute,
		/// AddAttributes or SetAttributes.
		/// </summary>
		public override void AddChild(LiteElement element) {
			// Nothing To add
		}

		public void AddAttribute(LiteMetaDataAttributeElement attr) {
			if(attr == null)
				return;
            LiteElementHelper.AddElement(this, AttributeList, attr);
		}
		public void AddAttributes(LiteAttributeElementCollection attributes) {
			if(attributes == null)
				return;
			LiteElementHelper.AddElements(this, AttributeList, attributes);
		}
		/// <summary>
		/// Clearing first forces the list to exist, so passing null leaves an empty list rather
		/// than none.
		/// </summary>
		public void SetAttributes(LiteAttributeElementCollection attributes) {
			AttributeList.Clear();
			AddAttributes(attributes);
		}

		/// <summary>
		/// Only attributes can be replaced; an oldElement that is not in the attribute list leaves
		/// this element unchanged.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			if(LiteElementHelper.Contains(_AttributeList, oldElement))
				LiteElementHelper.Replace(_AttributeList, oldElement, newElement);
		}
		/// <summary>
		/// This overload and the next pass false for callBase and empty strings for the code placed
		/// before and after.
		/// </summary>
		public string GetOverrideCode() {
			return SourceModelUtils.GetOverrideCode(this, false, string.Empty, string.Empty);
		}
		public string GetOverrideCode(bool callBase) {
			return SourceModelUtils.GetOverrideCode(this, callBase, string.Empty, string.Empty);
		}
		public string GetOverrideCode(bool callBase, string codeBefore, string codeAfter) {
			return SourceModelUtils.GetOverrideCode(this, callBase, codeBefore, codeAfter);
		}
		#endregion //methods

		#region serialization
		/// <summary>
		/// The order here, visibility and specifiers as 32-bit integers and then attributes, must
		/// match ReadData exactly, and subclasses append their own data after this call.
		/// </summary>
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			writer.Write((int)_Visibility);
			writer.Write((int)_Specifiers);
			LiteElement.Write(writer,_AttributeList);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			_Visibility = (MemberVisibility)reader.ReadInt32();
			_Specifiers = (AccessSpecifiersFlags)reader.ReadInt32();
			ReadElements<LiteAttributeElementCollection>(ref _AttributeList, reader);
		}

		#endregion //serialization


		#region IExpression members
		public virtual bool Is(string fullTypeName) {
			ITypeReferenceExpression typeRef = GetTypeRef();
			if(typeRef == null)
				return false;
			return typeRef.Is(fullTypeName);
		}
		public virtual bool Is(ITypeElement type) {
			ITypeReferenceExpression typeRef = GetTypeRef();
			if(typeRef == null)
				return false;
			return typeRef.Is(type);
		}
		public virtual bool Is(Type type) {
			ITypeReferenceExpression typeRef = GetTypeRef();
			if(typeRef == null)
				return false;
			return typeRef.Is(type);
		}
		public virtual bool Is(ISourceTreeResolver resolver, string fullTypeName) {
			ITypeReferenceExpression typeRef = GetTypeRef();
			if(typeRef == null)
				return false;
			return typeRef.Is(resolver, fullTypeName);
		}
		#endregion //IExpression members

		#region IMemberElement members
		public override string Name {
			get { return _Name; }
			set { _Name = value; }
		}
		public IExpression NameQualifier {
			get { return null; }
		}
		public IAttributeElementCollection Attributes {
			get {
				if(_AttributeList == null)
					return EmptyLiteElements.EmptyIAttributeElementCollection;
				return _AttributeList;
			}
			// A value that is not a LiteAttributeElementCollection becomes null through the
			// as-cast, so the setter then only clears the existing attributes.
			set { SetAttributes(value as LiteAttributeElementCollection); }
		}
		public string Signature {
			get { return SignatureBuilder.GetSignature(this); }
		}
		public MemberVisibility Visibility {
			get { return _Visibility; }
			set { _Visibility = value; }
		}
		public bool IsDefaultVisibility {
			// Parser does not understand default access modifier.
			get { return false; }
		}
		public bool IsAbstract {
			get { return SpecifierIsSet(AccessSpecifiersFlags.Abstract); }
			set { SetSpecifierValue(AccessSpecifiersFlags.Abstract, value); }
		}
		public bool IsVirtual {
			get { return SpecifierIsSet(AccessSpecifiersFlags.Virtual); }
			set { SetSpecifierValue(AccessSpecifiersFlags.Virtual, value); }
		}
		public bool IsOverride {
			get { return SpecifierIsSet(AccessSpecifiersFlags.Override); }
			set { SetSpecifierValue(AccessSpecifiersFlags.Override, value); }
		}
		public bool IsNew {
			get { return SpecifierIsSet(AccessSpecifiersFlags.New); }
			set { SetSpecifierValue(AccessSpecifiersFlags.New, value); }
		}
		public virtual bool IsVolatile {
			get { return SpecifierIsSet(AccessSpecifiersFlags.Volatile); }
			set { SetSpecifierValue(AccessSpecifiersFlags.Volatile, value); }
		}
		public virtual bool IsConst {
			get { return SpecifierIsSet(AccessSpecifiersFlags.Const); }
			set { SetSpecifierValue(AccessSpecifiersFlags.Const, value); }
		}
		public bool IsConstVolatile {
			get { return SpecifierIsSet(AccessSpecifiersFlags.ConstVolatile); }
			set { SetSpecifierValue(AccessSpecifiersFlags.ConstVolatile, value); }
		}
		public bool IsPartial {
			get { return SpecifierIsSet(AccessSpecifiersFlags.Partial); }
			set { SetSpecifierValue(AccessSpecifiersFlags.Partial, value); }
		}
		public bool IsReadOnly {
			get { return SpecifierIsSet(AccessSpecifiersFlags.ReadOnly); }
			set { SetSpecifierValue(AccessSpecifiersFlags.ReadOnly, value); }
		}
		public bool IsStatic {
			get { return SpecifierIsSet(AccessSpecifiersFlags.Static); }
			set { SetSpecifierValue(AccessSpecifiersFlags.Static, value); }
		}
		public bool IsSealed {
			get { return SpecifierIsSet(AccessSpecifiersFlags.Sealed); }
			set { SetSpecifierValue(AccessSpecifiersFlags.Sealed, value); }
		}
		public bool IsExtern {
			get { return SpecifierIsSet(AccessSpecifiersFlags.Extern); }
			set { SetSpecifierValue(AccessSpecifiersFlags.Extern, value); }
		}
		public virtual bool IsExplicitInterfaceMember {
			get {
				return false;
			}
			set {
			}
		}
		public IExpressionCollection Implements {
			get { return EmptyLiteElements.EmptyIExpressionCollection; }
		}

		public override IElementCollection CodeChildren {
			get {
				return EmptyLiteElements.EmptyIElementCollection;
			}
		}

		public bool HasDelimitedBlock {
			get { return false; }
		}
		#endregion //IMemberElement members
	}
}
