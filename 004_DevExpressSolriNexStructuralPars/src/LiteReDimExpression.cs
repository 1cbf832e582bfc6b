/*
 * Represents a ReDim expression node holding one target expression and an optional list of
 * modifier elements. Accept, GetAllChildren and ReplaceChild don't call the base class; each
 * handles the expression first and then the modifiers. Cloning, adding and deserializing all make
 * this node the parent of the copied, added or read children. The modifier list is created lazily,
 * either through ModifiersList when adding, removing or replacing, or by reading the public
 * Modifiers property.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	internal class LiteReDimExpression : LiteExpression, IReDimExpression {
		/// <summary>
		/// Null until needed; it also stays null after cloning a source whose list is empty.
		/// </summary>
		IElementCollection _Modifiers;
		LiteExpression _Expression;
		public LiteReDimExpression() {
		}
		/// <summary>
		/// An element that is neither the expression nor a modifier is left unchanged, since there
		/// is no fallback to the base class. The check goes through ModifiersList, so it creates an
		/// empty list if none exists.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			if (_Expression == oldElement)
				SetExpression(newElement as LiteExpression);
			else if (LiteElementHelper.Contains(ModifiersList, oldElement))
				LiteElementHelper.Replace(ModifiersList, oldElement, newElement);
		}
		protected override void Accept(IElementVisitor visitor) {
			if (_Expression != null)
				visitor.Visit(_Expression);
			if (_Modifiers != null)
				LiteModelUtils.VisitNodeList(_Modifiers, visitor);
		}
		protected override IEnumerable<IElement> GetAllChildren() {
			if (_Expression != null)
				yield return _Expression;
			if (_Modifiers != null)
				foreach (IElement element in _Modifiers)
					yield return element;
		}
		#region ILanguageElement implementation
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteReDimExpression result = new LiteReDimExpression();
			result.CloneDataFrom(this, options);
			return result;
		}
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if (source == null)
				return;
			base.CloneDataFrom(source, options);
			if (!(source is LiteReDimExpression))
				return;
			LiteReDimExpression redim = (LiteReDimExpression)source;
			// An empty source list is not copied, so the clone keeps a null list rather than an
			// empty one.
			if (redim._Modifiers != null && redim._Modifiers.Count != 0) {
				_Modifiers = redim._Modifiers.DeepClone(options);
				if (_Modifiers != null)
					SetParent(_Modifiers);
			}
			if (redim._Expression != null) {
				// The clone is cast with as, so a copy that is not a LiteExpression leaves the
				// expression null.
				LiteExpression exp = redim._Expression.Clone(options) as LiteExpression;
				SetExpression(exp);
			}
		}
		#endregion
		#region ILiteReDimExpression implementation
		public void AddModifier(LiteElement element) {
			if (element == null)
				return;
			LiteElementHelper.AddElement(this, ModifiersList, element);
		}
		/// <summary>
		/// Goes through ModifiersList, so removing from a node with no modifiers first allocates an
		/// empty list.
		/// </summary>
		public void RemoveModifier(LiteElement element) {
			LiteElementHelper.RemoveElement(ModifiersList, element);
		}
		#endregion
		#region ILanguageElement implementation
		/// <summary>
		/// Always returns null; the resolver is never consulted for this node.
		/// </summary>
		public override IElement Resolve(ISourceTreeResolver resolver) {
			return null;
		}
		#endregion
		#region ILiteSerializable implementation
		/// <summary>
		/// The expression is written before the modifiers, and ReadData reads them in that same
		/// order.
		/// </summary>
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			LiteElement.Write(writer, _Expression);
			LiteElement.Write(writer, _Modifiers);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			SetExpression((LiteExpression)LiteElement.Read(reader, FirstSourceFile));
			ReadElements(ref _Modifiers, reader, FirstSourceFile);
		}
		#endregion
		#region ILiteReDimExpression implementation
		/// <summary>
		/// Reading this property creates the list when it is absent, so even a query allocates.
		/// </summary>
		public System.Collections.ICollection Modifiers {
			get { 
				if (_Modifiers == null)
					_Modifiers = new LiteElementCollection();
				return _Modifiers; 
			}
		}
		#region ILiteReDimExpression accessors implementation
		public LiteExpression Expression {
			get { return _Expression; }
			// The setter only assigns; SetExpression below also makes this node the parent.
			set { _Expression = value; }
		}
		#endregion
		/// <summary>
		/// Null is accepted and clears the expression without setting any parent.
		/// </summary>
		public void SetExpression(LiteExpression exp) {
			_Expression = exp;
			if (_Expression == null)
				return;
			_Expression.SetParent(this);
		}
		#endregion
		#region ILanguageElement image info
		public override LanguageElementType ElementType { get { return LanguageElementType.ExpressionStatement; } }
		public override int ImageIndex { get { return 58; } }
		#endregion
		#region IReDimExpression implementation
		/// <summary>
		/// Explicit interface view that exposes the same field typed as IExpression.
		/// </summary>
		IExpression IReDimExpression.Expression { get { return _Expression; } }
		#endregion
		#region ILite accessors implementation
		IElementCollection ModifiersList {
			get {
				if (_Modifiers == null)
					_Modifiers = new LiteElementCollection();
				return _Modifiers;
			}
		}
		#endregion
	}
}
