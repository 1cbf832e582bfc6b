/*
 * Defines light tree nodes for an extern alias, anonymous methods, lambdas and lambdas that carry
 * a declared type. The anonymous method node keeps two child lists, parameters and body children,
 * that are created only when first written to. Visiting, enumeration, replacement, cloning and
 * binary read/write all handle the parameters first and the body children second. ReadData has to
 * consume fields in exactly the order WriteData emits them. Each Clone builds an empty instance of
 * its own type, and CloneDataFrom then copies state down the inheritance chain through base calls.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	class LiteExternAlias : LiteSolidElement,
						   IExternAlias {
		/// <summary>
		/// Stays null when the parameterless constructor is used, until the Name setter or
		/// CloneDataFrom assigns it.
		/// </summary>
		private string _Name;
		public LiteExternAlias() {
		}
		public LiteExternAlias(string name) {
			_Name = name;
		}
		#region Services
		/// <summary>
		/// Does nothing and GetAllChildren yields nothing, because an extern alias has no child
		/// nodes.
		/// </summary>
		protected override void Accept(IElementVisitor visitor) {
		}
		protected override IEnumerable<IElement> GetAllChildren() {
			yield break;
		}
		/// <summary>
		/// Base state is copied first. A source of another type keeps only that base state and
		/// leaves _Name as it was. The string is shared by reference, which is harmless because
		/// strings are immutable.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			LiteExternAlias liteSource = source as LiteExternAlias;
			if(liteSource == null)
				return;
			_Name = liteSource._Name;
		}
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			// Building the empty instance and then calling CloneDataFrom lets each override in the
			// hierarchy copy its own fields.
			LiteExternAlias result = new LiteExternAlias();
			result.CloneDataFrom(this, options);
			return result;
		}
		#endregion
		public override string Name {
			get { return _Name; }
			set { _Name = value; }
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ExternAlias; }
		}
		public override int ImageIndex {
			get { return 53; }
		}
	}
	[Serializable]
	internal class LiteAnonymousMethodExpression : LiteExpression,
												  IAnonymousMethodExpression,
												  IWithParameters,
												  IWithParametersModifier
	{
		#region Class Data
		/// <summary>
		/// Both lists stay null until something is added. Readers test the fields directly, so no
		/// collection is allocated just by visiting or enumerating.
		/// </summary>
		LiteParameterElementCollection _ParametersList;
		IElementCollection _ChildrenList;
		#endregion
		public LiteAnonymousMethodExpression() {
		}
		/// <summary>
		/// The "as" cast turns a parameter that is not a LiteParameterElement into null, and the
		/// null checks in AddParameter and InsertParameter then ignore it.
		/// </summary>
		void IWithParametersModifier.AddParameter(IParameterElement parameter) {
			AddParameter(parameter as LiteParameterElement);
		}
		void IWithParametersModifier.RemoveParameter(IParameterElement parameter) {
			RemoveParameter(parameter as LiteParameterElement);
		}
		void IWithParametersModifier.InsertParameter(int index, IParameterElement parameter) {
			InsertParameter(index, parameter as LiteParameterElement);
		}

		/// <summary>
		/// Creates the collection on first use. Only the write paths use this property; read paths
		/// use the field.
		/// </summary>
		LiteParameterElementCollection ParametersList {
			get {
				if(_ParametersList == null)
					_ParametersList = new LiteParameterElementCollection();
				return _ParametersList;
			}
		}
		#region Intrinsic
		/// <summary>
		/// Parameters are searched before body children. If oldElement is in neither list, nothing
		/// changes.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			if(LiteElementHelper.Contains(_ParametersList, oldElement))
				LiteElementHelper.Replace(_ParametersList, oldElement, newElement);
			else if(LiteElementHelper.Contains(_ChildrenList, oldElement))
				LiteElementHelper.Replace(_ChildrenList, oldElement, newElement);
		}
		#endregion
		#region Services
		/// <summary>
		/// Visits in the same order GetAllChildren yields: parameters, then body children.
		/// </summary>
		protected override void Accept(IElementVisitor visitor) {
			if(_ParametersList != null)
				LiteModelUtils.VisitNodeList(_ParametersList, visitor);
			if(_ChildrenList != null)
				LiteModelUtils.VisitNodeList(_ChildrenList, visitor);
		}
		protected override IEnumerable<IElement> GetAllChildren() {
			if(_ParametersList != null)
				foreach(IElement child in _ParametersList)
					yield return child;
			if(_ChildrenList != null)
				foreach(IElement child in _ChildrenList)
					yield return child;
		}
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			if(!(source is LiteAnonymousMethodExpression))
				return;
			LiteAnonymousMethodExpression node = (LiteAnonymousMethodExpression)source;
			// Each list is deep-cloned and then handed to SetParent, so the copies hang under this
			// node rather than under the source. A list that is null in the source is left
			// untouched here.
			if(node._ParametersList != null) {
				_ParametersList = node._ParametersList.DeepClone(options) as LiteParameterElementCollection;
				SetParent(_ParametersList);
			}
			if(node._ChildrenList != null) {
				_ChildrenList = node._ChildrenList.DeepClone(options);
				SetParent(_ChildrenList);
			}
		}
		public override void AddChild(LiteElement element) {
			if(element == null)
				return;
			// The body list is created lazily, and this node is passed to AddElement as the owner.
			LiteElementHelper.AddElement(this, ChildrenList, element);
		}
		public void AddParameter(LiteParameterElement parameter) {
			if(parameter == null)
				return;
			LiteElementHelper.AddElement(this, ParametersList, parameter);
		}
		public void AddParameters(LiteParameterElementCollection parameters) {
			if(parameters == null)
				return;
			LiteElementHelper.AddElements(this, ParametersList, parameters);
		}
		/// <summary>
		/// Clears and then appends. A null argument, for example from the Parameters setter given a
		/// collection of another type, leaves the parameter list empty but allocated.
		/// </summary>
		public void SetParameters(LiteParameterElementCollection parameters) {
			ParametersList.Clear();
			AddParameters(parameters);
		}
		public void RemoveParameter(LiteParameterElement parameter) {
			// Uses the raw field, so calling this before any parameter exists does not allocate a
			// list.
			LiteElementHelper.RemoveElement(_ParametersList, parameter);
		}
		public void InsertParameter(int index, LiteParameterElement parameter) {
			if(parameter == null)
				return;
			LiteElementHelper.InsertElement(this, ParametersList, index, parameter);
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteAnonymousMethodExpression result = new LiteAnonymousMethodExpression();
			result.CloneDataFrom(this, options);
			return result;
		}

		/// <summary>
		/// A null resolver yields null. The cast selects the resolver's anonymous-method overload,
		/// and the lambda subclasses in this file use it too because they do not override Resolve.
		/// </summary>
		public override IElement Resolve(ISourceTreeResolver resolver) {
			if(resolver == null)
				return null;
			return resolver.Resolve((IAnonymousMethodExpression)this);
		}
		#region FileSystem
		public override void WriteData(BinaryWriter writer) {
			// Layout is base data, then parameters, then body children. ReadData reads in the same
			// order, so reordering either side breaks previously written data.
			base.WriteData(writer);
			LiteElement.Write(writer, _ParametersList);
			LiteElement.Write(writer, _ChildrenList);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			ReadElements(ref _ParametersList, reader, FirstSourceFile);
			ReadElements(ref _ChildrenList, reader, FirstSourceFile);
		}
		#endregion
		#endregion
		IElementCollection ChildrenList {
			get {
				if(_ChildrenList == null)
					_ChildrenList = new IElementCollection();
				return _ChildrenList;
			}
		}
		/// <summary>
		/// An empty shared collection is returned instead of null when no body child was ever
		/// added.
		/// </summary>
		public override IElementCollection CodeChildren {
			get {
				if(_ChildrenList == null)
					return EmptyLiteElements.EmptyIElementCollection;
				return _ChildrenList;
			}
		}
		public IParameterElementCollection Parameters {
			get {
				if(_ParametersList == null)
					return EmptyLiteElements.EmptyIParameterElementCollection;
				return _ParametersList;
			}
			// A value that is not a LiteParameterElementCollection becomes null in the cast, which
			// clears the parameters.
			set {
				SetParameters(value as LiteParameterElementCollection);
			}
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.AnonymousMethodExpression; }
		}
		public override int ImageIndex {
			get { return 58; }
		}
	}
	#region LiteLambdaExpression
	/// <summary>
	/// Differs from its base only in ElementType. ReadData and WriteData just delegate, so the
	/// binary layout matches the anonymous method's.
	/// </summary>
	[Serializable]
	internal class LiteLambdaExpression : LiteAnonymousMethodExpression,
										   ILambdaExpression {
		public LiteLambdaExpression() {
		}
		#region Services
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteLambdaExpression result = new LiteLambdaExpression();
			result.CloneDataFrom(this, options);
			return result;
		}
		#region FileSystem
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
		}
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
		}
		#endregion
		#endregion
		public override LanguageElementType ElementType {
			get { return LanguageElementType.LambdaExpression; }
		}
	}
	#endregion
	#region LiteLambdaFunctionExpression
	internal class LiteLambdaFunctionExpression : LiteLambdaExpression,
												 IHasType
	{
		LiteTypeReferenceExpression _Type;
		public LiteLambdaFunctionExpression() {
		}
		#region Services
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteLambdaFunctionExpression result = new LiteLambdaFunctionExpression();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			// The type is matched by reference before the lists are searched. Assigning through
			// the Type setter reparents the replacement, and a replacement that is not a type
			// reference sets the type to null.
			if(_Type == oldElement)
				Type = newElement as LiteTypeReferenceExpression;
			else
				base.ReplaceChild(oldElement, newElement);
		}
		/// <summary>
		/// Wraps the base call in a plain method so the iterator below does not call through base
		/// itself.
		/// </summary>
		IEnumerable<IElement> GetBaseAllChildren() {
			return base.GetAllChildren();
		}
		/// <summary>
		/// Yields parameters, then body children, then the declared type last, matching the order
		/// used by Accept.
		/// </summary>
		protected override IEnumerable<IElement> GetAllChildren() {
			foreach(IElement child in GetBaseAllChildren())
				yield return child;
			if(_Type != null)
				yield return _Type;
		}
		protected override void Accept(IElementVisitor visitor) {
			base.Accept(visitor);
			if(_Type != null)
				visitor.Visit(_Type);
		}
		/// <summary>
		/// The cloned type is assigned through the Type setter, so it gets reparented to this node.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			LiteLambdaFunctionExpression liteSource = source as LiteLambdaFunctionExpression;
			if(liteSource != null && liteSource._Type != null)
				Type = liteSource._Type.Clone(options) as LiteTypeReferenceExpression;
		}
		#region FileSystem
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			// The type is read after both base lists, the same position WriteData puts it in.
			_Type = LiteElement.Read(reader, FirstSourceFile) as LiteTypeReferenceExpression;
		}
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			LiteElement.Write(writer, _Type);
		}
		#endregion
		#endregion
		#region Implementor Interface
		public override LanguageElementType ElementType {
			get { return LanguageElementType.LambdaFunctionExpression; }
		}
		public LiteTypeReferenceExpression Type {
			get { return _Type; }
			set {
				_Type = value;
				if(_Type != null)
					_Type.SetParent(this);
			}
		}
		#endregion
		#region IHasType Interface
		/// <summary>
		/// Each Is overload answers false when no type is set and otherwise delegates to the type
		/// reference.
		/// </summary>
		bool IHasType.Is(string fullTypeName) {
			if(_Type == null)
				return false;
			return _Type.Is(fullTypeName);
		}
		bool IHasType.Is(ITypeElement type) {
			if(_Type == null)
				return false;
			return _Type.Is(type);
		}
		bool IHasType.Is(Type type) {
			if(_Type == null)
				return false;
			return _Type.Is(type);
		}
		bool IHasType.Is(ISourceTreeResolver resolver, string fullTypeName) {
			if(_Type == null)
				return false;
			return _Type.Is(resolver, fullTypeName);
		}
		/// <summary>
		/// Explicit interface view of the same field the public Type property exposes.
		/// </summary>
		ITypeReferenceExpression IHasType.Type {
			get { return _Type; }
		}
		#endregion
	}
	#endregion
}
