using System;

namespace DevExpress.SolriNex.Core
{
    /// <summary>
    /// Returned by the TextView.SaveSelectionAndClear and
    /// TextView.SaveMultipleSelectionsAndClear methods.
    /// </summary>
	public interface ISavedSelection : IDisposable
	{
		/// <summary>
		/// Puts back the selection that was saved. Since this is IDisposable, the saved state
		/// should also be disposed when it is no longer needed.
		/// </summary>
		void Restore();
        TextView TextView { get; }
	}
}
