/*
 * Represents an embedded ASP code block as a tree element whose only content is a lazily created
 * list of child elements. Children enter through AddChild, which routes to LiteElementHelper so
 * each child gets this block as parent. Visiting, enumeration, cloning and replacement all work on
 * that same list. Until a child is added the list stays null, and CodeChildren hands out a shared
 * empty collection instead.
 */
namespace DevExpress.SolriNex.StructuralParser {
	using System;
	using System.Collections.Generic;
	using System.ComponentModel;
	using System.CodeDom.Compiler;

	/// <summary>
	/// Summary description for LiteAspCodeEmbedding.
	/// </summary>
	[Serializable]
	class LiteAspCodeEmbedding : LiteHtmlElement, IAspCodeEmbedding {
		IElementCollection _ChildrenList;

		public LiteAspCodeEmbedding() {
		}

		protected override void Accept(IElementVisitor visitor) {
			  if(_ChildrenList != null)
					LiteModelUtils.VisitNodeList(_ChildrenList, visitor);
		}

		protected override IEnumerable<IElement> GetAllChildren() {
			if(_ChildrenList != null) {
				foreach(IElement child in _ChildrenList)
					yield return child;
			}
		}

		/// <summary>
		/// Base data is copied first, and a source of another type stops there. Only a
		/// LiteAspCodeEmbedding source brings its children, which are deep-cloned and then passed
		/// to SetParent on this element.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom (source, options);
			if(!(source is LiteAspCodeEmbedding))
				return;
			LiteAspCodeEmbedding casted = (LiteAspCodeEmbedding)source;
			if(casted._ChildrenList != null) {
				_ChildrenList = casted._ChildrenList.DeepClone(options);
				SetParent(_ChildrenList);
			}
		}

		public override void AddChild(LiteElement element) {
			if(element == null)
				return;
			LiteElementHelper.AddElement(this, ChildrenList, element);
		}

		/// <summary>
		/// A child found in this block's own list is swapped at the same index; anything else falls
		/// through to the base class.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			if(LiteElementHelper.Contains(_ChildrenList, oldElement)) {
				LiteElementHelper.Replace(_ChildrenList, oldElement, newElement);
				return;
			}
			base.ReplaceChild (oldElement, newElement);
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteAspCodeEmbedding clone = new LiteAspCodeEmbedding();
			clone.CloneDataFrom(this, options);
			return clone;
		}
		public override IElement Resolve(ISourceTreeResolver resolver) {
			if(resolver == null)
				return null;
			return resolver.Resolve(this);
		}
		IElementCollection ChildrenList {
			get {
				if(_ChildrenList == null)
					_ChildrenList = new IElementCollection();
				return _ChildrenList;
			}
		}

		public override IElementCollection CodeChildren {
			get {
				if(_ChildrenList == null)
					return EmptyLiteElements.EmptyIElementCollection;
				return _ChildrenList;
			}
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.AspCodeEmbedding; }
		}
		public override int ImageIndex {
			get { return 7; }
		}
	}
}
