namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The axis of a Visual Basic XML member reference: element.&lt;name&gt; (its child elements)
	/// or element...&lt;name&gt; (its descendants at any depth).
	/// </summary>
	public enum XmlReferenceType {
		Child,
		Descendant,
	}
}
