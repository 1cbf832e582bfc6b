/*
 * Adds no data to the context-string arguments; its constructor is internal.
 */
using DevExpress.SolriNex.Core;
using DevExpress.Refactor.Core;

namespace DevExpress.SolriNex.Core
{
	public class GetContentAvailabilityContextStringEventArgs : GetAvailabilityContextStringEventArgs
	{
		internal GetContentAvailabilityContextStringEventArgs()
		{
		}
	}
}
