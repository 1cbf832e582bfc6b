namespace DevExpress.SolriNex.StructuralParser.VB {
	/// <summary>
	/// The loop a Visual Basic Continue statement names (Continue For, Continue Do, ...).
	/// </summary>
	public enum ContinueKind {
		None,
		For,
		Do,
		While,
	}
	/// <summary>
	/// For i = a To b [Step c] ... Next (Visual Basic).
	/// </summary>
	public class VBFor : For {
	}
	/// <summary>
	/// Continue For, Continue Do, Continue While (Visual Basic).
	/// </summary>
	public class VBContinue : Continue {
		public VBContinue(ContinueKind kind) {
			Kind = kind;
		}
		public ContinueKind Kind { get; private set; }
	}
}
