namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A list of members (the members a member implements, ...).
	/// </summary>
	public class MemberElementCollection : NodeList, IMemberElementCollection {
		protected override NodeList CreateInstance() {
			return new MemberElementCollection();
		}
		public new IMemberElement this[int index] {
			get { return (IMemberElement)base[index]; }
		}
		public int IndexOf(IMemberElement member) {
			return base.IndexOf(member);
		}
	}
}
