/*
 * CSS selector node that can own one nested child selector, forming a chain in which each link is
 * the parent of the next, and Ancestor reads that parent back. The child takes part in child
 * enumeration, visiting, replacement, cloning and serialization, always after the base data. The
 * child is written before the selector type byte, so ReadData must read it in that order.
 */
using System.Collections.Generic;
using System.IO;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.StructuralParser {
	internal class LiteCssSelector : LiteCssElement, ICssSelector {
		public LiteCssSelector() : base() {
		}
		/// <summary>
		/// The child selector is cloned rather than shared, and SetChildSelector makes this
		/// selector the parent of the copy.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if (source == null)
				return;
			base.CloneDataFrom(source, options);
			LiteCssSelector liteSource = source as LiteCssSelector;
			if (liteSource == null)
				return;
			if (liteSource.ChildSelector != null)
				SetChildSelector(liteSource.ChildSelector.Clone() as LiteCssSelector);
			SelectorType = liteSource.SelectorType;
		}
		protected override IEnumerable<IElement> GetAllChildren() {
			foreach (IElement child in base.GetAllChildren())
				yield return child;
			if (ChildSelector != null)
				yield return ChildSelector;
		}
		protected override void Accept(IElementVisitor visitor) {
			base.Accept(visitor);
			if (ChildSelector != null)
				visitor.Visit(ChildSelector);
		}
		/// <summary>
		/// If newElement is not a selector, SetChildSelector receives null and ignores it, so the
		/// old child stays in place.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			if (oldElement == ChildSelector) {
				SetChildSelector(newElement as LiteCssSelector);
				return;
			}
			base.ReplaceChild(oldElement, newElement);
		}
		#region Cloning 
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteCssSelector result = new LiteCssSelector();
			result.CloneDataFrom(this, options);
			return result;
		}
		#endregion
		#region Data Serialization 
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			SetChildSelector(LiteElement.Read(reader, FirstSourceFile) as LiteCssSelector);
			SelectorType = (CssSelectorType)reader.ReadByte();
		}
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			LiteElement.Write(writer, (LiteElement)ChildSelector);
			writer.Write((byte)SelectorType);
		}
		#endregion
		/// <summary>
		/// Null is ignored, so this cannot clear an existing child; a non-null child is stored and
		/// reparented to this selector.
		/// </summary>
		public void SetChildSelector(LiteCssSelector childSelector) {
			if (childSelector == null)
				return;
			ChildSelector = childSelector;
			childSelector.SetParent(this);
		}
		#region ICssSelector Members
		public LiteCssSelector Ancestor { get { return Parent as LiteCssSelector; } }
		public LiteCssSelector ChildSelector { get; private set;}
		public virtual CssSelectorType SelectorType { get; set; }
		ICssSelector ICssSelector.Ancestor { get { return Ancestor; } }
		ICssSelector ICssSelector.ChildSelector { get { return ChildSelector; } }
		#endregion

		public override LanguageElementType ElementType { get { return LanguageElementType.CssSelector; } }
	}
}
