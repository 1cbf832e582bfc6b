/*
 * Wraps a single inner expression, as written between parentheses. SetExpression stores it and
 * links it back through SetParent. That one child is what Accept visits, GetAllChildren yields,
 * ReplaceChild swaps and CloneDataFrom clones, and serialization writes it after the base data. A
 * null inner expression is allowed throughout and is simply skipped.
 */
using System;
using System.Collections.Generic;
namespace DevExpress.SolriNex.StructuralParser {
	using System.IO;

	[Serializable()]
	internal class LiteParenthesizedExpression : LiteExpression, IParenthesizedExpression {
		private LiteExpression _Expression;

		public LiteParenthesizedExpression()
			: base() {
		}
		public LiteParenthesizedExpression(LiteExpression expression)
			: base() {
			SetExpression(expression);
		}

		#region LiteElement overrides
		protected override void Accept(IElementVisitor visitor) {
			if (_Expression != null)
				visitor.Visit(_Expression);
		}
		protected override IEnumerable<IElement> GetAllChildren() {
			if (_Expression != null) yield return _Expression;
		}
		protected void SetExpression(LiteExpression expression) {
			_Expression = expression;
			if (_Expression == null) return;
			_Expression.SetParent(this);
		}
		protected override void CloneDataFrom(DevExpress.SolriNex.StructuralParser.LiteElement source, ElementCloneOptions options) {
			if (source == null) return;
			base.CloneDataFrom(source, options);
			// For a source of another type, only the base data is copied.
			if (!(source is LiteParenthesizedExpression)) return;
			LiteParenthesizedExpression src = (LiteParenthesizedExpression)source;
			// The inner expression is cloned, not shared, so the copy has its own subtree.
			if (src._Expression != null)
				SetExpression(src._Expression.Clone(options) as LiteExpression);
		}
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			// Any other oldElement is ignored. A newElement that isn't a LiteExpression leaves the
			// node empty.
			if (ReferenceEquals(_Expression, oldElement))
				SetExpression(newElement as LiteExpression);
		}

		public override LanguageElementType ElementType {
			get { return LanguageElementType.ParenthesizedExpression; }
		}
		public override int ImageIndex {
			get { return 18; }
		}
		#endregion
		#region ILiteElement
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			// An empty node is filled by CloneDataFrom, which copies the base data before the
			// inner expression.
			LiteParenthesizedExpression clone = new LiteParenthesizedExpression();
			clone.CloneDataFrom(this, options);
			return clone;
		}
		public override IElement Resolve(ISourceTreeResolver resolver) {
			if (resolver == null) return null;
			return resolver.Resolve(this);
		}
		#endregion
		#region Serialization
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			Write(writer, _Expression);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			// Must come after base.ReadData to match the order used by WriteData.
			SetExpression(Read(reader, FirstSourceFile) as LiteExpression);
		}
		#endregion
		#region Helpers
		public IExpression Expression { get { return _Expression; } }
		#endregion
	}
}
