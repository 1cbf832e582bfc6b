/*
 * Represents an unchecked expression wrapping a single inner expression. SetExpression is where
 * the inner expression is stored, and it makes this node its parent. Constructor, replacement,
 * cloning and reading all pass through that setter. Visiting and enumeration yield nothing when
 * the inner expression is null. WriteData writes the base data and then the inner expression, and
 * ReadData reads them in the same order.
 */
namespace DevExpress.SolriNex.StructuralParser {
	using System;
	using System.ComponentModel;
	using System.Collections.Generic;
	using System.IO;

	[Serializable]
	class LiteUncheckedExpression : LiteExpression, IUncheckedExpression {
		private LiteExpression _Expression;
		public LiteUncheckedExpression() {
		}
		public LiteUncheckedExpression(LiteExpression expression) {
			SetExpression(expression);
		}
		protected override void Accept(IElementVisitor visitor) {
			if (_Expression != null)
				visitor.Visit((IElement)_Expression);
		}
		protected override IEnumerable<IElement> GetAllChildren() {
			if (_Expression != null)
				yield return _Expression;
		}
		protected void SetExpression(LiteExpression expression) {
			_Expression = expression;
			if (_Expression == null)
				return;
			_Expression.SetParent(this);
		}
		/// <summary>
		/// A null source returns at once. A source of another type contributes only its base data.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			if(!(source is LiteUncheckedExpression))
				return;
			LiteUncheckedExpression _source = (LiteUncheckedExpression)source;
			// The inner expression is cloned with the same options, so the copy does not share the
			// subtree and is reparented here.
			if(_source._Expression != null)
				this.SetExpression(_source._Expression.Clone(options) as LiteExpression);
		}
		/// <summary>
		/// Matches the current inner expression by reference. A replacement that is not a
		/// LiteExpression becomes null and clears it.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			if(_Expression == oldElement)
				this.SetExpression(newElement as LiteExpression);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteUncheckedExpression clone = new LiteUncheckedExpression();
			clone.CloneDataFrom(this, options);
			return clone;
		}
		public override IElement Resolve(ISourceTreeResolver resolver) {
			if(resolver == null)
				return null;
			return resolver.Resolve(this);
		}
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			LiteElement.Write(writer, _Expression);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			// The direct cast throws InvalidCastException for a non-expression element; a null
			// read leaves no inner expression.
			SetExpression((LiteExpression)LiteElement.Read(reader, FirstSourceFile));
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.UncheckedExpression; }
		}
		public override int ImageIndex {
			get { return 106; }
		}
		#region IUncheckedExpression Members
		public IExpression Expression {
			get { return _Expression; }
		}
		#endregion
	}
}
