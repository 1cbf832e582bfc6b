/*
 * Concrete build-starting argument type that adds no data to SolutionBuildEventArgs.
 */
using DevExpress.SolriNex;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.Core
{
	public class SolutionBuildStartingEventArgs : SolutionBuildEventArgs
	{
		public SolutionBuildStartingEventArgs()
			: base()
		{ }
	}
}
