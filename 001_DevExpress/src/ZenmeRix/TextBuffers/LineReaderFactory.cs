/*
 * Supplies line text for a source file through one of two readers picked by LineReaderFactory.
 * When an editor text buffer exists for the file, TextBufferLineReader reads from it and reopens
 * it by name if the buffer is disposed. Otherwise FileLineReader loads the file from disk once and
 * slices lines out of that cached text, using the positions of its line terminators.
 * FileLineReader counts lines from 1.
 */
using System;
using System.Collections.Generic;
using System.Text;

using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using System.IO;

namespace DevExpress.ZenmeRix.TextBuffers
{
	public abstract class LineReaderBase
	{
		public abstract string GetLineText(int line);
		public abstract string GetLines(int start, int end);
	}
	public class FileLineReader : LineReaderBase
	{
		private SourceFile _File;
		/// <summary>
		/// Null until the first read; the file is then read once and never refreshed, so later
		/// changes on disk are not seen.
		/// </summary>
		private string _FileText;
		/// <summary>
		/// Built together with _FileText; entry i is the terminator that ends line i+1.
		/// </summary>
		private List<DevExpress.SolriNex.Text.TagText> _Terminators;

		public FileLineReader(SourceFile file)
		{
			_File = file;
		}

		private string ReadFileText(SourceFile file)
		{
			if(file == null)
				return string.Empty;
			string fileName = file.Name;
			if(!File.Exists(fileName))
				return string.Empty;
			string result = string.Empty;
			// The true argument lets the reader detect the encoding from a byte order mark, and
			// UTF-8 is used when none is found.
			using(StreamReader reader = new StreamReader(fileName, Encoding.UTF8, true))
				result = reader.ReadToEnd();
			return result;
		}
		/// <summary>
		/// Spans lines start to end inclusive: the start offset comes from the terminator before
		/// line start, and the end offset from line end's own terminator.
		/// </summary>
		string GetLineText(List<DevExpress.SolriNex.Text.TagText> terminators, string text, int start, int end)
		{
			if(text == string.Empty || text.Length == 0)
				return string.Empty;
			int startIndex = GetLineStartIndex(terminators, text, start);
			int endIndex = GetLineEndIndex(terminators, text, end);
			return StringServices.Substring(text, startIndex, endIndex);
		}
		string GetLineText(List<DevExpress.SolriNex.Text.TagText> terminators, string text, int line)
		{
			if(text == string.Empty || text.Length == 0)
				return string.Empty;
			int startIndex = GetLineStartIndex(terminators, text, line);
			int endIndex = GetLineEndIndex(terminators, text, line);
			return StringServices.Substring(text, startIndex, endIndex);
		}
		int GetLineStartIndex(List<DevExpress.SolriNex.Text.TagText> terminators, string text, int line)
		{
			if(text == null || text.Length == 0 || line <= 1 || terminators == null)
				return 0;
			if(line > terminators.Count + 1)
				return text.Length;
			DevExpress.SolriNex.Text.TagText terminator = terminators[line-2];
			int result = terminator.EndIndex + 1;
			if(result > text.Length)
				return text.Length;
			return result;
		}
		int GetLineEndIndex(List<DevExpress.SolriNex.Text.TagText> terminators, string text, int line)
		{
			if(text == null || text.Length == 0 || line < 1 || terminators == null)
				return 0;
			if(line > terminators.Count)
				return text.Length - 1;
			DevExpress.SolriNex.Text.TagText terminator = terminators[line - 1];
			int result = terminator.StartIndex - 1;
			if(result > text.Length - 1)
				return text.Length - 1;
			return result;
		}
		/// <summary>
		/// Runs before every read so the text and the terminator list are loaded together on first
		/// use.
		/// </summary>
		private void PrepareFileText()
		{
			if(_FileText == null)
			{
				_FileText = ReadFileText(SourceFile);
				IEnumerable<DevExpress.SolriNex.Text.TagText> terminators = StringServices.GetLineTerminatorsForText(_FileText);
				_Terminators = new List<DevExpress.SolriNex.Text.TagText>(terminators);
			}
		}
		public override string GetLineText(int line)
		{
			PrepareFileText();
			return GetLineText(_Terminators, _FileText, line);
		}
		public override string GetLines(int start, int end)
		{
			PrepareFileText();
			return GetLineText(_Terminators, _FileText, start, end);
		}
		public string FileText
		{
			get { return _FileText; }
		}
		public SourceFile SourceFile
		{
			get { return _File; }
		}
	}
	/// <summary>
	/// Static only; the private constructor prevents instances.
	/// </summary>
	public class LineReaderFactory
	{
		private LineReaderFactory()
		{
		}
		private static ITextBufferService GetTextBufferService()
		{
			return DevExpress.SolriNex.Core.SolriNex.TextBuffers;
		}
		/// <summary>
		/// Prefers the buffer attached to the file's Document, and looks the buffer up by file name
		/// only when there is none.
		/// </summary>
		private static ITextBuffer GetTextBuffer(ITextBufferService textBufferService, SourceFile file)
		{
			if(file == null)
				return null;
			if(file.Document != null)
				return file.Document as ITextBuffer;
			return textBufferService[file.Name];
		}
		public static LineReaderBase CreateLineTextHelper(SourceFile file)
		{
			if(file == null)
				return null;
			ITextBufferService textBufferService = GetTextBufferService();
			if(textBufferService != null)
			{
				ITextBuffer textBuffer = GetTextBuffer(textBufferService, file);
				if(textBuffer != null)
					return new TextBufferLineReader(textBufferService, textBuffer);
			}
			// Reached when there is no buffer service or no buffer for the file, so the file is
			// read from disk.
			return new FileLineReader(file);
		}
	}
	public class TextBufferLineReader : LineReaderBase
	{
		private ITextBufferService _TextBufferService;
		private string _BufferName;
		private ITextBuffer _Buffer;
		/// <summary>
		/// Set by the Disposing handler; the next read then tries to reopen the buffer under its
		/// remembered name.
		/// </summary>
		private bool _BufferIsDisposed;
		public TextBufferLineReader(ITextBufferService textBufferService, ITextBuffer document)
		{
			_TextBufferService = textBufferService;
			SetBuffer(document);
		}
		private void OpenBuffer()
		{
			// Reuses a buffer the service already holds and opens one only if none is found. If
			// both give null, SetBuffer ignores it and the flag stays set, so each later read
			// retries.
			ITextBuffer buffer = _TextBufferService[_BufferName];
			if(buffer == null)
				buffer = _TextBufferService.Open(_BufferName);
			SetBuffer(buffer);
		}
		private void SetBuffer(ITextBuffer document)
		{
			if(document == null)
				return;
			_BufferIsDisposed = false;
			_BufferName = document.FullName;
			_Buffer = document;
			document.Disposing += new TextBufferDisposingEventHandler(document_Disposing);
		}
		public override string GetLineText(int line)
		{
			if(_BufferIsDisposed)
				OpenBuffer();
			if(Buffer == null)
				return string.Empty;
			int lineLength = Buffer.GetLineLength(line);
			// Reads from column 1 through one past the line's length, covering the whole line.
			return Buffer.GetText(line, 1, line, lineLength + 1);
		}
		public override string GetLines(int start, int end)
		{
			if(_BufferIsDisposed)
				OpenBuffer();
			if(Buffer == null)
				return string.Empty;
			// Only the end line's length is needed, since the range runs from column 1 of start to
			// the end of line end.
			int lineLength = Buffer.GetLineLength(end);
			return Buffer.GetText(start, 1, end, lineLength + 1);
		}

		private ITextBuffer Buffer
		{
			get { return _Buffer; }
		}
		/// <summary>
		/// Unhooks before dropping the reference so the disposed buffer no longer holds this
		/// reader.
		/// </summary>
		void document_Disposing(TextBufferDisposingEventArgs ea)
		{
			_Buffer.Disposing -= document_Disposing;
			_Buffer = null;
			_BufferIsDisposed = true;
		}
	}
}
