/*
 * Abstract base for CSS nodes: a leaf with no children, an empty visitor hook, a ReplaceChild that
 * does nothing, image index 0 and a plain settable Name that starts as the empty string.
 */
using System.Collections.Generic;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Core;
using DevExpress.ZenmeRix.Elements;

namespace DevExpress.SolriNex.StructuralParser {
	internal abstract class LiteCssElement : LiteSolidElement, ICssElement {
		private string _Name;
		protected override void Accept(IElementVisitor visitor) { }

		protected LiteCssElement() {
			_Name = string.Empty;
		}
		
		protected override IEnumerable<IElement> GetAllChildren() {
			yield break;
		}
 
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) { 
		}
		
		public override int ImageIndex {
			get { return 0; }
		}
		public override string Name {
			get { return _Name; }
			set { _Name = value; }
		}
	}
}
