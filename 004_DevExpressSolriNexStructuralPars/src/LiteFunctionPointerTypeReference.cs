/*
 * Models C++-style references as lightweight syntax-tree nodes: a function pointer type made of a
 * return type and a parameter list, and a qualified reference that hangs a name off a source
 * expression, plus three subclasses of the latter. Each node exposes its children the same way
 * through visitor Accept, GetAllChildren, ReplaceChild, cloning and binary serialization. Its
 * setters make it the parent of the children it stores. Cloning builds an empty instance of the
 * exact runtime type and then fills it through CloneDataFrom, so every class overrides Clone.
 * ReadData must read fields in the order WriteData wrote them, base fields first.
 */
using System;
using System.ComponentModel;
using System.Collections.Generic;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser
{
	/// <summary>
	/// Function pointer type: an optional return type plus a lazily created parameter list; it
	/// accepts no type arguments and Resolve gives no declaration.
	/// </summary>
	[Serializable]
	internal class LiteFunctionPointerTypeReference : LiteTypeReferenceExpression, IFunctionPointerTypeReference {
		public LiteFunctionPointerTypeReference() {
		}
		/// <summary>
		/// Stays null until Parameters is read or a parameter is added; ParametersCount and the
		/// traversal methods treat null as no parameters without allocating.
		/// </summary>
		IElementCollection _Parameters = null;
		LiteTypeReferenceExpression _ReturnType = null;
		/// <summary>
		/// Visits base children first, then the return type, then each parameter; GetAllChildren
		/// yields the same order, so keep both in step when adding a child.
		/// </summary>
		protected override void Accept(IElementVisitor visitor) {
			base.Accept(visitor);
			if(_ReturnType != null)
				visitor.Visit(_ReturnType);
			if(_Parameters != null)
				LiteModelUtils.VisitNodeList(_Parameters, visitor);
		}
		/// <summary>
		/// Wraps the base call so the iterator below reaches the base enumeration without using
		/// base inside its body.
		/// </summary>
		private IEnumerable<IElement> GetBaseAllChildren() { return base.GetAllChildren(); }
		protected override System.Collections.Generic.IEnumerable<IElement> GetAllChildren() {
			foreach (IElement child in GetBaseAllChildren())
				yield return child;
			if (_ReturnType != null)
				yield return _ReturnType;
			if (_Parameters == null)
				yield break;
			foreach (IElement child in _Parameters)
				yield return child;
		}
		/// <summary>
		/// A null source leaves this node unchanged; the return type and parameters are deep-copied
		/// only when the source is also a function pointer reference. A return type whose clone is
		/// not a LiteTypeReferenceExpression becomes null, and SetReturnType then keeps the current
		/// value.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			if(!(source is LiteFunctionPointerTypeReference))
				return;
			LiteFunctionPointerTypeReference pointerReference = (LiteFunctionPointerTypeReference)source;
			if(pointerReference.ReturnType != null)
				SetReturnType(pointerReference.ReturnType.Clone(options) as LiteTypeReferenceExpression);
			if(pointerReference._Parameters != null) {
				// DeepClone gives this node its own parameter nodes, and SetParent attaches the
				// copied list to this node instead of the source.
				_Parameters = pointerReference._Parameters.DeepClone(options);
				SetParent(_Parameters);
			}
		}
		/// <summary>
		/// Discards the argument, so a function pointer never gains type arguments this way.
		/// </summary>
		public override void AddTypeArgument(ITypeReferenceExpression argument) { return; }
		/// <summary>
		/// Null is ignored rather than clearing the field, so once set the return type can only be
		/// swapped for another non-null type.
		/// </summary>
		public void SetReturnType(LiteTypeReferenceExpression returnType) {
			if(returnType == null)
				return;
			_ReturnType = returnType;
			_ReturnType.SetParent(this);
		}
		public void AddParameter(IElement parameter) {
			if(parameter == null)
				return;
			// Goes through the Parameters property, which creates the list on first use; a
			// parameter that is not a LiteElement reaches the helper as null.
			LiteElementHelper.AddElement(this, Parameters, parameter as LiteElement);
		}
		/// <summary>
		/// Only the return type and parameters are checked. For the return type, a replacement that
		/// is null or not a type reference is dropped by SetReturnType, which leaves the old one in
		/// place.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			if(_ReturnType == oldElement) {
				SetReturnType(newElement as LiteTypeReferenceExpression);
				return;
			}
			else if(LiteElementHelper.Contains(_Parameters, oldElement)) {
				LiteElementHelper.Replace(_Parameters, oldElement, newElement);
			}
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteFunctionPointerTypeReference result = new LiteFunctionPointerTypeReference();
			result.CloneDataFrom(this, options);
			return result;
		}
		/// <summary>
		/// Returns null whatever resolver is passed.
		/// </summary>
		public override IElement Resolve(ISourceTreeResolver resolver) {
			return null;
		}
		/// <summary>
		/// Parameters go out before the return type, and ReadData reads them in that order;
		/// changing one side without the other breaks stored data.
		/// </summary>
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			Write(writer, _Parameters);
			Write(writer, _ReturnType);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			ReadElements<IElementCollection>(ref _Parameters, reader, FirstSourceFile);
			// A stored null return type is skipped by SetReturnType, so the field keeps its value
			// from before reading.
			SetReturnType((LiteTypeReferenceExpression)(Read(reader, FirstSourceFile)));
		}
		public IElementCollection Parameters {
			get {
				// Creating the list here lets callers add to it directly, but reading the property
				// allocates even when there are no parameters.
				if(_Parameters == null)
					_Parameters = new IElementCollection();
				return _Parameters;
			}
		}
		/// <summary>
		/// Counts without creating the list, so read-only checks should prefer it over
		/// Parameters.Count.
		/// </summary>
		public int ParametersCount {
			get {
				if(_Parameters == null)
					return 0;
				return _Parameters.Count;
			}
		}
		public LiteTypeReferenceExpression ReturnType { get { return _ReturnType; } }
		public override LanguageElementType ElementType { get { return LanguageElementType.FunctionPointerTypeReference; } }
		#region IFunctionPointerType Members
		ITypeReferenceExpression IFunctionPointerTypeReference.ReturnType {
			get { return _ReturnType; }
		}
		#endregion
	}
	/// <summary>
	/// A member name qualified by a source expression; the base class stores the name and modified
	/// flag, and this class adds only the source.
	/// </summary>
	[Serializable]
	internal class LiteQualifiedElementReferenceExpression : LiteElementReferenceExpression, IQualifiedElementReferenceExpression {
		private LiteExpression _Source;
		public LiteQualifiedElementReferenceExpression() { }
		public LiteQualifiedElementReferenceExpression(LiteExpression source, string name) : this(source, name, false) {			
		}
		public LiteQualifiedElementReferenceExpression(LiteExpression source, string name, bool isModified) : base (name, isModified) {
			SetSource(source);
		}
		/// <summary>
		/// Unlike SetReturnType, this stores null, so replacing or reading a null source clears it;
		/// a non-null source is reparented to this node.
		/// </summary>
		protected void SetSource(LiteExpression source) {
			this._Source = source;
			if(_Source == null)
				return;
			_Source.SetParent(this);
		}
		/// <summary>
		/// Only another qualified reference contributes its source, which is cloned and reparented;
		/// other sources get only the base copy.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null) return;
			base.CloneDataFrom(source, options);
			if(!(source is LiteQualifiedElementReferenceExpression)) return;
			LiteQualifiedElementReferenceExpression newSource = (LiteQualifiedElementReferenceExpression)source;
			if(newSource._Source != null)
				SetSource(newSource._Source.Clone(options) as LiteExpression);
		}
		protected override void Accept(IElementVisitor visitor) {
			base.Accept(visitor);
			if(Source != null)
				visitor.Visit(Source);
		}
		private IEnumerable<IElement> GetBaseAllChildren() { return base.GetAllChildren(); }
		protected override System.Collections.Generic.IEnumerable<IElement> GetAllChildren() {
			foreach (IElement child in GetBaseAllChildren())
				yield return child;
			if (Source != null)
				yield return Source;
		}
		/// <summary>
		/// A match on the source replaces it, and a newElement that is not a LiteExpression clears
		/// it. Every other child is handled by the base class.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			if(oldElement == _Source) {
				SetSource(newElement as LiteExpression);
				return;
			}
			base.ReplaceChild(oldElement, newElement);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteQualifiedElementReferenceExpression result = new LiteQualifiedElementReferenceExpression();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			Write(writer, _Source);
		}
		/// <summary>
		/// Reads the source at the position where WriteData wrote it, right after the base fields.
		/// </summary>
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			SetSource((LiteExpression)Read(reader, FirstSourceFile));
		}
		#region IQualifiedElementReferenceExpression Members
		public override IExpression Source { get { return _Source; } }
		#endregion
	}
	/// <summary>
	/// Adds no fields. It changes the element kind and image index, and hands resolution to the
	/// resolver with itself as argument, returning null without a resolver.
	/// </summary>
	[Serializable]
	internal class LiteCppQualifiedElementReferenceExpression : LiteQualifiedElementReferenceExpression, ICppQualifiedElementReferenceExpression {
		public LiteCppQualifiedElementReferenceExpression() { 
		}
		public LiteCppQualifiedElementReferenceExpression(LiteExpression source, string name) : base (source, name) { 
		}
		public LiteCppQualifiedElementReferenceExpression(LiteExpression source, string name, bool isModified) : base(source, name, isModified) {
		}
		public override IElement Resolve(ISourceTreeResolver resolver) {
			if(resolver != null)
				return resolver.Resolve(this);
			return null;
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteCppQualifiedElementReferenceExpression result = new LiteCppQualifiedElementReferenceExpression();
			result.CloneDataFrom(this, options);
			return result;
		}
		/// <summary>
		/// Pass-through overrides, so the stream layout is exactly that of the qualified reference
		/// base.
		/// </summary>
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
		}
		public override LanguageElementType ElementType { get { return LanguageElementType.CppQualifiedElementReferenceExpression; } }
		public override int ImageIndex { get { return 18; } }
	}
	/// <summary>
	/// Same data and behaviour as its base; only the element kind and the type Clone creates
	/// differ.
	/// </summary>
	[Serializable]
	internal class LitePointerElementReference : LiteCppQualifiedElementReferenceExpression, IPointerElementReference {
		public LitePointerElementReference() { 
		}
		public LitePointerElementReference(LiteExpression source, string name) : base (source, name) { 
		}
		public LitePointerElementReference(LiteExpression source, string name, bool isModified) : base(source, name, isModified) {
		}
		/// <summary>
		/// Repeats the base logic, but the Resolve call is bound with this class as the argument's
		/// static type.
		/// </summary>
		public override IElement Resolve(ISourceTreeResolver resolver) {
			if(resolver != null)
				return resolver.Resolve(this);
			return null;
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LitePointerElementReference result = new LitePointerElementReference();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
		}
		public override LanguageElementType ElementType { get { return LanguageElementType.PointerElementReference; } }
		public override int ImageIndex { get { return 18; } }
	}
	/// <summary>
	/// Like the pointer reference, it differs from its base only in element kind and in the type
	/// Clone creates.
	/// </summary>
	[Serializable]
	internal class LiteQualifiedNestedReference : LiteCppQualifiedElementReferenceExpression, IQualifiedNestedReference {
		public LiteQualifiedNestedReference() { 
		}
		public LiteQualifiedNestedReference(LiteExpression source, string name) : base (source, name) { 
		}
		public LiteQualifiedNestedReference(LiteExpression source, string name, bool isModified) : base(source, name, isModified) {
		}
		public override IElement Resolve(ISourceTreeResolver resolver) {
			if(resolver != null)
				return resolver.Resolve(this);
			return null;
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteQualifiedNestedReference result = new LiteQualifiedNestedReference();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
		}
		public override LanguageElementType ElementType { get { return LanguageElementType.QualifiedNestedReference; } }
		public override int ImageIndex { get { return 18; } }
	}
}
