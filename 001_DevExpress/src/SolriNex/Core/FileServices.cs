namespace DevExpress.SolriNex.Core{
	using System;
	using System.IO;
	using System.Security;
	using System.Text;
	using System.Windows.Forms;
	using System.Collections.Specialized;
	using System.ComponentModel;
	using System.Security.Permissions;
	using DevExpress.SolriNex.Core.Replacement;

	using DevExpress.SolriNex.Common;
	using DevExpress.SolriNex.StructuralParser;
	using DevExpress.SolriNex.Diagnostics.Core;

	using CR = DevExpress.SolriNex.Core;

	/// <summary>
	/// Provides open-file and ascii-file services available to all plugins
	/// </summary>
	public sealed class FileServices : Service{
		/// <summary>
		/// Only code in this assembly can create the service; plug-ins reach the shared instance
		/// instead of constructing their own.
		/// </summary>
		internal FileServices() {}
		#region Service implementation members		
		/// <summary>
		/// The service is registered and looked up under this name, so renaming it breaks every
		/// lookup by "Files".
		/// </summary>
		protected internal override string Name { get { return "Files"; } }
		#endregion
		/// <summary>
		/// Returns null for a null window and also when the lookup throws; the exception is logged,
		/// not rethrown, so callers must handle null.
		/// </summary>
		private Document GetDocumentFromWindow(EnvDTE.Window window) {
			if (window == null)
				return null;
			try {
				return SolriNex.Documents.Find(window.Document);
			}
			catch (Exception ex) {
				Log.SendException("Exception raised while retrieving EnvDTE.Document from an EnvDTE.Window", ex);
				return null;
			}
		}
		/// <summary>
		/// Returns the index of the specified fileName, or -1 if not found.
		/// </summary>
		/// <param name="fileName">The fully qualified file name for which to return an index.</param>
		/// <returns>The requested index (0-based) or -1.</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public int GetIndex(string fileName) {
			return FileIndexServices.IndexOf(fileName);
		}		
		/// <summary>
		/// Returns the index associated to the active document, or -1 if none exists.
		/// </summary>
		/// <returns>The requested index (0-based) or -1.</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public int GetIndex() {
			// When no document is active, Active yields an empty string, which is passed on to the
			// index lookup as is.
			return GetIndex(Active);
		}
		/// <summary>
		/// Brings document at specified index into focus.
		/// </summary>
		/// <param name="fileIndex">The fileIndex (0-based) to bring into focus.</param>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void Activate(int fileIndex) {
			Activate(FileIndexServices.GetFileAt(fileIndex));
		}
		/// <summary>
		/// Brings specified document into view, loading if necessary.
		/// </summary>
		/// <param name="fileName">The fully qualified file name to bring into focus.</param>
		public Document Activate(string fileName){
			// Parameter validation
			if (fileName == null)
				throw new ArgumentNullException("fileName");
			if (fileName.Length == 0)
				throw new ArgumentException("fileName cannot be empty.", "fileName");

			// Check if file is already open
			EnvDTE.Window window = null;
			// An open file may still lack a Document here; in that case the code logs a warning
			// and falls through to opening the file again instead of failing.
			if (IsOpen(fileName)) {
				Document document = SolriNex.Documents.Find(fileName);
				if (document == null)
					Log.SendWarningWithStackTrace("Could not locate Document for specified file, though EnvDTE reports it as open. Attempting to open manually. File: {0}", fileName);
				else {
					// EnvDTE window collections are 1-based, so the loop runs from 1 to Count
					// inclusive.
					for (int i = 1; i <= document.Windows.Count; i++) {
						EnvDTE.Window tryWindow = document.Windows.Item(i);
						// Only a code or HTML code view is accepted, so a designer view of the
						// same file is passed over and the file is reopened in a text view below.
						if (SolriNex.Windows.IsCodeWindow(tryWindow) || SolriNex.Windows.IsHTMLCodeWindow(tryWindow)) {
							window = tryWindow;
							window.Activate();
							break;
						}
					}
				}
			}
			// OpenFile failures are logged and turned into a null return, so callers of Activate
			// see null both for a failed open and for a window with no matching Document.
			try {
				if (window == null)
					window = SolriNex.ApplicationObject.ItemOperations.OpenFile(fileName, "{7651A703-06E5-11D1-8EBD-00A0C90F26EA}");
			}
			catch {
				Log.SendErrorWithStackTrace("SolriNex.ApplicationObject.ItemOperations.OpenFile failed for: {0}", fileName);
				return null;
			}
			return GetDocumentFromWindow(window);
		}
		/// <summary>
		/// Unlike Activate, this looks for HTML or HTML code views, returns nothing, and lets an
		/// OpenFile exception reach the caller.
		/// </summary>
		public void ActivateHtmlView(string fileName) {
			if (fileName == null)
				throw new ArgumentNullException("fileName");
			if (fileName == "")
				throw new ArgumentException("fileName cannot be empty.", "fileName");
			if (IsOpen(fileName)) {
				Document document = SolriNex.Documents.Find(fileName);
				if (document == null)
          Log.SendWarning("Could not locate Document for specified file, though EnvDTE reports it as open. Attempting to open manually. File: {0}", fileName);
				else {
          for (int i = 1; i <= document.Windows.Count; i++) {
            EnvDTE.Window window = document.Windows.Item(i);
            if (SolriNex.Windows.IsHTMLWindow(window) || SolriNex.Windows.IsHTMLCodeWindow(window)) {
              window.Activate();
              return;
            }
          }
        }
			}
      // Reached both when the file is not open and when no HTML-capable view was found among its
      // windows.
      SolriNex.ApplicationObject.ItemOperations.OpenFile(fileName, "{7651A703-06E5-11D1-8EBD-00A0C90F26EA}");
		}
		/// <summary>
		/// Determines whether specified file is currently open in the IDE.
		/// </summary>
		/// <param name="fileName">The fully qualified file name to check.</param>
		/// <returns><c>true</c> if file is currently open in the IDE; <c>false</c> otherwise.</returns>
		public bool IsOpen(string fileName) {
			if (fileName == null)
				throw new ArgumentNullException("fileName");
			if (fileName == "")
				throw new ArgumentException("fileName cannot be empty.", "fileName");
			try {
				// The all-F view kind asks whether the file is open in any view at all; an
				// exception is logged and reported as not open.
				return SolriNex.ApplicationObject.get_IsOpenFile("{FFFFFFFF-FFFF-FFFF-FFFF-FFFFFFFFFFFF}", fileName);
			}
			catch {
				Log.SendErrorWithStackTrace("SolriNex.ApplicationObject.IsOpenFile failed for: " + fileName);
			}
			return false;
		}
		/// <summary>
		/// Determines whether specified file is currently open in the IDE in the specified view type (ExtID_Html, ExtID_Designer, ExtID_RESX, etc).
		/// </summary>
		/// <param name="fileName">The fully qualified file name to check.</param>
		/// <param name="viewKind">The view type (ExtID_Html, ExtID_Designer, ExtID_RESX, etc)</param>
		/// <returns><c>true</c> if file is currently open in the IDE; <c>false</c> otherwise.</returns>
		public bool IsOpen(string fileName, string viewKind) {
			if (fileName == null)
				throw new ArgumentNullException("fileName");
			if (viewKind == null)
				throw new ArgumentNullException("viewKind");
			if (fileName == "")
				throw new ArgumentException("fileName cannot be empty.", "fileName");
			if (viewKind == "")
				throw new ArgumentException("viewKind cannot be empty.", "viewKind");
			// No try/catch here, so an automation failure propagates to the caller instead of
			// returning false.
			return SolriNex.ApplicationObject.get_IsOpenFile(viewKind, fileName);
		}
		/// <summary>
		/// Returns a string array containing the contents of the specified text file.
		/// </summary>
		/// <param name="fileName">The fileName to read.</param>
		/// <param name="encoding">The encoding applied to text files.</param>
		public string[] ReadTextFile(string fileName, Encoding encoding) {
			if (fileName == null)
				throw new ArgumentNullException("fileName");
			if (fileName.Length == 0)
				throw new ArgumentException("Argument is empty.", "fileName");
			// The read permission is demanded before the existence check, so a caller without
			// access gets a security exception rather than learning whether the file exists.
			new FileIOPermission(FileIOPermissionAccess.Read, fileName).Demand();
			if (!File.Exists(fileName))
				throw new System.IO.FileNotFoundException("File does not exist.", fileName);
			// Lines go into a buffer that starts at 256 entries and doubles when full; for
			// example, 600 lines grow it 256 to 512 to 1024, and the result is then trimmed to
			// exactly 600.
			string[] lines = new string[256];

			int i = 0; // LineNumber
			using (StreamReader reader = new StreamReader(fileName, encoding)) {
				string s;
				while((s = reader.ReadLine()) != null) {
					if (i == lines.Length) {
						string[] temp = new string[lines.Length * 2];
						Array.Copy(lines, 0, temp, 0, lines.Length);
						lines = temp;
					}
					lines[i] = s;
					i++;
				}				
				// An empty file yields a zero-length array, never null.
				string[] result = new string[i];
				Array.Copy(lines, 0, result, 0, result.Length);
				return result;
			}
		}
			
		/// <summary>
		/// Returns a string array containing the contents of the specified text file using default encoding.
		/// </summary>
		/// <param name="fileName">The fileName to read.</param>
		public StringCollection ReadTextFile(string fileName) {
			if (fileName == null)
				throw new ArgumentNullException("fileName");
			if (fileName == "")
				throw new ArgumentException("fileName cannot be empty.", "fileName");
			if (!File.Exists(fileName))
				throw new System.IO.FileNotFoundException("fileName does not exist.", fileName);
			StringCollection lines = new StringCollection();
			// Uses the StreamReader default encoding with byte order mark detection, unlike the
			// overload that takes an encoding; there is no permission demand on this path.
			using (StreamReader reader = new StreamReader(fileName)) {
				string s;
				while((s = reader.ReadLine()) != null)
					lines.Add(s);
			}						
			return lines;
		}
		/// <summary>
		/// Saves the string lines in 'text' to the specified fileName.
		/// </summary>
		/// <param name="fileName">The FileName.</param>
		/// <param name="text">The text lines.</param>
		public void WriteTextFile(string fileName, StringCollection text) {			
			// Parameter validation
			if (fileName == null)
				throw new ArgumentNullException("fileName");
			if (text == null)
				throw new ArgumentNullException("text");
			if (fileName == "")
				throw new ArgumentException("fileName cannot be empty.", "fileName");
			// StreamWriter with only a path overwrites an existing file and writes UTF-8 without a
			// byte order mark; every line, including the last, ends with a newline.
			using (StreamWriter writer = new StreamWriter(fileName)) {
			for (int i = 0; i < text.Count; i++)
				writer.WriteLine(text[i]);
				writer.Flush();
			}
		}
		/// <summary>
		/// Saves a string array's lines to the specified FileName with the default encoding.
		/// </summary>
		/// <param name="fileName">The fileName.</param>
		/// <param name="text">The text lines.</param>
		public void WriteTextFile(string fileName, string[] text) {
			// Parameter validation
			if (fileName == null)
				throw new ArgumentNullException("fileName");
			if (text == null)
				throw new ArgumentNullException("text");
			if (fileName == "")
				throw new ArgumentException("fileName cannot be empty.", "fileName");
			using (StreamWriter writer = new StreamWriter(fileName)) {
				for (int i = 0; i < text.Length; i++)
					writer.WriteLine(text[i]);
				writer.Flush();
			}
		}
		/// <summary>
		/// Saves a string array's lines to the specified FileName with the specified encoding.
		/// </summary>
		/// <param name="fileName">The fileName.</param>
		/// <param name="text">The text lines.</param>
		/// <param name="encoding">The encoding.</param>
		public void WriteTextFile(string fileName, string[] text, Encoding encoding) {
			// Parameter validation
			if (fileName == null)
				throw new ArgumentNullException("fileName");
			if (fileName.Length == 0)
				throw new ArgumentException("Argument is empty.", "fileName");
			if (text == null)
				throw new ArgumentNullException("text");
			// The write permission is demanded before the file is opened, so nothing is truncated
			// when the caller lacks access.
			new FileIOPermission(FileIOPermissionAccess.Write, fileName).Demand();
			// The false argument means an existing file is truncated, not appended to.
			using (StreamWriter writer = new StreamWriter(fileName, /* append */ false, encoding)) {
				for (int i = 0; i < text.Length; i++)
					writer.WriteLine(text[i]);
				writer.Flush();
			}
		}
		/// <summary>
		/// Returns null when no solution is active or the file is not part of it.
		/// </summary>
		private SourceFile GetFileNode(string fileName) {
			SolutionElement solution = SolriNex.Source.ActiveSolution;
			if (solution == null)
				return null;
			return solution.FindSourceFile(fileName);
		}
		/// <summary>
		/// Replaces specified ranges in the specified file with the contents of text.
		/// </summary>
		public FileSourceRangeCollection ChangeFile(string fileName, SourceRangeCollection ranges, string text) {
			// Throws NullReferenceException when ranges is null, since ToArray is called before
			// any check.
			return ChangeFile(fileName, ranges.ToArray(), text);
		}
		/// <summary>
		/// Replaces specified ranges in the specified file with the contents of text.
		/// </summary>
		public FileSourceRangeCollection ChangeFile(string fileName, SourceRange[] ranges, string text) {
			SourceFile fileNode = GetFileNode(fileName);
			// A file outside the active solution is silently skipped and an empty collection is
			// returned, not an exception.
			if (fileNode == null)
				return new FileSourceRangeCollection();
			return ChangeFile(fileNode, ranges, text);
		}
		/// <summary>
		/// Replaces specified ranges in the specified file with the contents of text.
		/// </summary>
		public FileSourceRangeCollection ChangeFile(SourceFile fileNode, SourceRangeCollection ranges, string text) {
			return ChangeFile(fileNode, ranges.ToArray(), text);
		}
		/// <summary>
		/// Replaces specified ranges in the specified file with the contents of text. The changes are applied to the physical file immediately.
		/// </summary>
		/// <param name="fileName"></param>
		/// <param name="changes"></param>
		public FileSourceRangeCollection ChangeFile(string fileName, FileChangeCollection changes) {
		  return FileChangeExecutor.ChangeFile(fileName, changes);
		}
		/// <summary>
		/// Replaces specified ranges in the specified file with the contents of text. The changes are applied to the physical file immediately.
		/// </summary>
		/// <param name="fileNode"></param>
		/// <param name="changes"></param>
		public FileSourceRangeCollection ChangeFile(SourceFile fileNode, FileChangeCollection changes) {
			// Only the node's Name is passed on, so a null fileNode throws here, unlike the
			// overload that takes ranges and text.
			return FileChangeExecutor.ChangeFile(fileNode.Name, changes);
		}
		/// <summary>
		/// Replaces specified ranges in the specified file with the contents of text.
		/// </summary>
		public FileSourceRangeCollection ChangeFile(SourceFile fileNode, SourceRange[] ranges, string text) {
			// A null node returns an empty collection, matching the behavior of the file-name
			// overload.
			if (fileNode == null)
				return new FileSourceRangeCollection();
			FileChangeCollection changes = FileChangeCollection.CreateInstance(fileNode, ranges, text);
			return ChangeFile(fileNode, changes);
		}
		/// <summary>
		/// Applies the specified file changes.
		/// </summary>
		/// <param name="changes">A collection of fileChanges.</param>
		public FileSourceRangeCollection ApplyChanges(FileChangeCollection changes) {
			return FileChangeExecutor.ApplyChanges(changes);
		}
		/// <summary>
		/// Applies the specified file changes, with an optional single undo unit.
		/// </summary>
		/// <param name="changes">A collection of fileChanges.</param>
		/// <param name="withUndo">True if a single undo unit is applied.</param>
		public FileSourceRangeCollection ApplyChanges(FileChangeCollection changes, bool withUndo) {
			return FileChangeExecutor.ApplyChanges(changes, withUndo);
		}
		/// <summary>
		/// Applies the specified file changes with a custom processor.
		/// </summary>
		/// <param name="changes">A collection of fileChanges.</param>
		/// <param name="withUndo">True if a single undo unit is applied.</param>
		/// <param name="processor">A FileChangeProcessor.</param>
		public FileSourceRangeCollection ApplyChanges(FileChangeCollection changes, bool withUndo, FileChangeProcessor processor) {
			return FileChangeExecutor.ApplyChanges(changes, withUndo, processor);
		}
		/// <summary>
		/// Applies the specified file changes, with an optional single undo unit and an optional undo unit description.
		/// </summary>
		/// <param name="changes">A collection of fileChanges.</param>
		/// <param name="description">The description of the one single undo unit.</param>
		/// <param name="withUndo">True if a single undo unit is applied.</param>
		public FileSourceRangeCollection ApplyChanges(FileChangeCollection changes, string description, bool withUndo) {
			return FileChangeExecutor.ApplyChanges(changes, description, withUndo);
		}
		/// <summary>
		/// Applies the specified file changes, with an optional undo unit and a flag to specify auto-formatting.
		/// </summary>
		/// <param name="changes">A collection of fileChanges.</param>
		/// <param name="withFormat">True if a safe auto-format is attempted after the changes are applied.</param>
		/// <param name="withMultiLinks">True if multiple undo units are added. The first unit will have links to all other units.</param>
		public FileSourceRangeCollection ApplyChanges(FileChangeCollection changes, bool withFormat, bool withMultiLinks) {
			return FileChangeExecutor.ApplyChanges(changes, withFormat, withMultiLinks);
		}
		/// <summary>
		/// Gets the fully qualified path to the active file.
		/// </summary>
		public string Active {
			get { 
				Document document = SolriNex.Documents.Active;
				if (document != null)
					return document.FullName;
				// With no active document this returns an empty string, never null.
				return string.Empty;
			}
		}
	}
	/// <summary>
	/// Provides access to any constants used during the execution of the service.
	/// </summary>
	public sealed class GlobalConstants : Service{
		/// <summary>
		/// These guillemets delimit text commands; changing them changes what existing templates
		/// are parsed as.
		/// </summary>
		public readonly char TextCommandBegin	= '«';
		public readonly char TextCommandEnd	= '»';
		internal GlobalConstants() {}
		#region Service implementation
		/// <summary>
		/// The service is registered under this name.
		/// </summary>
		protected internal override string Name { get { return "Constants";}}
		#endregion
	}			
}
