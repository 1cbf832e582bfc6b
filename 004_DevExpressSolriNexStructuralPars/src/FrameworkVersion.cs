namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The framework a project targets; Undefined until read, Unspecified when the project names none.
	/// </summary>
	public enum FrameworkVersion {
		Undefined,
		Unspecified,
		TargetFramework2,
		TargetFramework3,
		TargetFramework3_5,
		TargetFramework4,
	}
}
