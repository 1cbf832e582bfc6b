namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The kind of a node of an XML document-type declaration in the source model.
	/// </summary>
	public enum XmlNodeType {
		None,
		AnyContentSpec,
		Attribute,
		AttributeDeclaration,
		AttributeList,
		AttributeListDeclaration,
		CharReference,
		CharacterData,
		ChildrenContentSpec,
		ChoiceContentParticle,
		EmptyContentSpec,
		ExternalIDPublicLink,
		ExternalIDSystemLink,
		MixedContentSpec,
		Name,
		NamedContentParticle,
		NewExternalIDPublicLink,
		NewExternalIDSystemLink,
		SequenceContentParticle,
	}
}
