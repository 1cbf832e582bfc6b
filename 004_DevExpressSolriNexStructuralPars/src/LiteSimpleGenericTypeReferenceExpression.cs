/*
 * Represents an unqualified generic type reference: a name from the simple type-reference base
 * plus an ordered list of type arguments. Accept and GetAllChildren cover only the type arguments
 * and leave out the base class's children. Cloning, ReplaceChild and serialization handle the base
 * first and the list after it. The list stays null until the first argument is added through the
 * lazy TypeArgumentsList accessor, and TypeArguments returns a shared empty collection until then.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	internal class LiteSimpleGenericTypeReferenceExpression : LiteSimpleTypeReferenceExpression {
		/// <summary>
		/// Null while the reference has no type arguments.
		/// </summary>
		LiteTypeReferenceExpressionCollection _TypeArgumentsList;
		public LiteSimpleGenericTypeReferenceExpression() {
		}
		public LiteSimpleGenericTypeReferenceExpression(string name) : base(name) {
		}
		/// <summary>
		/// Visits only the type arguments, in list order; base.Accept is not called.
		/// </summary>
		protected override void Accept(IElementVisitor visitor) {
			if (_TypeArgumentsList != null)
				LiteModelUtils.VisitNodeList(_TypeArgumentsList, visitor);
		}
		protected override IEnumerable<IElement> GetAllChildren() {
			if (_TypeArgumentsList != null)
				foreach (IElement element in _TypeArgumentsList)
					yield return element;
		}
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if (source == null)
				return;
			base.CloneDataFrom(source, options);
			if (!(source is LiteSimpleGenericTypeReferenceExpression))
				return;
			LiteSimpleGenericTypeReferenceExpression simp = (LiteSimpleGenericTypeReferenceExpression)source;
			// A null source list leaves this list null; otherwise each argument is deep-cloned and
			// the copied list gets this node as its parent.
			if (simp._TypeArgumentsList != null) {
				_TypeArgumentsList = simp._TypeArgumentsList.DeepClone(options) as LiteTypeReferenceExpressionCollection;
				SetParent(_TypeArgumentsList);
			}
		}
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			// Type arguments are checked first; anything else goes to the base class.
			if (LiteElementHelper.Contains(_TypeArgumentsList, oldElement)) {
				LiteElementHelper.Replace(_TypeArgumentsList, oldElement, newElement);
				return;
			}
			base.ReplaceChild(oldElement, newElement);
		}
		#region ITypeReferenceExpression implementation
		/// <summary>
		/// An argument that is not a LiteTypeReferenceExpression becomes null through the as-cast
		/// and is ignored.
		/// </summary>
		public override void AddTypeArgument(ITypeReferenceExpression argument) {
			AddTypeArgument(argument as LiteTypeReferenceExpression);
		}
		#endregion
		#region ILiteTypeReference implementation
		public void AddTypeArgument(LiteTypeReferenceExpression argument) {
			if (argument == null)
				return;
			// The first add allocates the list through TypeArgumentsList, with this node as the
			// owner.
			LiteElementHelper.AddElement(this, TypeArgumentsList, argument);
		}
		public void RemoveTypeArgument(LiteTypeReferenceExpression argument) {
			// Uses the field directly, so it passes null when no argument was ever added.
			LiteElementHelper.RemoveElement(_TypeArgumentsList, argument);
		}
		#endregion
		#region ILanguageElement implementation
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteSimpleGenericTypeReferenceExpression result = new LiteSimpleGenericTypeReferenceExpression();
			result.CloneDataFrom(this, options);
			return result;
		}
		#endregion
		#region ILiteSerializable implementation
		/// <summary>
		/// The list follows the base data, and ReadData reads it back at the same position, so the
		/// two must change together.
		/// </summary>
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			LiteElement.Write(writer, _TypeArgumentsList);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			ReadElements(ref _TypeArgumentsList, reader, FirstSourceFile);
		}
		#endregion
		#region ILite accessors implementation
		LiteTypeReferenceExpressionCollection TypeArgumentsList {
			get {
				if (_TypeArgumentsList == null)
					_TypeArgumentsList = new LiteTypeReferenceExpressionCollection();
				return _TypeArgumentsList;
			}
		}
		#endregion
		#region ITypeReferenceExpression implementation
		/// <summary>
		/// Never null: a shared empty collection is returned while no list exists.
		/// </summary>
		public override ITypeReferenceExpressionCollection TypeArguments {
			get { 
				if (_TypeArgumentsList == null)
					return EmptyLiteElements.EmptyITypeReferenceExpressionCollection;
				return _TypeArgumentsList; 
			}
		}
		#endregion
	}
}
