namespace DevExpress.ZenmeRix.MetaData {
	/// <summary>
	/// The values rise from Private (0) to Public (5). NotReferenceable (-1) sits below every
	/// level.
	/// </summary>
	public enum Visibility {
		NotReferenceable = -1,
		Private = 0,
		Family = 1,
		Assembly = 2,
		FamilyAndAssembly = 3,
		FamilyOrAssembly = 4,
		Public = 5,
		// The names the lite metadata converter reads the levels by.
		Protected = Family,
		AFamily = FamilyAndAssembly,
		APublic = FamilyOrAssembly
	}
}
