namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A C++ constructor's member initializer list (: a(1), Base(2)): each initializer is a
	/// detail node.
	/// </summary>
	public class ComplexConstructorInitializer : ConstructorInitializer {
		public void AddInitializer(ConstructorInitializer initializer) {
			AddDetailNode(initializer);
		}
	}
}
