/*
 * Models an HTML attribute as an XML attribute that can also carry an inline script expression and
 * a script-language value. The inline expression is held as a child: each place that stores it
 * goes through SetInlineExpression, which makes this attribute its parent. Visiting, child
 * enumeration, replacement, cloning and binary reading all include it after the base attribute's
 * own content. Write emits the base data, then the inline expression, then the language as one
 * byte, and ReadData reads them back in that order.
 */
namespace DevExpress.SolriNex.StructuralParser {
	using System;
	using System.ComponentModel;
	using System.Collections.Generic;
	using System.IO;

	[Serializable]
	class LiteHtmlAttribute : LiteXmlAttribute, IHtmlAttribute {
		private LiteExpression _InlineExpression;
		private DotNetLanguageType _ScriptLanguage;
		public LiteHtmlAttribute()
			: base(string.Empty) {
		}
		/// <summary>
		/// Chains to the two-argument constructor, giving an empty name and an empty value. The
		/// expression is then set again here, which assigns the same parent a second time.
		/// </summary>
		public LiteHtmlAttribute(LiteExpression inlineExpression)
			: this(inlineExpression, string.Empty) {
			SetInlineExpression(inlineExpression);
		}
		public LiteHtmlAttribute(LiteExpression inlineExpression, string value)
			: this(string.Empty, inlineExpression, value) {
		}
		public LiteHtmlAttribute(string name, LiteExpression inlineExpression, string value)
			: base(name, value) {
			SetInlineExpression(inlineExpression);
		}

		/// <summary>
		/// Only the inline expression is matched, by reference; any other old element goes to the
		/// base class. A replacement that is not a LiteExpression becomes null through the as-cast,
		/// which clears the inline expression.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
			if (_InlineExpression == oldElement)
				this.SetInlineExpression(newElement as LiteExpression);
			else
			    base.ReplaceChild(oldElement, newElement);
		}

		protected override void Accept(IElementVisitor visitor)
		{
			base.Accept(visitor);
			if (_InlineExpression != null)
				visitor.Visit((IElement)_InlineExpression);
		}
        /// <summary>
        /// Holds the base call outside the iterator below, because C# warns that base access inside
        /// an iterator produces unverifiable code.
        /// </summary>
        IEnumerable<IElement> GetBaseAllChildren()
        {
            return base.GetAllChildren();
        }
		/// <summary>
		/// Yields the base children first and the inline expression last.
		/// </summary>
		protected override IEnumerable<IElement> GetAllChildren() {
		    foreach (IElement element in GetBaseAllChildren())
		        yield return element;
			if (_InlineExpression != null)
				yield return _InlineExpression;
		}
		protected void SetInlineExpression(LiteExpression inlineExpression) {
			_InlineExpression = inlineExpression;
			if (_InlineExpression == null)
				return;
			this._InlineExpression.SetParent(this);
		}
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if (source == null)
				return;
			base.CloneDataFrom(source, options);
			// A source of another type contributes only its base data.
			if (!(source is LiteHtmlAttribute))
				return;
			LiteHtmlAttribute _source = (LiteHtmlAttribute)source;
			this._ScriptLanguage = _source._ScriptLanguage;
			// The inline expression is cloned with the same options rather than shared, and
			// SetInlineExpression reparents the copy to this clone.
			if (_source._InlineExpression != null)
				this.SetInlineExpression(_source._InlineExpression.Clone(options) as LiteExpression);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteHtmlAttribute clone = new LiteHtmlAttribute();
			clone.CloneDataFrom(this, options);
			return clone;
		}
		public override IElement Resolve(ISourceTreeResolver resolver) {
			if (resolver == null)
				return null;
			return resolver.Resolve(this);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			SetInlineExpression(LiteElement.Read(reader, FirstSourceFile) as LiteExpression);
			// The language is read as a single byte, right after the expression, matching the
			// order Write uses. The byte limits stored values to 0 through 255.
			_ScriptLanguage = (DotNetLanguageType)reader.ReadByte();
		}
		public override void Write(BinaryWriter writer) {
			base.Write(writer);
			LiteElement.Write(writer, _InlineExpression);
			writer.Write((byte)_ScriptLanguage);
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.HtmlAttribute; }
		}
		public override int ImageIndex {
			get { return 71; }
		}
		public DotNetLanguageType ScriptLanguage {
			get { return _ScriptLanguage; }
			set { _ScriptLanguage = value; }
		}
		#region IHtmlAttribute Members
		IExpression IHtmlAttribute.InlineExpression
		{
			get { return _InlineExpression; }
		}
		DotNetLanguageType IHtmlAttribute.ScriptLanguage
		{
			get { return _ScriptLanguage; }
		}
		#endregion
	}
}
