/*
 * Counts lines in a string and raises the text-set event for a document through EventNexus,
 * reusing one shared event-args object that is filled just before the event and cleared right
 * after it.
 */
using System;

using EnvDTE;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	public class DocumentStatistics
	{
		static DocumentSetTextEventArgs _DocumentSetTextEventArgs = new DocumentSetTextEventArgs();

		/// <summary>
		/// Returns one more than the number of '\n' characters, or 0 for null or empty text:
		/// "a\nb\n" gives 3, since a trailing newline starts an empty last line.
		/// </summary>
		public static int LineCount(string str)
		{
			int lines = 0;
			if(str == null || str == string.Empty)
				return lines;
			lines++;
			int i = 0;
			while((i = str.IndexOf('\n', i)) != -1)
			{
				lines++;
				i++;
			}
			return lines;
		}

		public static void TextSet(IDocument document, int linesAdded, int charactersAdded, int startLine, int startOffset, int endLine, int endOffset, SourceRange modifiedRange)
		{
			_DocumentSetTextEventArgs.SetValues(document, linesAdded, charactersAdded, startLine, startOffset, endLine, endOffset, modifiedRange);
			EventNexus.OnDocumentTextSet(_DocumentSetTextEventArgs);
			_DocumentSetTextEventArgs.ClearValues();
		}
	}
}
