/*
 * Two empty event-data types, of which only the loaded one derives from System.EventArgs.
 */
using System;

namespace DevExpress.SolriNex.Core
{
	public class ZenmeRixLoadedEventArgs : System.EventArgs
	{
		public ZenmeRixLoadedEventArgs()
		{
		}
	}

	public class ZenmeRixUnloadingEventArgs
	{
		public ZenmeRixUnloadingEventArgs()
		{
		}
	}
}
