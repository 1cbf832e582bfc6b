/*
 * Represents a with statement that holds one expression and a lazily created list of child
 * elements. SetExpression, AddChild, cloning and replacement all make this element the parent of
 * the children they set. Visiting and child enumeration take the expression first and then the
 * children. WriteData and ReadData handle the expression and then the children after the base
 * data, in the same order.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	class LiteWithStatement : LiteStatement, IWithStatement {
		LiteExpression _Expression;
		IElementCollection _ChildrenList;

		public LiteWithStatement() :
			base() {
		}
		public LiteWithStatement(LiteExpression expression) {
			SetExpression(expression);
		}
		protected override void Accept(IElementVisitor visitor) {
			if (_Expression != null)
				visitor.Visit(_Expression);
			if (_ChildrenList != null)
				LiteModelUtils.VisitNodeList(_ChildrenList, visitor);
		}
		protected override IEnumerable<IElement> GetAllChildren() {
			if (_Expression != null)
				yield return _Expression;
			if (_ChildrenList != null)
				foreach (IElement element in _ChildrenList)
					yield return element;
		}
		/// <summary>
		/// Deep-clones the expression and the children so the copy owns its nodes, and parents them
		/// to this element. A source that is not a with statement gets only the base copy.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if (source == null)
				return;
			base.CloneDataFrom(source, options);
			if (!(source is LiteWithStatement))
				return;
			var src = (LiteWithStatement)source;
			if (src._Expression != null)
				SetExpression(src._Expression.Clone(options) as LiteExpression);
			if (src._ChildrenList != null) {
				_ChildrenList = src._ChildrenList.DeepClone(options);
				SetParent(_ChildrenList);
			}
		}
		/// <summary>
		/// Goes through ChildrenList, so the first child creates the list; null is ignored.
		/// </summary>
		public override void AddChild(LiteElement element) {
			if (element == null)
				return;
			LiteElementHelper.AddElement(this, ChildrenList, element);
		}
		/// <summary>
		/// Only the expression and direct children are replaced. Any other element is ignored and
		/// is not passed to the base.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			if (_Expression == oldElement) {
				SetExpression(newElement as LiteExpression);
				return;
			}
			if (LiteElementHelper.Contains(_ChildrenList, oldElement))
				LiteElementHelper.Replace(_ChildrenList, oldElement, newElement);
		}
		public void SetExpression(LiteExpression expression) {
			_Expression = expression;
			if (_Expression != null)
				_Expression.SetParent(this);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			var result = new LiteWithStatement();
			result.CloneDataFrom(this, options);
			return result;
		}
		/// <summary>
		/// Reads the expression before the children, matching the write order below.
		/// </summary>
		public override void ReadData(System.IO.BinaryReader reader) {
			base.ReadData(reader);
			SetExpression((LiteExpression)LiteElement.Read(reader, FirstSourceFile));
			ReadElements(ref _ChildrenList, reader, FirstSourceFile);
		}
		public override void WriteData(System.IO.BinaryWriter writer) {
			base.WriteData(writer);
			Write(writer, _Expression);
			Write(writer, _ChildrenList);
		}
		/// <summary>
		/// A lazy accessor used for adding children, while CodeChildren returns a shared empty
		/// collection so that reading never allocates.
		/// </summary>
		IElementCollection ChildrenList {
			get {
				if (_ChildrenList == null)
					_ChildrenList = new IElementCollection();
				return _ChildrenList;
			}
		}
		public override IElementCollection CodeChildren {
			get {
				if (_ChildrenList == null)
					return EmptyLiteElements.EmptyIElementCollection;
				return _ChildrenList;
			}
		}
		public IExpression Expression {
			get { return _Expression; }
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.WithStatement; }
		}
		public override int ImageIndex {
			get { return 58; }
		}
	}
}
