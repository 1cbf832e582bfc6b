using System;
using System.Text;
using Microsoft.VisualStudio.TextManager.Interop;

using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.ZenmeRix.TextBuffers
{
	/// <summary>
	/// Represents the root of all Text Buffer event Arguments.
	/// </summary>
	public abstract class TextBufferEventArgs : EventArgs
	{
		private ITextBuffer m_TextBuffer = null;

		internal TextBufferEventArgs(ITextBuffer textBuffer)
		{
			if(textBuffer == null)
				throw new ArgumentNullException("textBuffer");

			m_TextBuffer = textBuffer;
		}

		/// <summary>
		/// Makes whitespace visible in ToString output, for example "a b\r\n" becomes "a·b\\r\\n".
		/// A null text is passed straight to StringBuilder.
		/// </summary>
		protected string PrettyPrintText(string text)
		{
			StringBuilder result = new StringBuilder(text);

			result.Replace("\r", "\\r");
			result.Replace("\n", "\\n");
			result.Replace("\t", "\\t");
			result.Replace(" ", "·");

			return result.ToString();
		}

		/// <summary>
		/// Gets the Text Buffer involved in the event.
		/// </summary>
		public ITextBuffer TextBuffer
		{
			get { return m_TextBuffer; }
		}
	}
	/// <summary>
	/// Contains arguments for the ITextBufferService.TextBufferAdded event.
	/// </summary>
	public class TextBufferAddedEventArgs : TextBufferEventArgs
	{
		internal TextBufferAddedEventArgs(ITextBuffer textBuffer) : base(textBuffer) { }

		public override string ToString()
		{
			return string.Format("ITextBuffer added: '{0}'", TextBuffer.FullName);
		}
	}
	/// <summary>
	/// Contains arguments for the ITextBufferService.TextBufferChangeCancelled event.
	/// </summary>
	public class TextBufferChangeCancelledEventArgs : TextBufferEventArgs
	{
		private TextChangeType m_TextChangeType;
		private SourceRange m_DeletionRange;
		private string m_OldText;
		private string m_NewText;

		/// <summary>
		/// Initializes a new TextBufferChangeCancelledEventArgs instance, using the provided values.
		/// </summary>
		/// <param name="textBuffer">The Text Buffer involved in the event.</param>
		/// <param name="textChangeType">The type of text change.</param>
		/// <param name="deletionRange">The deletion range.</param>
		/// <param name="oldText">The text cancelled.</param>
		/// <param name="newText">The text that would have replaced the removed text if the change was not cancelled.</param>
		public TextBufferChangeCancelledEventArgs(ITextBuffer textBuffer, TextChangeType textChangeType, SourceRange deletionRange, string oldText, string newText) : base(textBuffer)
		{
			m_TextChangeType = textChangeType;
			m_DeletionRange = deletionRange;
			m_OldText = oldText;
			// Null texts become empty so ToString and the OldText and NewText properties never
			// yield null.
			if(m_OldText == null)
				m_OldText = string.Empty;
			m_NewText = newText;
			if(m_NewText == null)
				m_NewText = string.Empty;
		}

		public override string ToString()
		{
			switch(m_TextChangeType)
			{
				case TextChangeType.Deletion:
					// For a deletion only the removed text and its range are shown; NewText is not
					// shown.
					return string.Format("{0} - Text delete cancelled: Text='{1}' ({2})", System.IO.Path.GetFileName(TextBuffer.FullName), PrettyPrintText(m_OldText), m_DeletionRange);
				case TextChangeType.Insertion:
					// An insertion has no deletion range worth showing, so only the inserted text
					// appears.
					return string.Format("{0} - Text insert cancelled: Text='{1}'", System.IO.Path.GetFileName(TextBuffer.FullName), PrettyPrintText(m_NewText));
				case TextChangeType.Replacement:
					return string.Format("{0} - Text replace cancelled: Old text='{1}' ({2}), New text='{3}'", System.IO.Path.GetFileName(TextBuffer.FullName), PrettyPrintText(m_OldText), m_DeletionRange, PrettyPrintText(m_NewText));
				default:
					// Any other TextChangeType value is reported as no change rather than
					// throwing.
					return string.Format("{0} - No text change", System.IO.Path.GetFileName(TextBuffer.FullName));
			}
		}

		/// <summary>
		/// Gets the type of text change for the event.
		/// </summary>
		public TextChangeType TextChangeType
		{
			get { return m_TextChangeType; }
		}
		/// <summary>
		/// Gets the deletion (or replacement) range for the event.
		/// </summary>
		public SourceRange DeletionRange
		{
			get { return m_DeletionRange; }
		}
		/// <summary>
		/// Gets text that was cancelled in the event.
		/// </summary>
		public string OldText
		{
			get { return m_OldText; }
		}
		/// <summary>
		/// Gets the text that would have replaced the removed text if the change was not cancelled.
		/// </summary>
		public string NewText
		{
			get { return m_NewText; }
		}
	}
	/// <summary>
	/// Contains arguments for the ITextBufferService.TextBufferChanged event.
	/// </summary>
	public class TextBufferChangedEventArgs : TextBufferEventArgs
	{
		private TextChangeType m_TextChangeType;
		private SourceRange m_InsertionRange;
		private SourceRange m_DeletionRange;
		private string m_NewText;

		/// <summary>
		/// Unlike the cancelled and changing arguments, newText is kept as given, so NewText may be
		/// null here.
		/// </summary>
		internal TextBufferChangedEventArgs(ITextBuffer textBuffer, TextChangeType textChangeType, SourceRange deletionRange, SourceRange insertionRange, string newText) : base(textBuffer)
		{
			m_TextChangeType = textChangeType;
			m_InsertionRange = insertionRange;
			m_DeletionRange = deletionRange;
			m_NewText = newText;
		}

		public override string ToString()
		{
			switch(m_TextChangeType)
			{
				case TextChangeType.Deletion:
					return string.Format("{0} - Text deleted: Deletion range={1}", System.IO.Path.GetFileName(TextBuffer.FullName), m_DeletionRange);
				case TextChangeType.Insertion:
					// Inserted text is shown with its insertion range; deleted text itself is not
					// kept, only its range.
					return string.Format("{0} - Text inserted: New text='{1}' ({2})", System.IO.Path.GetFileName(TextBuffer.FullName), PrettyPrintText(m_NewText), m_InsertionRange);
				case TextChangeType.Replacement:
					return string.Format("{0} - Text replaced: Deletion range={1}, New text='{2}' ({3})", System.IO.Path.GetFileName(TextBuffer.FullName), m_DeletionRange, PrettyPrintText(m_NewText), m_InsertionRange);
				default:
					return string.Format("{0} - No text change", System.IO.Path.GetFileName(TextBuffer.FullName));
			}
		}

		/// <summary>
		/// Gets the type of text change for the event.
		/// </summary>
		public TextChangeType TextChangeType
		{
			get { return m_TextChangeType; }
		}
		/// <summary>
		/// Gets the range of the text that was added for the event.
		/// </summary>
		public SourceRange InsertionRange
		{
			get { return m_InsertionRange; }
		}
		/// <summary>
		/// Gets the range of the text that was deleted for the event.
		/// </summary>
		public SourceRange DeletionRange
		{
			get { return m_DeletionRange; }
		}
		/// <summary>
		/// Gets the text that replaced the removed text for the event.
		/// </summary>
		public string NewText
		{
			get { return m_NewText; }
		}
	}
	/// <summary>
	/// Contains arguments for the ITextBufferService.TextBufferChangesCommitted event.
	/// </summary>
	public class TextBufferChangesCommittedEventArgs : TextBufferEventArgs
	{
		private ChangeCommitGestureFlags m_Flags;
		private SourceRange m_Range;

		internal TextBufferChangesCommittedEventArgs(ITextBuffer textBuffer, ChangeCommitGestureFlags flags, SourceRange range) : base(textBuffer)
		{
			m_Flags = flags;
			m_Range = range;
		}

		public override string ToString()
		{
			return string.Format("{0} - Text changes committed: Range={1}, Flags = {2}", System.IO.Path.GetFileName(TextBuffer.FullName), m_Range, m_Flags);
		}

		/// <summary>
		/// Gets the object's flags.
		/// </summary>
		public ChangeCommitGestureFlags Flags
		{
			get { return m_Flags; }
		}
		/// <summary>
		/// Gets the range of the committed text changes.
		/// </summary>
		public SourceRange Range
		{
			get { return m_Range; }
		}
	}

	/// <summary>
	/// Contains arguments for the ITextBufferService.TextBufferChanging event.
	/// </summary>
	public class TextBufferChangingEventArgs : TextBufferEventArgs
	{
		private TextChangeType m_TextChangeType;
		private SourceRange m_DeletionRange;
		private string m_OldText;
		private string m_NewText;
		/// <summary>
		/// Handlers set Cancel to true to veto the change; it starts out false.
		/// </summary>
		private bool m_Cancel;

		internal TextBufferChangingEventArgs(ITextBuffer textBuffer, TextChangeType textChangeType, SourceRange deletionRange, string oldText, string newText) : base(textBuffer)
		{
			m_TextChangeType = textChangeType;
			m_DeletionRange = deletionRange;
			m_OldText = oldText;
			// Null texts become empty, matching TextBufferChangeCancelledEventArgs.
			if(m_OldText == null)
				m_OldText = string.Empty;
			m_NewText = newText;
			if(m_NewText == null)
				m_NewText = string.Empty;
		}

		public override string ToString()
		{
			switch(m_TextChangeType)
			{
				case TextChangeType.Deletion:
					return string.Format("{0} - Text deleting: Text='{1}' ({2})", System.IO.Path.GetFileName(TextBuffer.FullName), PrettyPrintText(m_OldText), m_DeletionRange);
				case TextChangeType.Insertion:
					return string.Format("{0} - Text inserting: Text='{1}'", System.IO.Path.GetFileName(TextBuffer.FullName), PrettyPrintText(m_NewText));
				case TextChangeType.Replacement:
					return string.Format("{0} - Text replacing: Old text='{1}' ({2}), New text='{3}'", System.IO.Path.GetFileName(TextBuffer.FullName), PrettyPrintText(m_OldText), m_DeletionRange, PrettyPrintText(m_NewText));
				default:
					return string.Format("{0} - No text change", System.IO.Path.GetFileName(TextBuffer.FullName));
			}
		}

		/// <summary>
		/// Gets the type of text change for the event.
		/// </summary>
		public TextChangeType TextChangeType
		{
			get { return m_TextChangeType; }
		}
		/// <summary>
		/// Gets the deletion (or replacement) range for the event.
		/// </summary>
		public SourceRange DeletionRange
		{
			get { return m_DeletionRange; }
		}
		/// <summary>
		/// Gets text that will be removed for the event.
		/// </summary>
		public string OldText
		{
			get { return m_OldText; }
		}
		/// <summary>
		/// Gets the text that will replace the removed text for the value.
		/// </summary>
		public string NewText
		{
			get { return m_NewText; }
		}
		/// <summary>
		/// Gets or sets whether the change should be cancelled.
		/// </summary>
		public bool Cancel
		{
			get { return m_Cancel; }
			set { m_Cancel = value; }
		}
	}
	/// <summary>
	/// Contains arguments for the ITextBufferService.TextBufferDisposing event.
	/// </summary>
	public class TextBufferDisposingEventArgs : TextBufferEventArgs
	{
		internal TextBufferDisposingEventArgs(ITextBuffer textBuffer) : base(textBuffer) { }

		public override string ToString()
		{
			return string.Format("ITextBuffer disposing: '{0}'", TextBuffer.FullName);
		}
	}
	/// <summary>
	/// Contains arguments for the ITextBufferService.TextBufferRemoving event.
	/// </summary>
	public class TextBufferRemovingEventArgs : TextBufferEventArgs
	{
		internal TextBufferRemovingEventArgs(ITextBuffer textBuffer) : base(textBuffer) { }

		public override string ToString()
		{
			return string.Format("ITextBuffer removing: '{0}'", TextBuffer.FullName);
		}
	}
	/// <summary>
	/// Contains arguments for the ITextBufferService.TextBufferRemoved event.
	/// </summary>
	public class TextBufferRemovedEventArgs : TextBufferEventArgs
	{
		internal TextBufferRemovedEventArgs(ITextBuffer textBuffer) : base(textBuffer) { }

		public override string ToString()
		{
			return string.Format("ITextBuffer removed: '{0}'", TextBuffer.FullName);
		}
	}
	/// <summary>
	/// Contains arguments for the ITextBufferService.TextBufferRenamed event.
	/// </summary>
	public class TextBufferRenamedEventArgs : TextBufferEventArgs
	{
		private string m_OldName;
		private string m_NewName;

		internal TextBufferRenamedEventArgs(ITextBuffer textBuffer, string oldName, string newName) : base(textBuffer)
		{
			m_OldName = oldName;
			m_NewName = newName;
		}

		public override string ToString()
		{
			// Only the two names are shown; the buffer's current FullName is not used here.
			return string.Format("ITextBuffer renamed from '{0}' to '{1}'", m_OldName, m_NewName);
		}

		/// <summary>
		/// Gets the old name of the Text Buffer for the event.
		/// </summary>
		public string OldName
		{
			get { return m_OldName; }
		}
		/// <summary>
		/// Gets the new name of the Text Buffer for the event.
		/// </summary>
		public string NewName
		{
			get { return m_NewName; }
		}
	}
}
