/*
 * Abstract base for template parameters that adds an optional default-value expression to the
 * type-parameter data. SetDefauleValue is the single place that stores the expression and makes
 * this element its parent, and construction, cloning, child replacement and reading all go through
 * it. The default value is visited, enumerated and written after the base data, and ReadData reads
 * it back at the same position.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	internal abstract class LiteTemplateParameterElement : LiteTypeParameterElement, ITemplateParameter {
		private LiteExpression _DefaultValue;

		#region CTORs
		protected LiteTemplateParameterElement() { }
		public LiteTemplateParameterElement(string name, LiteExpression defaultValue) : base(name) {
			SetDefauleValue(defaultValue);
		}
		#endregion
		#region Protected Methods
		protected void SetDefauleValue(LiteExpression value) {
			_DefaultValue = value;
			if (_DefaultValue == null)
				return;
			_DefaultValue.SetParent(this);
		}
		#endregion
		#region Standard Overrides
		protected override void Accept(IElementVisitor visitor) {
			base.Accept(visitor);
			if (_DefaultValue != null)
				visitor.Visit(_DefaultValue);
		}
		private IEnumerable<IElement> GetBaseAllChildren() {
			return base.GetAllChildren();
		}

		protected override IEnumerable<IElement> GetAllChildren() {
			foreach (IElement child in GetBaseAllChildren())
				yield return child;
			if (_DefaultValue != null)
				yield return _DefaultValue;
		}
		#endregion
		#region Protected Methods
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if (source == null) return;
			base.CloneDataFrom(source, options);
			if (!(source is LiteTemplateParameterElement)) return;
			LiteTemplateParameterElement sourceLite = (LiteTemplateParameterElement)source;
			// Only a non-null source value is cloned; otherwise the existing default value is
			// kept.
			if (sourceLite._DefaultValue != null)
				SetDefauleValue(sourceLite._DefaultValue.Clone(options) as LiteExpression);
		}

		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			// A match on the default value is handled here and anything else goes to the base; a
			// replacement that is not an expression leaves a null default value, since the as-cast
			// yields null.
			if (_DefaultValue == oldElement) {
				SetDefauleValue(newElement as LiteExpression);
				return;
			}
			base.ReplaceChild(oldElement, newElement);
		}
		#endregion
		#region Data Management
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			Write(writer, _DefaultValue);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			SetDefauleValue((LiteExpression)Read(reader, FirstFile as SourceFile));
		}
		#endregion
		#region Properties
		public IExpression DefaultValue { get { return _DefaultValue; } }
		public override LanguageElementType ElementType {
			// The class, named and nested subclasses override this with their own kind.
			get { return LanguageElementType.Unknown; }
		}
		public override int ImageIndex {
			get { return 0; }
		}
		#endregion
	}
}
