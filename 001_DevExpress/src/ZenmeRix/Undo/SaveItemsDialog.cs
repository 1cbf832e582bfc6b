using System.Collections.Generic;
using System.Text;
using System.Windows.Forms;
using Microsoft.VisualStudio.Shell.Interop;
using DevExpress.ZenmeRix.Interop;
using DevExpress.ZenmeRix.TextBuffers;

namespace DevExpress.ZenmeRix.Undo
{
	/// <summary>
	/// Asks whether the changes of the modified ones among some text buffers are saved (their files listed);
	/// on yes each is saved through the host's running document table. Buffers with no changes are not asked
	/// about.
	/// </summary>
	internal static class SaveItemsDialog
	{
		public static void SaveBuffers(TextBuffer[] buffers)
		{
			List<TextBuffer> modified = new List<TextBuffer>();
			StringBuilder text = new StringBuilder("Save changes to the following items?\n");
			foreach (TextBuffer buffer in buffers)
				if (buffer.IsModified)
				{
					modified.Add(buffer);
					text.Append('\n').Append(buffer.FullName);
				}
			if (modified.Count == 0)
				return;
			if (MessageBox.Show(text.ToString(), "Save", MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
				return;
			IVsRunningDocumentTable documents = VisualStudioServices.VsRunningDocumentTable;
			if (documents == null)
				return;
			foreach (TextBuffer buffer in modified)
				documents.SaveDocuments((uint)__VSRDTSAVEOPTIONS.RDTSAVEOPT_SaveIfDirty, null, Microsoft.VisualStudio.VSConstants.VSITEMID_NIL, (uint)buffer.DocCookie);
		}
	}
}
