/*
 * A Method subtype whose constructor only sets Name from its argument.
 */
namespace DevExpress.SolriNex.StructuralParser.Query {
	internal class AnonymousMethod : Method {
		public AnonymousMethod(string name) {
			Name = name;
		}
	}
}
