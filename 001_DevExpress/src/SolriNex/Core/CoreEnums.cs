namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// The kinds of IDE windows the window services tell apart.
	/// </summary>
	public enum WindowType
	{
		Unknown,
		Autos,
		Browser,
		CallStack,
		CodeWindow,
		ColorPalette,
		Designer,
		Document,
		DocumentOutline,
		Find,
		FindReplace,
		Immediate,
		LinkedWindowFrame,
		Locals,
		MainWindow,
		Output,
		Preview,
		Properties,
		RunningDocuments,
		SolutionExplorer,
		TaskList,
		Threads,
		ToolWindow,
		Toolbox,
		Watch
	}

	public enum CurvedCodeArrowDirection
	{
		Forward
	}

	/// <summary>
	/// The marker a code issue is shown with, by its kind.
	/// </summary>
	public enum TextMarkerType
	{
		Error,
		Warning,
		Hint,
		DeadCode,
		LightCodeSmell
	}

	public enum ReleaseType
	{
		Release
	}
}
