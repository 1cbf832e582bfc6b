using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A preprocessor directive of the full tree (#define, #if, ...); the macro a #define declares is searched
	/// for through its name and name range.
	/// </summary>
	public class PreprocessorDirective : DocumentElement {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Directive; }
		}
	}
	/// <summary>
	/// A use of a macro in a file: the range of the name where it is used, and the file and name range of the
	/// #define that declares it.
	/// </summary>
	public class MacroInfo {
		public MacroInfo(SourceRange macroNameRange, string macroDefinitionFilePath, SourceRange macroDefinitionNameRange) {
			MacroNameRange = macroNameRange;
			MacroDefinitionFilePath = macroDefinitionFilePath;
			MacroDefinitionNameRange = macroDefinitionNameRange;
		}
		public SourceRange MacroNameRange { get; private set; }
		public string MacroDefinitionFilePath { get; private set; }
		public SourceRange MacroDefinitionNameRange { get; private set; }
	}
	/// <summary>
	/// The macro uses of a file, by the range of each use.
	/// </summary>
	public class MacroInfoCollection : Dictionary<SourceRange, MacroInfo> {
		/// <summary>
		/// True when a macro use takes the whole range.
		/// </summary>
		public bool ContainsFullRange(SourceRange range) {
			foreach(SourceRange use in Keys)
				if(use.Contains(range))
					return true;
			return false;
		}
	}
	/// <summary>
	/// A file that a text search kept, with the positions or lines where the searched names stand.
	/// </summary>
	public class FilteredSourceFile {
		public FilteredSourceFile(SourceFile file, int[] lines) {
			File = file;
			Lines = lines ?? new int[0];
		}
		public SourceFile File { get; private set; }
		public int[] Lines { get; private set; }
	}
}
namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A #region of the full tree; a file's regions hang under a root region.
	/// </summary>
	public class RegionDirective : PreprocessorDirective {
		/// <summary>
		/// The length of the token that closes the region (#endregion, #End Region), which ends the region's
		/// range; the parser that reads the region sets it.
		/// </summary>
		public int EndTokenLength { get; set; }
	}
	/// <summary>
	/// A conditional compiler directive (#if, #else, ...); a file's directives hang under a root directive.
	/// </summary>
	public class CompilerDirective : PreprocessorDirective {
	}
	/// <summary>
	/// #include "file": its name is the file included.
	/// </summary>
	public class IncludeDirective : CompilerDirective {
	}
	/// <summary>
	/// An option directive that stands at the top of a file (Option Strict, #pragma once, ...).
	/// </summary>
	public class OptionDirective : CompilerDirective {
	}
	/// <summary>
	/// An element of the document's own text that is no code: a directive; its lines are those its range takes.
	/// </summary>
	public abstract class DocumentElement : LanguageElement {
		public int EndLine {
			get { return Range.End.Line; }
		}
		public int EndOffset {
			get { return Range.End.Offset; }
		}
	}
	/// <summary>
	/// An ASP.NET page's &lt;%@ Import Namespace="..." %&gt;.
	/// </summary>
	public class AspImportDirective : DocumentElement {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Directive; }
		}
		public string Namespace { get; set; }
	}
	/// <summary>
	/// The strings of a file's text.
	/// </summary>
	public class TextStringCollection : LanguageElementCollectionBase {
		protected override NodeList CreateInstance() {
			return new TextStringCollection();
		}
	}
}
