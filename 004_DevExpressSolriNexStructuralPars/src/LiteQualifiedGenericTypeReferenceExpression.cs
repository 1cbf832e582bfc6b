/*
 * Represents a qualified type reference that also carries an ordered list of type arguments.
 * Cloning, visiting, child enumeration, child replacement and binary serialization each handle the
 * base class's name and qualifier first, then the type-argument list. The list stays null until
 * the first argument is added through the lazy TypeArgumentsList accessor. Until then, readers of
 * TypeArguments get a shared empty collection, so queries never allocate.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	internal class LiteQualifiedGenericTypeReferenceExpression : LiteQualifiedTypeReferenceExpression {
		/// <summary>
		/// Null until the first type argument is added, cloned or read; every member checks for
		/// null before using it, except the creating accessor.
		/// </summary>
		LiteTypeReferenceExpressionCollection _TypeArgumentsList;
		public LiteQualifiedGenericTypeReferenceExpression() {
		}
		public LiteQualifiedGenericTypeReferenceExpression(string name, LiteTypeReferenceExpression baseType) : base(name, baseType)  {
		}
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if (source == null)
				return;
			base.CloneDataFrom(source, options);
			if (!(source is LiteQualifiedGenericTypeReferenceExpression))
				return;
			LiteQualifiedGenericTypeReferenceExpression qual = (LiteQualifiedGenericTypeReferenceExpression)source;
			// A null source list leaves this list null; otherwise the deep-cloned list is given
			// this node as its parent through SetParent.
			if (qual._TypeArgumentsList != null) {
				_TypeArgumentsList = qual._TypeArgumentsList.DeepClone(options) as LiteTypeReferenceExpressionCollection;
				SetParent(_TypeArgumentsList);
			}
		}
		protected override void Accept(IElementVisitor visitor) {
			base.Accept(visitor);
			if (_TypeArgumentsList != null)
				LiteModelUtils.VisitNodeList(_TypeArgumentsList, visitor);
		}
		/// <summary>
		/// Lets the iterator below enumerate the base class's children before it appends the type
		/// arguments.
		/// </summary>
		IEnumerable<IElement> GetBaseAllChildren() {
			return base.GetAllChildren();
		}
		/// <summary>
		/// Yields the base children first, then each type argument in list order; with no list,
		/// only the base children appear.
		/// </summary>
		protected override IEnumerable<IElement> GetAllChildren() {
			foreach (IElement element in GetBaseAllChildren())
				yield return element;
			if (_TypeArgumentsList != null)
				foreach (IElement element in _TypeArgumentsList)
					yield return element;
		}
		/// <summary>
		/// Type arguments are checked first; any other element falls through to the base, which
		/// compares it with the qualifier.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			if (LiteElementHelper.Contains(_TypeArgumentsList, oldElement)) {
				LiteElementHelper.Replace(_TypeArgumentsList, oldElement, newElement);
				return;
			}
			base.ReplaceChild(oldElement, newElement);
		}
		#region ITypeReferenceExpression implementation
		/// <summary>
		/// An argument that is not a LiteTypeReferenceExpression becomes null through the as-cast,
		/// and the overload below ignores it.
		/// </summary>
		public override void AddTypeArgument(ITypeReferenceExpression argument) {
			AddTypeArgument(argument as LiteTypeReferenceExpression);
		}
		#endregion
		#region ILiteTypeReference implementation
		public void AddTypeArgument(LiteTypeReferenceExpression argument) {
			if (argument == null)
				return;
			// Goes through the creating accessor, so the first add allocates the list; AddElement
			// receives this node as the owner.
			LiteElementHelper.AddElement(this, TypeArgumentsList, argument);
		}
		public void RemoveTypeArgument(LiteTypeReferenceExpression argument) {
			// Passes the field itself, which is null when no argument was ever added.
			LiteElementHelper.RemoveElement(_TypeArgumentsList, argument);
		}
		#endregion
		#region ILanguageElement implementation
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteQualifiedGenericTypeReferenceExpression result = new LiteQualifiedGenericTypeReferenceExpression();
			result.CloneDataFrom(this, options);
			return result;
		}
		#endregion
		#region ILiteSerializable implementation
		/// <summary>
		/// The type-argument list is written after all base data, and ReadData reads in the same
		/// order, so the two must change together.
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
		/// <summary>
		/// Creating accessor used only when adding; read-only callers go through TypeArguments
		/// instead.
		/// </summary>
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
		/// Returns a shared empty collection while no list exists, so callers never get null.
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
