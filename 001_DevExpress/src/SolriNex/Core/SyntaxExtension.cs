using System;
using System.IO;
using System.Drawing;
using System.Security.Permissions;
using DevExpress.ZenmeRix.Controls.Compona.SourceCode;
using DevExpress.ZenmeRix.Controls.Compona.Windows.Forms;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// Use a SyntaxExtension to dynamically alter syntax highlighting on the fly, at run-time.
	/// </summary>
	public class SyntaxExtension
	{
		private string _FileName;
		private Language _Language;

		/// <summary>
		/// Subclasses start with an empty file name, which yields no language until they call
		/// Initialize with a real path.
		/// </summary>
		protected SyntaxExtension()
		{
			Initialize(string.Empty);
		}
		/// <summary>
		/// Applies an external syntax highlighting file to a SyntaxBoxControl or
		/// SyntaxDocument.
		/// </summary>
		/// <param name="fileName">The name of the XML definition file.</param>
		public SyntaxExtension(string fileName)
		{
			if (fileName == null)
				fileName = string.Empty;
			Initialize(fileName);
		}

		/// <summary>
		/// A read permission is demanded before the existence check, so a caller without read
		/// access gets a security exception even when the file is absent. A missing file leaves
		/// Language null, and every AddBlock and ApplyTo call then does nothing.
		/// </summary>
		protected virtual void Initialize(string fileName)
		{
			if (fileName == null)
				throw new ArgumentNullException("fileName");
			_FileName = fileName;
			if (_FileName.Length == 0)
			{
				_Language = null;
				return;
			}
			FileIOPermission permission = new FileIOPermission(FileIOPermissionAccess.Read, _FileName);
			permission.Demand();
			if (File.Exists(_FileName))
			{
				SyntaxLoader loader = new SyntaxLoader();
				_Language = loader.Load(fileName);
			}
			else
				_Language = null;
		}

		///<summary>
		/// Creates a single-line, escaped or unescaped, text block that is applied to all parsed text.
		///</summary>
		/// <param name="start">The start character.</param>
		/// <param name="end">The end character.</param>
		/// <param name="color">The default text color.</param>
		/// <example>extension.AddBlock('"', '"', SystemColors.Text);</example>
		public void AddBlock(char start, char end, Color color)
		{
			AddBlock(start.ToString(), string.Empty, end.ToString(), string.Empty, color);
		}

		///<summary>
		/// Creates a single-line, escaped or unescaped, text block that is applied to all parsed text.
		///</summary>
		/// <param name="start">The start character.</param>
		/// <param name="end">The end sequence.</param>
		/// <param name="color">The default text color.</param>
		/// <example>extension.AddBlock('\'', "--", SystemColors.Text);</example>
		public void AddBlock(char start, string end, Color color)
		{
			AddBlock(start.ToString(), string.Empty, end, string.Empty, color);
		}

		///<summary>
		/// Creates a single-line, escaped or unescaped, text block that is applied to all parsed text.
		///</summary>
		/// <param name="start">The start sequence.</param>
		/// <param name="end">The end character.</param>
		/// <param name="color">The default text color.</param>
		/// <example>extension.AddBlock("/*", '*', SystemColors.Text);</example>
		public void AddBlock(string start, char end, Color color)
		{
			AddBlock(start, string.Empty, end.ToString(), string.Empty, color);
		}

		///<summary>
		/// Creates a single-line, escaped or unescaped, text block that is applied to all parsed text.
		///</summary>
		/// <param name="start">The start sequence.</param>
		/// <param name="end">The end sequence.</param>
		/// <param name="color">The default text color.</param>
		/// <example>extension.AddBlock("&lt;![CDATA[", "]]&gt;", Color.Red);</example>
		public void AddBlock(string start, string end, Color color)
		{
			AddBlock(start, string.Empty, end, string.Empty, color);
		}

		///<summary>
		/// Creates a single-line, escaped or unescaped, text block that is applied to all parsed text.
		///</summary>
		/// <param name="start">The start character.</param>
		/// <param name="startEscape">The start character block escape sequence.</param>
		/// <param name="end">The end character.</param>
		/// <param name="endEscape">The end character block escape sequence</param>
		/// <param name="color">The default text color.</param>
		/// <example>extension.AddBlock('"', "\\", '"', "\\", SystemColors.Text);</example>
		public void AddBlock(char start, string startEscape, char end, string endEscape, Color color)
		{
			AddBlock(start.ToString(), startEscape, end.ToString(), endEscape, color);
		}

		///<summary>
		/// Creates a single-line, escaped or unescaped, text block that is applied to all parsed text.
		///</summary>
		/// <param name="start">The start character.</param>
		/// <param name="startEscape">The start character block escape sequence.</param>
		/// <param name="end">The end sequence.</param>
		/// <param name="endEscape">The end character block escape sequence</param>
		/// <param name="color">The default text color.</param>
		/// <example>extension.AddBlock('"', "\\", "--", "\\", SystemColors.Text);</example>
		public void AddBlock(char start, string startEscape, string end, string endEscape, Color color)
		{
			AddBlock(start.ToString(), startEscape, end, endEscape, color);
		}

		///<summary>
		/// Creates a single-line, escaped or unescaped, text block that is applied to all parsed text.
		///</summary>
		/// <param name="start">The start sequence.</param>
		/// <param name="startEscape">The start character block escape sequence.</param>
		/// <param name="end">The end character.</param>
		/// <param name="endEscape">The end character block escape sequence</param>
		/// <param name="color">The default text color.</param>
		/// <example>extension.AddBlock("&lt;![CDATA[", null, ']', "\\", Color.Red);</example>
		public void AddBlock(string start, string startEscape, char end, string endEscape, Color color)
		{
			AddBlock(start, startEscape, end.ToString(), endEscape, color);
		}

		///<summary>
		/// Creates a single-line, escaped or unescaped, text block that is applied to all parsed text.
		///</summary>
		/// <param name="start">The start sequence.</param>
		/// <param name="startEscape">The start character block escape sequence.</param>
		/// <param name="end">The end sequence.</param>
		/// <param name="endEscape">The end character block escape sequence</param>
		/// <param name="color">The default text color.</param>
		/// <example>extension.AddBlock("&lt;![CDATA[", "\\\\", "]]&gt;", "\\", Color.Red);</example>
		public void AddBlock(string start, string startEscape, string end, string endEscape, Color color)
		{
			// Blocks can only be added once a syntax file has been loaded; without one the call is
			// ignored with no error.
			if (_Language == null)
				return;
			BlockType blockExtension = new BlockType();
			blockExtension.MultiLine = false;
			Scope scope = new Scope();
			Pattern startPattern;
			// A null or empty escape string produces a pattern without an escape, so the block
			// ends at the first end sequence.
			if (startEscape == null || startEscape == string.Empty)
				startPattern = new Pattern(start, false, false, false);
			else
				startPattern = new Pattern(start, false, false, false, startEscape);
			Pattern endPattern;
			if (endEscape == null || endEscape == string.Empty)
				endPattern = new Pattern(end, false, false, false);
			else
				endPattern = new Pattern(end, false, false, false, endEscape);
			scope.Start = startPattern;
			scope.EndPatterns.Add(endPattern);
			blockExtension.ScopePatterns.Add(scope);
			// The same bold style instance is shared by the scope and the block, so changing one
			// afterwards changes both.
			TextStyle style = new TextStyle();
			style.Bold = true;
			style.ForeColor = color;
			scope.Style = style;
			blockExtension.Style = style;
			// The block is added to the loaded language itself, so it only affects documents that
			// have ApplyTo called after this point.
			_Language.MainBlock.ChildBlocks.Add(blockExtension);
		}

		/// <summary>
		/// Applies this extension to the specified document.
		/// </summary>
		/// <param name="doc">The document to which this extension will be applied.</param>
		public void ApplyTo(SyntaxDocument doc)
		{
			if (_Language == null)
				return;
			doc.Parser.Init(_Language);
		}

		///<summary>
		/// Applies this extension to the specified syntax box.
		///</summary>
		/// <param name="control">The box to which this extension will be applied.</param>
		public void ApplyTo(SyntaxBoxControl control)
		{
			ApplyTo(control.Document);
		}

		public string FileName
		{
			get { return _FileName; }
			// Setting the file name reloads the language at once; a null value is treated as an
			// empty name.
			set
			{
				if (value == null)
					value = string.Empty;
				Initialize(value);
			}
		}
		public Language Language
		{
			get { return _Language; }
		}
	}
}
