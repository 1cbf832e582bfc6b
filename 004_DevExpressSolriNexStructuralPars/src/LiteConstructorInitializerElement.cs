/*
 * Represents a constructor initializer that owns an optional expression and a list of argument
 * expressions, and holds a target value. Visiting and child enumeration both give children in a
 * fixed order, expression first and then arguments, and ReplaceChild searches the same two places.
 * The argument list is created lazily on the first AddArgument; until then, readers get a shared
 * empty collection. Binary serialization writes the expression, the target and the arguments in
 * that order, and reading consumes them in the same order.
 */
using System.Collections.Generic;
using System.ComponentModel;
using DevExpress.SolriNex.Common;
using System;

namespace DevExpress.SolriNex.StructuralParser {

	[Serializable]
	class LiteConstructorInitializerElement : LiteSolidElement, IConstructorInitializerElement {

		LiteExpression _Expression;
		InitializerTarget _Target;
		LiteExpressionCollection _ArgumentsList;

		public LiteConstructorInitializerElement() {
		}
		/// <summary>
		/// The target is stored before the expression; only the expression is re-parented, because
		/// the target is a plain value.
		/// </summary>
		public LiteConstructorInitializerElement(LiteExpression expression, InitializerTarget target) {
			SetTarget(target);
			SetExpression(expression);
		}

		protected void SetTarget(InitializerTarget target) {
			_Target = target;
		}
		protected void SetExpression(LiteExpression expression) {
			_Expression = expression;
			if(_Expression != null)
				_Expression.SetParent(this);
		}
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			if(source is LiteConstructorInitializerElement) {
				LiteConstructorInitializerElement sourceElement = (LiteConstructorInitializerElement)source;
				SetTarget(sourceElement._Target);
				if(sourceElement._ArgumentsList != null) {
					// The argument list is deep-cloned as a whole rather than element by element.
					_ArgumentsList = sourceElement._ArgumentsList.DeepClone(options) as LiteExpressionCollection;
					SetParent(_ArgumentsList);
				}
				if(sourceElement._Expression != null)
					SetExpression(sourceElement._Expression.Clone(options) as LiteExpression);
			}
		}

		protected override void Accept(IElementVisitor visitor) {
			if(_Expression != null)
				visitor.Visit(_Expression);
			if(_ArgumentsList != null)
				LiteModelUtils.VisitNodeList(_ArgumentsList, visitor);
		}

		protected override IEnumerable<IElement> GetAllChildren() {
			if(_Expression != null)
				yield return _Expression;
			if(_ArgumentsList != null)
				foreach(IElement element	in _ArgumentsList)
					yield return element;
		}

		public void AddArgument(LiteExpression argument) {
			if(argument == null)
				return;
			// Goes through ArgumentsList so that the first argument creates the collection; null
			// arguments are ignored.
			LiteElementHelper.AddElement(this, ArgumentsList, argument);
		}
		public void RemoveArgument(LiteExpression argument) {
			LiteElementHelper.RemoveElement(_ArgumentsList, argument);
		}
		/// <summary>
		/// If the old element is neither the expression nor one of the arguments, nothing changes.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			if(_Expression == oldElement)
				SetExpression(newElement as LiteExpression);
			else if(LiteElementHelper.Contains(_ArgumentsList, oldElement))
				LiteElementHelper.Replace(_ArgumentsList, oldElement, newElement);
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteConstructorInitializerElement result = new LiteConstructorInitializerElement();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override void ReadData(System.IO.BinaryReader reader) {
			base.ReadData(reader);
			SetExpression((LiteExpression)LiteElement.Read(reader, FirstSourceFile));
			// The target travels as a single byte, so it must keep the same position as in
			// WriteData, and its values must fit in a byte.
			_Target = (InitializerTarget)(byte)reader.ReadByte();
			ReadElements<LiteExpressionCollection>(ref _ArgumentsList, reader, FirstSourceFile);
		}
		public override void WriteData(System.IO.BinaryWriter writer) {
			base.WriteData(writer);
			LiteElement.Write(writer, _Expression);
			writer.Write((byte)_Target);
			LiteElement.Write(writer, _ArgumentsList);
		}

		LiteExpressionCollection ArgumentsList {
			get {
				if(_ArgumentsList == null)
					_ArgumentsList = new LiteExpressionCollection();
				return _ArgumentsList;
			}
		}

		public override LanguageElementType ElementType { get { return LanguageElementType.ConstructorInitializer; } }
		public override int ImageIndex { get { return 58; } }
		public IExpression Expression { get { return _Expression; } }
		/// <summary>
		/// Falls back to a shared empty collection, so callers never get null and no list is
		/// allocated just for reading.
		/// </summary>
		public IExpressionCollection Arguments { get { return _ArgumentsList ?? EmptyLiteElements.EmptyIExpressionCollection; } }
		public InitializerTarget Target { get { return _Target; } }
	}
}
