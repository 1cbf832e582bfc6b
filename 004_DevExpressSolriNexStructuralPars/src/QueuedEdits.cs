using System.Collections.Generic;
using System.Runtime.CompilerServices;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An edit a document queues (IDocument.QueueReplace, ...) and applies with the others of the queue, last in
	/// the text first. An edit bound to the code (BindToCode) keeps its range where its text is while the edits of
	/// the queue are applied: BoundRange is the range of its new text afterwards.
	/// </summary>
	public abstract class QueuedEdit : LanguageElement {
		static readonly ConditionalWeakTable<IDocument, List<QueuedEdit>> _BoundEdits = new ConditionalWeakTable<IDocument, List<QueuedEdit>>();
		IDocument _BoundDocument;
		SourceRange _BoundRange;

		protected QueuedEdit(SourceRange range) {
			Range = range;
			_BoundRange = range;
		}
		public SourceRange BoundRange {
			get { return _BoundRange; }
		}
		public void BindToCode(IDocument document) {
			if(document == null || _BoundDocument != null)
				return;
			_BoundDocument = document;
			_BoundRange = Range;
			_BoundEdits.GetOrCreateValue(document).Add(this);
		}
		public void RemoveBinding() {
			if(_BoundDocument == null)
				return;
			List<QueuedEdit> edits;
			if(_BoundEdits.TryGetValue(_BoundDocument, out edits))
				edits.Remove(this);
			_BoundDocument = null;
		}
		/// <summary>
		/// Changes the document's text (formatting the new code when asked); the ranges bound in the document move
		/// with the text.
		/// </summary>
		public void Apply(IDocument document, bool format) {
			if(document == null)
				return;
			SourceRange newRange = ApplyEdit(document);
			if(format && !newRange.IsEmpty)
				newRange = document.Format(newRange);
			List<QueuedEdit> edits;
			if(_BoundEdits.TryGetValue(document, out edits))
				foreach(QueuedEdit edit in edits.ToArray())
					if(edit == this)
						edit._BoundRange = newRange;
					else
						edit._BoundRange = Move(edit._BoundRange, Range, newRange);
		}
		/// <summary>
		/// The change of the text; the range the edit's new text takes.
		/// </summary>
		protected abstract SourceRange ApplyEdit(IDocument document);

		// A range after the changed one moves by the lines (and, on the changed range's last line, the columns)
		// the change added or took away; one before it stays.
		static SourceRange Move(SourceRange range, SourceRange oldRange, SourceRange newRange) {
			if(range.Start < oldRange.End)
				return range;
			return new SourceRange(Move(range.Start, oldRange.End, newRange.End), Move(range.End, oldRange.End, newRange.End));
		}
		static SourcePoint Move(SourcePoint point, SourcePoint oldEnd, SourcePoint newEnd) {
			if(point.Line == oldEnd.Line)
				return new SourcePoint(newEnd.Line, point.Offset - oldEnd.Offset + newEnd.Offset);
			return new SourcePoint(point.Line + newEnd.Line - oldEnd.Line, point.Offset);
		}
	}
	/// <summary>
	/// The replacement of a range's text by new code.
	/// </summary>
	public class QueuedReplace : QueuedEdit {
		public QueuedReplace(SourceRange range, string newCode)
			: base(range) {
			NewCode = newCode ?? string.Empty;
		}
		public QueuedReplace(LanguageElement element, string newCode)
			: this(element.Range, newCode) {
		}
		/// <summary>
		/// The replacement of the siblings from the first to the last, with what stands between them.
		/// </summary>
		public QueuedReplace(LanguageElement firstSibling, LanguageElement lastSibling, string newCode)
			: this(new SourceRange(firstSibling.Range.Start, lastSibling.Range.End), newCode) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Unknown; }
		}
		public string NewCode { get; private set; }
		protected override SourceRange ApplyEdit(IDocument document) {
			return document.SetText(Range, NewCode);
		}
	}
	/// <summary>
	/// The deletion of a range's text.
	/// </summary>
	public class QueuedDelete : QueuedEdit {
		public QueuedDelete(SourceRange range)
			: base(range) {
		}
		public QueuedDelete(LanguageElement element)
			: this(element.Range) {
		}
		public QueuedDelete(LanguageElement firstSibling, LanguageElement lastSibling)
			: this(new SourceRange(firstSibling.Range.Start, lastSibling.Range.End)) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Unknown; }
		}
		protected override SourceRange ApplyEdit(IDocument document) {
			return document.SetText(Range, string.Empty);
		}
	}
	/// <summary>
	/// The insertion of new code at a point.
	/// </summary>
	public class QueuedInsert : QueuedEdit {
		public QueuedInsert(SourcePoint insertionPoint, string newCode)
			: base(new SourceRange(insertionPoint, insertionPoint)) {
			NewCode = newCode ?? string.Empty;
		}
		public string NewCode { get; private set; }
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Unknown; }
		}
		/// <summary>
		/// Moves the insertion point (to the start of a queued delete that holds it).
		/// </summary>
		public void SetStart(SourcePoint point) {
			Range = new SourceRange(point, point);
		}
		protected override SourceRange ApplyEdit(IDocument document) {
			return document.SetText(Range, NewCode);
		}
	}
}
