/*
 * Queues source ranges to format, keyed by file path, and applies them in one batch when Execute
 * runs.
 */
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core.Replacement
{
	public abstract class FormatInstruction : ElementProcessInstructionBase
	{
		public FormatInstruction()
			: this(false)
		{
		}

		public FormatInstruction(bool forPreview)
			: this(forPreview, false)
		{
		}

		public FormatInstruction(bool forPreview, bool processInterfaceQualifiers)
			: this(forPreview, processInterfaceQualifiers, true)
		{
		}

		private FileFormattingCollection _FormatRanges = new FileFormattingCollection();

		public FormatInstruction(bool forPreview, bool processInterfaceQualifiers, bool processReferences) :
			base(forPreview, processInterfaceQualifiers, processReferences)
		{
		}

		/// <summary>
		/// Runs every queued range and then empties the queue, so a later call does not format the
		/// same ranges again.
		/// </summary>
		internal void Execute()
		{
			_FormatRanges.Execute();
			_FormatRanges.Clear();
		}

		public void AddFormatRange(string path, SourceRange range)
		{
			_FormatRanges.Add(path, range);
		}

	}
}
