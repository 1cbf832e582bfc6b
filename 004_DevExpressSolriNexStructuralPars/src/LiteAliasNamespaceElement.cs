/*
 * Merges several namespace elements that share one name into a single alias element. AddNamespace
 * appends the given namespace's types to this element and folds its child namespaces in by name. A
 * new name is added as is, a name already held by an alias is merged into that alias, and a name
 * held by a plain namespace is replaced by a new alias holding both. Both collections are created
 * lazily and are exposed only through the INamespaceElement interface; the element reports no
 * children and ignores visitors.
 */
namespace DevExpress.SolriNex.StructuralParser {
	using System;
	using System.ComponentModel;

	[Serializable]
	internal class LiteAliasNamespaceElement : LiteSolidElement, INamespaceElement {
		private string _Name;
		private LiteNamespaceElementCollection _Namespaces;
		private LiteTypeElementCollection _Types;

		public LiteAliasNamespaceElement() {
		}

		public LiteAliasNamespaceElement(string name) {
			_Name = name;
		}

		/// <summary>
		/// Linear scan that returns the first child whose Name equals the given name, skipping null
		/// entries; it returns null when nothing matches.
		/// </summary>
		private INamespaceElement GetExistingNamespace(string name) {
			foreach (INamespaceElement child in Namespaces) {
				if (child != null && child.Name == name)
					return child;
			}
			return null;    // not found
		}

		private void AddNamespaces(INamespaceElementCollection namespaces) {
			if (namespaces == null)
				return;
			foreach (INamespaceElement childSpace in namespaces) {
				if (childSpace == null)
					continue;

				string name = childSpace.Name;
				INamespaceElement existingNamespace = GetExistingNamespace(name);
				if (existingNamespace == null)
					Namespaces.Add(childSpace);
				else {
					LiteAliasNamespaceElement namespaceElement = existingNamespace as LiteAliasNamespaceElement;
					if (namespaceElement != null)
						namespaceElement.AddNamespace(childSpace);
					else {
						// For example, if this element holds a plain namespace "A" and another "A"
						// arrives, the plain one is removed and a new alias "A" takes in the types
						// and child namespaces of both, merging recursively.
						Namespaces.Remove(existingNamespace);
						LiteAliasNamespaceElement newNamespace = new LiteAliasNamespaceElement(name);
						newNamespace.AddNamespace(existingNamespace);
						newNamespace.AddNamespace(childSpace);
						Namespaces.Add(newNamespace);
					}
				}
			}
		}

		private void AddTypes(ITypeElementCollection types) {
			if (types == null)
				return;
			// Types are appended as they come, with no check for duplicates.
			Types.AddRange(types);
		}

		protected override void Accept(IElementVisitor visitor) {
			// we don't need to accept visitor
		}

		protected override System.Collections.Generic.IEnumerable<IElement> GetAllChildren() {
			// Merged types and namespaces are not reported here, so walks over children stop at
			// this element.
			return EmptyLiteElements.EmptyIElementCollection;
		}

		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			// we don't need to replace child
		}

		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if (source == null)
				return;
			base.CloneDataFrom(source, options);

			LiteAliasNamespaceElement aliasNamespace = source as LiteAliasNamespaceElement;
			if (aliasNamespace == null)
				return;
			_Name = aliasNamespace._Name;
			// Types and namespaces are deep-cloned with the same options, so the copy does not
			// share collections with the source.
			if (aliasNamespace.Types != null)
				_Types = aliasNamespace.Types.DeepClone(options) as LiteTypeElementCollection;
			if (aliasNamespace._Namespaces != null)
				_Namespaces = aliasNamespace._Namespaces.DeepClone(options) as LiteNamespaceElementCollection;
		}

		/// <summary>
		/// Null is ignored; otherwise types are added before child namespaces are merged.
		/// </summary>
		public void AddNamespace(INamespaceElement aNamespace) {
			if (aNamespace == null)
				return;
			AddTypes(aNamespace.Types);
			AddNamespaces(aNamespace.Namespaces);
		}

		#region IElement implementation

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteAliasNamespaceElement element = new LiteAliasNamespaceElement();
			element.CloneDataFrom(this, options);
			return element;
		}

		#endregion

		#region INamespaceElement implementation

		private LiteNamespaceElementCollection Namespaces {
			get {
				if (_Namespaces == null)
					_Namespaces = new LiteNamespaceElementCollection();
				return _Namespaces;
			}
		}

		private LiteTypeElementCollection Types {
			get {
				if (_Types == null)
					_Types = new LiteTypeElementCollection();
				return _Types;
			}
		}

		public override string Name {
			get {
				return _Name;
			}
			set {
				_Name = value;
			}
		}

		public override LanguageElementType ElementType { get { return LanguageElementType.AliasNamespace; } }

		public override int ImageIndex { get { return 32; } }

		INamespaceElementCollection INamespaceElement.Namespaces { get { return Namespaces; } }

		ITypeElementCollection INamespaceElement.Types { get { return Types; } }

		#endregion
	}
}
