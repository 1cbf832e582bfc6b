using System;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.ZenmeRix.TextBuffers
{
	/// <summary>
	/// The text of one open document, read and changed by line and offset (both from 1) or by
	/// source range; TextBuffer and TextDocument implement it.
	/// </summary>
	public interface ITextBuffer
	{
		ITextBufferLock AddLock();
		int GetLineLength(int line);
		string GetLine(int line);
		string GetText(int startLine, int startOffset, int endLine, int endOffset);
		string GetText(SourcePoint start, SourcePoint end);
		string GetText(SourceRange range);
		SourceRange SetText(int startLine, int startOffset, int endLine, int endOffset, string text);
		SourceRange SetText(SourcePoint start, SourcePoint end, string text);
		SourceRange SetText(SourceRange range, string text);
		SourceRange SetText(string text);
		FormatResult Format(SourceRange range);
		ICompoundAction NewCompoundAction(string description);
		ICompoundAction NewCompoundAction(string description, bool saveSelection);
		ITextEditPoint NewEditPoint(int line, int offset);
		IDocumentInfo GetDocumentInfo();
		int Index { get; }
		string FullName { get; }
		bool HasLanguageService { get; }
		Guid LanguageServiceId { get; }
		bool IsChanging { get; }
		bool IsModified { get; }
		bool IsReadOnly { get; }
		bool IsUserReadOnly { get; }
		int LineCount { get; }
		SourceRange Range { get; }
		int Size { get; }
		string Text { get; }
		DevExpress.ZenmeRix.Undo.ITextBufferUndoManager UndoManager { get; }
		int WindowCount { get; }
		event TextBufferDisposingEventHandler Disposing;
	}

	/// <summary>
	/// A lock taken on a buffer (AddLock), held until released.
	/// </summary>
	public interface ITextBufferLock
	{
		void Release();
		ITextBuffer TextBuffer { get; }
	}

	/// <summary>
	/// The running document table's entry of a buffer: its cookie and lock counts.
	/// </summary>
	public interface IDocumentInfo
	{
		int DocCookie { get; }
		int ReadLocks { get; }
		int EditLocks { get; }
	}

	/// <summary>
	/// A position in a buffer that moves with the edits around it.
	/// </summary>
	public interface ITextEditPoint : IDisposable
	{
		void Move(int line, int offset);
		void Move(SourcePoint point);
		ITextBuffer TextBuffer { get; }
		int Line { get; }
		int Offset { get; }
		SourcePoint SourcePoint { get; }
		bool IsPushable { get; set; }
	}

	/// <summary>
	/// Edits grouped into one undo step: closed when done (or disposed), aborted to drop them.
	/// </summary>
	public interface ICompoundAction : IDisposable
	{
		void Abort();
		void Close();
	}

	/// <summary>
	/// The open buffers, by full name; the active one; buffers opened by file name; undo steps
	/// that span several files.
	/// </summary>
	public interface ITextBufferService
	{
		ITextBuffer Open(string fileName);
		ICompoundAction NewMultiFileCompoundAction(string description);
		ICompoundAction NewMultiFileCompoundAction(string description, bool saveSelection);
		ITextBuffer Active { get; }
		ITextBuffer this[string fullName] { get; }
	}

	public delegate void TextBufferAddedEventHandler(TextBufferAddedEventArgs ea);
	public delegate void TextBufferChangeCancelledEventHandler(TextBufferChangeCancelledEventArgs ea);
	public delegate void TextBufferChangedEventHandler(TextBufferChangedEventArgs ea);
	public delegate void TextBufferChangesCommittedEventHandler(TextBufferChangesCommittedEventArgs ea);
	public delegate void TextBufferChangingEventHandler(TextBufferChangingEventArgs ea);
	public delegate void TextBufferDisposingEventHandler(TextBufferDisposingEventArgs ea);
	public delegate void TextBufferRemovingEventHandler(TextBufferRemovingEventArgs ea);
	public delegate void TextBufferRemovedEventHandler(TextBufferRemovedEventArgs ea);
	public delegate void TextBufferRenamedEventHandler(TextBufferRenamedEventArgs ea);
}
