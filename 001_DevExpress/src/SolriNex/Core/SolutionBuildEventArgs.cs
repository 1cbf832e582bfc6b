/*
 * Abstract base for solution build arguments; adds nothing to BuildEventArgs.
 */
using DevExpress.SolriNex;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.Core
{
	public abstract class SolutionBuildEventArgs : BuildEventArgs
	{
		protected SolutionBuildEventArgs()
			: base()
		{ }
	}
}
