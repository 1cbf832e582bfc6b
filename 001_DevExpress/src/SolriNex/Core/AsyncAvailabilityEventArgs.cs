using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// Encapsulates data used with asynchronous analytics
	/// </summary>
	public class AsyncAvailabilityEventArgs : System.EventArgs
	{
		/// <summary>
		/// Called on each IsAborted read; a missing handler means the check is never reported as
		/// aborted.
		/// </summary>
		AsyncAvailabilityCheckAbortedHandler _Handler;

		public AsyncAvailabilityEventArgs(AsyncAvailabilityCheckAbortedHandler handler)
		{
			_Handler = handler;
		}
		
		/// <summary>
		/// Retrieve whether the current asynchronous check has been aborted
		/// </summary>
		public bool IsAborted { get { return (_Handler == null) ? false : _Handler(); } }
	}
}
