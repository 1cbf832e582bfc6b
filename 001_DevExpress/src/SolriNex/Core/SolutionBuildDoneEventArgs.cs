/*
 * Concrete build-done argument type that adds no data to SolutionBuildEventArgs.
 */
using DevExpress.SolriNex;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.Core
{
	public class SolutionBuildDoneEventArgs : SolutionBuildEventArgs
	{
		public SolutionBuildDoneEventArgs()
			: base()
		{ }
	}
}
