/*
 * Base for expressions that can carry type arguments. The argument list is created only when the
 * first argument is added. Until then, readers get a shared empty collection, IsGeneric is false,
 * and visiting, child enumeration and cloning skip the list. TypeArity is stored separately and is
 * not derived from the argument count.
 */
namespace DevExpress.SolriNex.StructuralParser {
	using System;
	using System.Collections.Generic;
	using System.IO;

	[Serializable]
	internal abstract class LiteGenericExpression : LiteExpression, IGenericExpression {
		private LiteTypeReferenceExpressionCollection _TypeArgumentsList;
		private int _TypeArity;

		protected override void Accept(IElementVisitor visitor) {
			if (_TypeArgumentsList != null)
				LiteModelUtils.VisitNodeList(_TypeArgumentsList, visitor);
		}

		protected override IEnumerable<IElement> GetAllChildren() {
			if (_TypeArgumentsList != null) {
				foreach (IElement child in _TypeArgumentsList)
					yield return child;
			}
		}

		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if (source == null)
				return;
			base.CloneDataFrom(source, options);

			LiteGenericExpression sourceExpression = source as LiteGenericExpression;
			if (sourceExpression == null)
				return;
			if (sourceExpression._TypeArgumentsList != null) {
				// Arguments are deep-cloned and then attached to this element through SetParent,
				// so the copies do not point back to the source.
				_TypeArgumentsList = sourceExpression._TypeArgumentsList.DeepClone(options) as LiteTypeReferenceExpressionCollection;
				SetParent(_TypeArgumentsList);
			}
			_TypeArity = sourceExpression.TypeArity;
		}

		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			// Does nothing unless oldElement is one of the type arguments.
			if (LiteElementHelper.Contains(_TypeArgumentsList, oldElement))
				LiteElementHelper.Replace(_TypeArgumentsList, oldElement, newElement);
		}

		// for serialization support (C)

		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);

			// The argument list is written right after the base data and before the arity;
			// ReadData must read in the same order.
			Write(writer, _TypeArgumentsList);
			writer.Write(_TypeArity);
		}

		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);

			ReadElements(ref _TypeArgumentsList, reader, FirstSourceFile);
			_TypeArity = reader.ReadInt32();
		}

		public void AddTypeArgument(LiteTypeReferenceExpression argument) {
			if (argument == null)
				return;
			// Goes through TypeArgumentsList so the list is created on demand; null arguments are
			// dropped before that.
			LiteElementHelper.AddElement(this, TypeArgumentsList, argument);
		}

		public void RemoveTypeArgument(LiteTypeReferenceExpression argument) {
			LiteElementHelper.RemoveElement(_TypeArgumentsList, argument);
		}

		#region IGenericExpression members
		private LiteTypeReferenceExpressionCollection TypeArgumentsList {
			get {
				if (_TypeArgumentsList == null)
					_TypeArgumentsList = new LiteTypeReferenceExpressionCollection();
				return _TypeArgumentsList;
			}
		}

		public bool IsGeneric {
			// Reads the field directly, so checking does not allocate an empty list.
			get { return _TypeArgumentsList != null && _TypeArgumentsList.Count > 0; }
		}
		public ITypeReferenceExpressionCollection TypeArguments {
			get {
				if (_TypeArgumentsList == null)
					return EmptyLiteElements.EmptyITypeReferenceExpressionCollection;
				return _TypeArgumentsList; 
			}
		}
		public int TypeArity {
			get { return _TypeArity; }
			set { _TypeArity = value; }
		}
		#endregion
	}
}
