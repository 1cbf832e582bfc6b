/*
 * Event argument classes for source-file notifications: one carries the removed SourceFile, the
 * other carries the renamed SourceFile with its old and new paths. Each value is set once by the
 * constructor and only read back afterwards, through get-only properties over private fields.
 */
using System;

namespace DevExpress.SolriNex.StructuralParser {
	public class SourceFileRemovedEventArgs:EventArgs
	{
		private SourceFile _SourceFile;

		public SourceFileRemovedEventArgs(SourceFile sourceFile)
		{
			_SourceFile = sourceFile;
		}

		public SourceFile SourceFile { get { return _SourceFile; } }
	}

	public class SourceFileRenamedEventArgs:EventArgs
	{
		private SourceFile _SourceFile;
		private string _OldPath;
		private string _NewPath;

		/// <summary>
		/// The paths are stored as passed, without checks for null or equality.
		/// </summary>
		public SourceFileRenamedEventArgs(SourceFile sourceFile, string oldPath, string newPath)
		{
			_SourceFile = sourceFile;
			_OldPath = oldPath;
			_NewPath = newPath;
		}

		public SourceFile SourceFile { get { return _SourceFile; } }
		public string OldPath { get { return _OldPath; } }
		public string NewPath { get { return _NewPath; } }
	}
}
