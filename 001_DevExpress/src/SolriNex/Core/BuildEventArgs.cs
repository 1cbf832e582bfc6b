namespace DevExpress.SolriNex.Core
{
	using System;

	/// <summary>
	/// An Eventargs class containing information about a project build event. 
	/// This is the object passed to events like AfterBuildDone, BeforeBuild, and BuildWasCancelled.
	/// </summary>
	public abstract class BuildEventArgs : EventArgs
	{
		/// <summary>
		/// Abstract with no members; concrete build events derive from it to carry their own data.
		/// </summary>
		protected BuildEventArgs() { }
	}
}
