namespace DevExpress.SolriNex.Core.Testing
{
	/// <summary>
	/// The outcome of a test method's last run; Pending until it has run.
	/// </summary>
	public enum TestStatus
	{
		Pending,
		Passed,
		PassedWithChanges,
		Failed,
		FailedWithChanges,
		Failure,
		Ignored
	}

	/// <summary>
	/// What a test filter selects by.
	/// </summary>
	public enum TestFilterType
	{
		Assembly,
		Namespace,
		Type,
		Method,
		Tests
	}

	public enum TestServiceState
	{
		Pending
	}
}
