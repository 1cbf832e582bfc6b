/*
 * Marks a content particle group as a sequence. Particle storage, visiting and cloning come from
 * LiteXmlSequencedContentParticle, and this type supplies only its node kind and a clone of its
 * own type.
 */
namespace DevExpress.SolriNex.StructuralParser {
	using System;
	using System.ComponentModel;
	using System.CodeDom.Compiler;

	[Serializable]
	class LiteXmlSequenceContentParticale : LiteXmlSequencedContentParticle, IXmlSequenceContentParticle {
		public LiteXmlSequenceContentParticale() {
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteXmlSequenceContentParticale clone = new LiteXmlSequenceContentParticale();
			clone.CloneDataFrom(this, options);
			return clone;
		}

		/// <summary>
		/// Nothing beyond base data is copied because this class has no fields.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom (source, options);
			if(!(source is LiteXmlSequenceContentParticale))
				return;
		}

		public override XmlNodeType XmlNodeType {
			get { return XmlNodeType.SequenceContentParticle; }
		}
	}
}
