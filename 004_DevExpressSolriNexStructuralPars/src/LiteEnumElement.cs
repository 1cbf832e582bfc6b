/*
 * Represents a member of an enumeration, with an optional value expression owned as its child. The
 * expression is re-parented whenever it is set, whether from the constructor, cloning or binary
 * reading. It is visited and enumerated after the inherited children. Its binary form appends the
 * expression after the base member data.
 */
using System.Collections.Generic;
using DevExpress.SolriNex.Common;
using System;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	class LiteEnumElement : LiteMemberElement, IEnumElement {

		LiteExpression _ValueExpression;

		public LiteEnumElement() {
		}
		public LiteEnumElement(string name)
			: base(name) {
		}
		public LiteEnumElement(string name, LiteExpression valueExpression)
			: base(name) {
			SetValueExpression(valueExpression);
		}

		protected override void Accept(IElementVisitor visitor) {
			base.Accept(visitor);
			if(_ValueExpression != null)
				visitor.Visit(_ValueExpression);
		}

		/// <summary>
		/// Keeps the base call out of the iterator, because referring to base inside an iterator
		/// body produces unverifiable code.
		/// </summary>
		private IEnumerable<IElement> GetBaseAllChildren() {
			return base.GetAllChildren();
		}
		protected override IEnumerable<IElement> GetAllChildren() {
			foreach(IElement element in GetBaseAllChildren())
				yield return element;
			if(_ValueExpression != null)
				yield return _ValueExpression;
		}

		protected void SetValueExpression(LiteExpression valueExpression) {
			_ValueExpression = valueExpression;
			if(_ValueExpression != null)
				_ValueExpression.SetParent(this);
		}

		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			// Copying from another element type brings only the inherited member data; a value
			// expression is copied through its own Clone rather than assigned directly.
			if(source is LiteEnumElement) {
				LiteEnumElement sourceElement = (LiteEnumElement)source;
				if(sourceElement._ValueExpression != null)
					SetValueExpression(sourceElement._ValueExpression.Clone(options) as LiteExpression);
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteEnumElement result = new LiteEnumElement();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override void ReadData(System.IO.BinaryReader reader) {
			base.ReadData(reader);
			// Reads the expression from the position where WriteData puts it, directly after the
			// base data.
			SetValueExpression((LiteExpression)LiteElement.Read(reader, FirstFile as SourceFile));
		}
		public override void WriteData(System.IO.BinaryWriter writer) {
			base.WriteData(writer);
			LiteElement.Write(writer, _ValueExpression);
		}

		public override LanguageElementType ElementType { get { return LanguageElementType.EnumElement; } }
		public override int ImageIndex {
			get { return 15; }
		}
		/// <summary>
		/// Null when no value expression was given, cloned or read.
		/// </summary>
		public IExpression ValueExpression { get { return _ValueExpression; } }
	}
}
