namespace DevExpress.SolriNex.StructuralParser
{
	#region Using directives

	using System;

	#endregion Using directives

	/// <summary>
	/// Performs searching occurences between macros defined in pre-processor directives and
	/// denoted entities in the source code.
	/// <para/> This searcher is exceptional and may perform only identifiers matching between macro definitions and reference to them in the source code.
	/// </summary>
	public class PreprocessorDirectiveSearcher : SearcherBase
	{
		#region Inner types

		#endregion Inner types

		#region Fields

		#endregion Fields

		#region Construction
		/// <summary>
		/// Initializes a new instance of the <see cref="PreprocessorDirectiveSearcher"/> class with specified source tree resolver.
		/// </summary>
		/// <param name="resolver">A source tree resolver which will be used by searcher during search process.</param>
		public PreprocessorDirectiveSearcher(ISourceTreeResolver resolver)
			: base (resolver)
		{
		}
		#endregion Construction

		#region Properties

		#endregion Properties

		#region Methods

		#region Private
		/// <summary>
		/// File paths are compared without regard to case, and the name ranges must be equal, so a
		/// macro is identified by where it is defined.
		/// </summary>
		bool IsSameMacroInfo(string path, SourceRange nameRange, MacroInfo dst)
		{
			return string.Compare(dst.MacroDefinitionFilePath, path, true) == 0 && dst.MacroDefinitionNameRange == nameRange;
		}
		/// <summary>
		/// When filtering by range is off, every use in the file is collected; otherwise only uses
		/// inside the scope range.
		/// </summary>
		void GetMacroRanges(IElementCollection references, string path, SourceRange nameRange, string name, SourceFile fileNode, SourceRange scopeRange, bool filterByRange)
		{
			if (references == null || path == null || nameRange.IsEmpty || fileNode == null)
				return;

			MacroInfoCollection macros = fileNode.MacroRanges;
			foreach (MacroInfo macro in macros.Values)
			{
				if (IsSameMacroInfo(path, nameRange, macro))
				{
					if (!filterByRange || scopeRange.Contains(macro.MacroNameRange))
					{
						// Synthetic reference nodes are created because macro uses are not part of
						// the parsed tree; each is parented to its file so its location can be
						// found.
						ElementReferenceExpression exp = new ElementReferenceExpression(name, macro.MacroNameRange);
						exp.SetParent(fileNode);
						references.Add(exp);
					}
				}
			}
		}
		void CollectFilesFromProject(LiteSourceFileCollection files, IProjectElement proj)
		{
			if (files == null || proj == null)
				return;
			ProjectElement prjImplementation = proj as ProjectElement;
			if (prjImplementation == null)
				return;

			int fileCount = prjImplementation.AllFilesCount;

			for (int i = 0; i < fileCount; i++)
			{
				SourceFile implFile = prjImplementation.AllFiles[i] as SourceFile;
				if (implFile != null)
					files.Add(implFile);
			}
		}
		ISourceFileCollection GetFilesFromProject(IProjectElement proj)
		{
			if (proj == null)
				return null;

			LiteSourceFileCollection files = new LiteSourceFileCollection();
			CollectFilesFromProject(files, proj);
			return files;
		}
		ISourceFileCollection GetFilesFromSolution(ISolutionElement s)
		{
			if (s == null)
				return null;

			LiteSourceFileCollection files = new LiteSourceFileCollection();
			foreach (IProjectElement proj in s.Projects)
				CollectFilesFromProject(files, proj);
			return files;
		}
		ISourceFileCollection GetFilesForElement(IElement e)
		{
			if (e == null)
				return null;

			if (e is ISolutionElement)
				return GetFilesFromSolution((ISolutionElement)e);
			if (e is IProjectElement)
				return GetFilesFromProject((IProjectElement)e);
			if (e is ISourceFile)
				return new LiteSourceFileCollection() { (ISourceFile)e };

			// For other elements, the files are taken from the element itself.
			return e.Files;
		}
		void GetMacroRanges(IElementCollection references, IElement scope, PreprocessorDirective directive)
		{
			ISourceFileCollection files = GetFilesForElement(scope);
			if (files == null || files.Count == 0)
				return;

			// Only narrower scopes have ranges. Solutions, projects and files cover whole files,
			// so no range filter applies to them.
			bool rangeValid = !(scope is ISolutionElement) && !(scope is IProjectElement) && !(scope is ISourceFile);

			for (int i = 0; i < files.Count; i++)
			{
				SourceFile file = files[i] as SourceFile;
				if (file != null)
				{
					SourceRange range = SourceRange.Empty;
					if (rangeValid)
						range = (SourceRange)scope.Ranges[i];

					// The directive's own file path is used because uses in every file refer back
					// to the definition's location.
					GetMacroRanges(references, 
					 directive.FileNode.Name/*and not file.FileName*/,
					directive.NameRange, directive.Name, file, range, rangeValid);
				}
			}
		}
		#endregion Private

		#region Protected
		/// <summary>
		/// Determines whether the searcher finds matching between references and target reference element.
		/// <para/> Although base method signature prescribes to return <code>true</code> normally
		/// any attempt to call this method will always return<code>false</code> value.
		/// </summary>
		/// <param name="element">An element which is a candidate for relation with declaration.</param>
		/// <param name="declaration">An element representing declaration.</param>
		/// <returns>True if searcher finds occurence between reference and declaration otherwise always false for this instance of class searcher.</returns>
		protected override bool CheckElement(IElement element, IElement declaration)
		{
			// Macro references are produced directly, without checking candidates one by one.
			return false;
		}
		#endregion Protected

		#region Public Overridden
		/// <summary>
		/// Determines whether the searcher supports a declaration.
		/// </summary>
		/// <param name="declaration">An element representing member declaration which should be supported.</param>
		/// <returns>True if searcher supports the declaration otherwise false.</returns>
		public override bool Supports(IElement declaration)
		{
			return declaration is PreprocessorDirective;
		}

		/// <summary>
		/// Overridden so that macro uses are gathered from each file's macro table instead of
		/// walking elements; unsupported declarations or a null scope list give an empty list.
		/// </summary>
		protected override IElementCollection PerformFar(IElementCollection scopes, IElement declaration, int count)
		{
			IElementCollection references = new IElementCollection();
			if (!Supports(declaration))
				return references;
			PreprocessorDirective directive = declaration as PreprocessorDirective;
			if (scopes == null || directive == null)
				return references;

			for (int i = 0; i < scopes.Count; i++)
				GetMacroRanges(references, scopes[i], directive);
			return references;						
		}
		#endregion Public Overridden

		#endregion Methods
	}
}
