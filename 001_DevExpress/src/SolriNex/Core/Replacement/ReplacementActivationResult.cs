namespace DevExpress.SolriNex.Core.Replacement
{
	/// <summary>
	/// What CascadeReplacementManager.BeginChanges found to track: a method call, a member's
	/// declaration, or neither.
	/// </summary>
	public enum ReplacementActivationResult
	{
		NotActivated,
		ActivatedForReference,
		ActivatedForDeclaration
	}
}
