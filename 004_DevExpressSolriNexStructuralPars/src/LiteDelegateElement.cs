/*
 * Represents a delegate type with a return type reference, a lazily created parameter list and a
 * lazily created collection of delegate methods. Parameter changes made through
 * IWithParametersModifier are forwarded to the typed methods after an `as` cast, so a parameter of
 * another type arrives as null, which Add and Insert skip. Visiting and child enumeration yield
 * the base children first, then the type, then the parameters. WriteData writes the delegate
 * methods, parameters and type after the base data, and ReadData reads them back in the same
 * order.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	class LiteDelegateElement : LiteTypeElement, IDelegateElement, IWithParametersModifier {
		LiteTypeReferenceExpression _Type;
		LiteParameterElementCollection _ParametersList;
		/// <summary>
		/// Kept apart from the parameters; it is cloned and serialized, but Accept and
		/// GetAllChildren do not include it.
		/// </summary>
		IElementCollection _DelegateMethods;

		public LiteDelegateElement() {
		}
		public LiteDelegateElement(string name, LiteTypeReferenceExpression type)
			: base(name) {
			SetType(type);
		}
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
		/// Checks the type first, then the parameter list, and hands any other element to the base
		/// type element.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			if (_Type == oldElement) {
				SetType(newElement as LiteTypeReferenceExpression);
				return;
			}
			if (LiteElementHelper.Contains(_ParametersList, oldElement)) {
				LiteElementHelper.Replace(_ParametersList, oldElement, newElement);
				return;
			}
			base.ReplaceChild(oldElement, newElement);
		}
		protected override void Accept(IElementVisitor visitor) {
			base.Accept(visitor);
			if (_Type != null)
				visitor.Visit(_Type);
			if (_ParametersList != null)
				LiteModelUtils.VisitNodeList(_ParametersList, visitor);
		}
		/// <summary>
		/// Exposes the base enumeration so the iterator below can yield the base children ahead of
		/// its own.
		/// </summary>
		IEnumerable<IElement> GetBaseAllChildren() {
			return base.GetAllChildren();
		}
		protected override IEnumerable<IElement> GetAllChildren() {
			foreach (IElement element in GetBaseAllChildren())
				yield return element;
			if (_Type != null)
				yield return _Type;
			if (_ParametersList != null)
				foreach (IElement element in _ParametersList)
					yield return element;
		}
		protected void SetType(LiteTypeReferenceExpression type) {
			_Type = type;
			if (_Type != null)
				_Type.SetParent(this);
		}
		/// <summary>
		/// Deep-clones the type, parameters and delegate methods so the copy owns all of its
		/// children, and parents each one to this element. A source that is not a delegate gets
		/// only the base copy.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if (source == null)
				return;
			base.CloneDataFrom(source, options);
			if (!(source is LiteDelegateElement))
				return;
			var src = (LiteDelegateElement)source;
			if (src._Type != null)
				SetType(src._Type.Clone(options) as LiteTypeReferenceExpression);
			if (src._ParametersList != null) {
				_ParametersList = src._ParametersList.DeepClone(options) as LiteParameterElementCollection;
				SetParent(_ParametersList);
			}
			if (src._DelegateMethods != null) {
				_DelegateMethods = src._DelegateMethods.DeepClone(options);
				SetParent(_DelegateMethods);
			}
		}
		LiteParameterElementCollection ParametersList {
			get {
				if (_ParametersList == null)
					_ParametersList = new LiteParameterElementCollection();
				return _ParametersList;
			}
		}
		/// <summary>
		/// Creates the collection on first read, so even a plain read allocates, unlike Parameters,
		/// which returns a shared empty collection.
		/// </summary>
		public IElementCollection DelegateMethods {
			get {
				if (_DelegateMethods == null)
					_DelegateMethods = new IElementCollection();
				return _DelegateMethods;
			}
		}
		public void AddParameter(LiteParameterElement parameter) {
			if (parameter == null)
				return;
			LiteElementHelper.AddElement(this, ParametersList, parameter);
		}
		/// <summary>
		/// Adds to the collection and sets the parent directly rather than through
		/// LiteElementHelper; null is ignored.
		/// </summary>
		public void AddDelegateMethod(IElementModifier method) {
			if (method != null) {
				DelegateMethods.Add(method);
				method.SetParent(this);
			}
		}
		public void AddParameters(LiteParameterElementCollection parameters) {
			if (parameters == null)
				return;
			LiteElementHelper.AddElements(this, ParametersList, parameters);
		}
		/// <summary>
		/// Clears first and then adds, so passing null leaves an empty list: AddParameters returns
		/// early and nothing is added after the Clear.
		/// </summary>
		public void SetParameters(LiteParameterElementCollection parameters) {
			ParametersList.Clear();
			AddParameters(parameters);
		}
		public void RemoveParameter(LiteParameterElement parameter) {
			LiteElementHelper.RemoveElement(_ParametersList, parameter);
		}
		public void InsertParameter(int index, LiteParameterElement parameter) {
			if (parameter == null)
				return;
			LiteElementHelper.InsertElement(this, ParametersList, index, parameter);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			var result = new LiteDelegateElement();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override void WriteData(System.IO.BinaryWriter writer) {
			base.WriteData(writer);
			Write(writer, _DelegateMethods);
			Write(writer, _ParametersList);
			Write(writer, _Type);
		}
		/// <summary>
		/// Elements are resolved against FirstFile cast with `as`, which yields null when the first
		/// file is not a SourceFile.
		/// </summary>
		public override void ReadData(System.IO.BinaryReader reader) {
			base.ReadData(reader);
			ReadElements(ref _DelegateMethods, reader, FirstFile as SourceFile);
			ReadElements(ref _ParametersList, reader, FirstFile as SourceFile);
			SetType((LiteTypeReferenceExpression)LiteElement.Read(reader, FirstFile as SourceFile));
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.DelegateType; }
		}
		public override int ImageIndex {
			get { return 11; }
		}
		public ITypeReferenceExpression Type {
			get { return _Type; }
		}
		public IParameterElementCollection Parameters {
			get {
				if (_ParametersList == null)
					return EmptyLiteElements.EmptyIParameterElementCollection;
				else
					return _ParametersList;
			}
			// A value that is not a LiteParameterElementCollection casts to null, so the setter
			// just empties the list.
			set {
				LiteParameterElementCollection actualParameters = value as LiteParameterElementCollection;
				SetParameters(actualParameters);
			}
		}
	}
}
