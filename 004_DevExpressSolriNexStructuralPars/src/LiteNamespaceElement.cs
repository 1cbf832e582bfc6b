using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Namespace of the source model. It stands in every file that declares it (one location each),
	/// and holds its types, nested namespaces and globals (namespace references, extern aliases and
	/// members declared outside a type). The children list holds them all in declaration order; the
	/// typed lists are views kept beside it.
	/// </summary>
	[Serializable]
	internal class LiteNamespaceElement : LitePartialElement, INamespaceElement {
		string _Name;
		IElementCollection _ChildrenList;
		LiteTypeElementCollection _TypesList;
		LiteNamespaceElementCollection _NamespacesList;
		IElementCollection _GlobalsList;

		public LiteNamespaceElement() {
		}
		public LiteNamespaceElement(string name) {
			_Name = name;
		}

		protected override void Accept(IElementVisitor visitor) {
			if(_ChildrenList != null)
				LiteModelUtils.VisitNodeList(_ChildrenList, visitor);
		}
		protected override IEnumerable<IElement> GetAllChildren() {
			if(_ChildrenList == null)
				yield break;
			foreach(IElement child in _ChildrenList)
				yield return child;
		}
		/// <summary>
		/// The children are cloned once and sorted into the typed lists again, so the copy's lists
		/// share their elements as the source's do.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			LiteNamespaceElement sourceNamespace = source as LiteNamespaceElement;
			if(sourceNamespace == null)
				return;
			_Name = sourceNamespace._Name;
			if(sourceNamespace._ChildrenList == null)
				return;
			foreach(IElement child in sourceNamespace._ChildrenList) {
				LiteElement liteChild = child as LiteElement;
				if(liteChild != null)
					AddChild(liteChild.Clone(options));
			}
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteNamespaceElement result = new LiteNamespaceElement();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			if(LiteElementHelper.Contains(_ChildrenList, oldElement))
				LiteElementHelper.Replace(_ChildrenList, oldElement, newElement);
			if(LiteElementHelper.Contains(_TypesList, oldElement))
				LiteElementHelper.Replace(_TypesList, oldElement, newElement);
			else if(LiteElementHelper.Contains(_NamespacesList, oldElement))
				LiteElementHelper.Replace(_NamespacesList, oldElement, newElement);
			else if(LiteElementHelper.Contains(_GlobalsList, oldElement))
				LiteElementHelper.Replace(_GlobalsList, oldElement, newElement);
		}

		#region ISerializable members
		/// <summary>
		/// The locations, then the children list alone; reading routes each child through AddChild,
		/// which rebuilds the typed lists.
		/// </summary>
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			LiteElement.Write(writer, _ChildrenList);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			IElementCollection children = null;
			ReadElements<IElementCollection>(ref children, reader, FirstFile as SourceFile);
			if(children == null)
				return;
			foreach(IElement child in children)
				AddChild(child as LiteElement);
		}
		#endregion

		public void AddType(LiteElement type) {
			if(type == null)
				return;
			if(_TypesList == null)
				_TypesList = new LiteTypeElementCollection();
			LiteElementHelper.AddElement(this, _TypesList, type);
			AddToChildren(type);
		}
		public void AddNamespace(LiteElement nestedNamespace) {
			if(nestedNamespace == null)
				return;
			if(_NamespacesList == null)
				_NamespacesList = new LiteNamespaceElementCollection();
			LiteElementHelper.AddElement(this, _NamespacesList, nestedNamespace);
			AddToChildren(nestedNamespace);
		}
		public void AddGlobal(LiteElement global) {
			if(global == null)
				return;
			if(_GlobalsList == null)
				_GlobalsList = new IElementCollection();
			LiteElementHelper.AddElement(this, _GlobalsList, global);
			AddToChildren(global);
		}
		void AddToChildren(LiteElement element) {
			if(_ChildrenList == null)
				_ChildrenList = new IElementCollection();
			LiteElementHelper.AddElement(this, _ChildrenList, element);
		}
		/// <summary>
		/// Sorts a child into its list: a namespace, a type, or else a global.
		/// </summary>
		public override void AddChild(LiteElement element) {
			if(element is INamespaceElement)
				AddNamespace(element);
			else if(element is ITypeElement)
				AddType(element);
			else
				AddGlobal(element);
		}

		public override IElementCollection CodeChildren {
			get { return _ChildrenList == null ? EmptyLiteElements.EmptyIElementCollection : _ChildrenList; }
		}
		public override string Name {
			get { return _Name; }
			set { _Name = value; }
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Namespace; }
		}
		public override int ImageIndex {
			get { return 32; }
		}
		public INamespaceElementCollection Namespaces {
			get { return _NamespacesList == null ? EmptyLiteElements.EmptyINamespaceElementCollection : _NamespacesList; }
		}
		public ITypeElementCollection Types {
			get { return _TypesList == null ? EmptyLiteElements.EmptyITypeElementCollection : _TypesList; }
		}
		public IElementCollection Globals {
			get { return _GlobalsList == null ? EmptyLiteElements.EmptyIElementCollection : _GlobalsList; }
		}
	}
}
