namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A new external public link node of the source model; LiteNewExternalPublicLink is its lite form.
	/// </summary>
	public interface INewExternalPublicLink : INewExternalIDLink {
	}
}
