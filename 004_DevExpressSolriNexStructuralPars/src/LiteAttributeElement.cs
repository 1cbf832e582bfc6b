/*
 * Represents an attribute with a name, an optional qualifier expression, a lazily created argument
 * list and a target flag. Each child that is set, cloned or replaced gets this element as its
 * parent, so the tree's parent links stay consistent. Visiting and child enumeration take the
 * arguments first and then the qualifier. WriteData and ReadData handle the flag, qualifier and
 * arguments after the base data, in the same order.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	class LiteAttributeElement : LiteSolidElement, IAttributeElement, IWithSource {
		string _Name;
		LiteExpression _Qualifier;
		LiteExpressionCollection _ArgumentsList;
		bool _HasTargetNode;

		public LiteAttributeElement() {
		}
		public LiteAttributeElement(string name) {
			_Name = name;
		}
		public LiteAttributeElement(string name, LiteExpression qualifier) {
			_Name = name;
			SetQualifier(qualifier);
		}
		/// <summary>
		/// Stores the qualifier and makes this element its parent when it is non-null; passing null
		/// simply clears it.
		/// </summary>
		protected void SetQualifier(LiteExpression qualifier) {
			_Qualifier = qualifier;
			if (_Qualifier != null)
				_Qualifier.SetParent(this);
		}
		protected override void Accept(IElementVisitor visitor) {
			if (_ArgumentsList != null)
				LiteModelUtils.VisitNodeList(_ArgumentsList, visitor);
			if (_Qualifier != null)
				visitor.Visit(_Qualifier);
		}
		protected override IEnumerable<IElement> GetAllChildren() {
			if (_ArgumentsList != null)
				foreach (IElement element in _ArgumentsList)
					yield return element;

			if (_Qualifier != null)
				yield return _Qualifier;
		}
		/// <summary>
		/// Copies the base data, then, for another attribute, deep-clones the qualifier and
		/// arguments so the copy shares no child nodes, and parents them to this element. A source
		/// of any other type gets only the base copy.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if (source == null)
				return;
			base.CloneDataFrom(source, options);
			if (!(source is LiteAttributeElement)) return;
			var src = (LiteAttributeElement)source;
			_Name = src.Name;
			_HasTargetNode = src._HasTargetNode;
			if (src._Qualifier != null)
				SetQualifier(src._Qualifier.Clone(options) as LiteExpression);
			if (src._ArgumentsList != null) {
				_ArgumentsList = src._ArgumentsList.DeepClone(options) as LiteExpressionCollection;
				SetParent(_ArgumentsList);
			}
		}
		/// <summary>
		/// Only the qualifier and direct members of the argument list are replaced. Any other old
		/// element is ignored and is not passed to the base.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			if (_Qualifier == oldElement) {
				SetQualifier(newElement as LiteExpression);
				return;
			}
			if (LiteElementHelper.Contains(_ArgumentsList, oldElement))
				LiteElementHelper.Replace(_ArgumentsList, oldElement, newElement);
		}
		/// <summary>
		/// Goes through ArgumentsList, so the first argument creates the collection; null arguments
		/// are dropped.
		/// </summary>
		public void AddArgument(LiteExpression argument) {
			if (argument == null)
				return;
			LiteElementHelper.AddElement(this, ArgumentsList, argument);
		}
		public void RemoveArgument(LiteExpression argument) {
			// Passes the raw field, which is still null when no argument was ever added, without
			// creating the collection.
			LiteElementHelper.RemoveElement(_ArgumentsList, argument);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			var result = new LiteAttributeElement();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			writer.Write(_HasTargetNode);
			Write(writer, _Qualifier);
			Write(writer, _ArgumentsList);
		}
		/// <summary>
		/// The order must mirror WriteData: flag, then qualifier, then arguments.
		/// </summary>
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			_HasTargetNode = reader.ReadBoolean();
			SetQualifier((LiteExpression)LiteElement.Read(reader, FirstSourceFile));
			ReadElements(ref _ArgumentsList, reader, FirstSourceFile);
		}
		/// <summary>
		/// Lazily creates the collection for internal adds, while Arguments returns a shared empty
		/// collection instead of allocating one.
		/// </summary>
		LiteExpressionCollection ArgumentsList {
			get {
				if (_ArgumentsList == null)
					_ArgumentsList = new LiteExpressionCollection();
				return _ArgumentsList;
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
		public bool HasTargetNode {
			get { return _HasTargetNode; }
			set { _HasTargetNode = value; }
		}
		public IExpressionCollection Arguments {
			get {
				if (_ArgumentsList == null)
					return EmptyLiteElements.EmptyIExpressionCollection;
				else
					return _ArgumentsList;
			}
		}
		public IExpression Qualifier {
			get { return _Qualifier; }
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.AttributeElement; }
		}
		public override int ImageIndex {
			get { return 71; }
		}

		/// <summary>
		/// Exposes the qualifier as the source expression through the explicit interface member.
		/// </summary>
		IExpression IWithSource.Source {
			get { return Qualifier; }
		}
	}
}
