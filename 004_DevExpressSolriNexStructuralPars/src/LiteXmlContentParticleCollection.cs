namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The content particles of a lite XML content model. Stored with its CollectionType and copied as the same class by DeepClone.
	/// </summary>
	internal class LiteXmlContentParticleCollection : NodeList, IXmlContentParticleCollection, ISerializableCollection {
		public LiteXmlContentParticleCollection() {
		}
		public LiteXmlContentParticleCollection(int capacity)
			: base(capacity) {
		}
		protected override NodeList CreateInstance() {
			return new LiteXmlContentParticleCollection();
		}
		public new IXmlContentParticle this[int index] {
			get { return (IXmlContentParticle)base[index]; }
		}
		public CollectionType CollectionType {
			get { return CollectionType.LiteXmlContentParticleCollection; }
		}
	}
}
