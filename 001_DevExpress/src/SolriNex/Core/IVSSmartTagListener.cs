/*
 * Receives the new screen rectangle when a smart tag's position changes.
 */
using DevExpress.SolriNex.Win32;
using Microsoft.VisualStudio;

namespace DevExpress.SolriNex.Core
{
	public interface IVSSmartTagListener
	{
		void VSSmartTagPositionChanged(DevExpress.ZenmeRix.Platform.Drawing.Rect screenRect);
	}
}
