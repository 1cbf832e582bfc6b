/*
 * Marks a content particle group as a choice. All particle storage and handling come from
 * LiteXmlSequencedContentParticle, and this type adds only its own node kind and a clone of its
 * own type.
 */
namespace DevExpress.SolriNex.StructuralParser {
	using System;
	using System.ComponentModel;
	using System.CodeDom.Compiler;

	/// <summary>
	/// Summary description for LiteXmlChoiceContentParticle.
	/// </summary>
	[Serializable]
	class LiteXmlChoiceContentParticle : LiteXmlSequencedContentParticle, IXmlChoiceContentParticle {
		public LiteXmlChoiceContentParticle() {
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteXmlChoiceContentParticle clone = new LiteXmlChoiceContentParticle();
			clone.CloneDataFrom(this, options);
			return clone;
		}

		/// <summary>
		/// Only base data is copied; the type check simply ends the method because this class adds
		/// no fields.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom (source, options);
			if(!(source is LiteXmlChoiceContentParticle))
				return;
		}

		public override XmlNodeType XmlNodeType {
			get { return XmlNodeType.ChoiceContentParticle; }
		}
	}
}
