using System;
using Microsoft.VisualStudio.OLE.Interop;
using DevExpress.ZenmeRix.Interop;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// The completion session of one text view (TextView.Intellisense).
	/// </summary>
	public class TextViewIntellisense
	{
		// The editor's Cancel command of the CMDSETID_StandardCommandSet2K group.
		const uint ECMD_CANCEL = 103;
		TextView _TextView;

		public TextViewIntellisense(TextView textView)
		{
			_TextView = textView;
		}

		/// <summary>
		/// Dismisses an open completion list of this view without inserting its selected item.
		/// </summary>
		public void Close()
		{
			if (!SolriNex.Windows.IsIntellisenseActive)
				return;
			IOleCommandTarget target = _TextView.VsTextView as IOleCommandTarget;
			if (target == null)
				return;
			Guid group = VisualStudioCommands.CMDSETID_StandardCommandSet2K;
			target.Exec(ref group, ECMD_CANCEL, 0, IntPtr.Zero, IntPtr.Zero);
		}
	}
}
