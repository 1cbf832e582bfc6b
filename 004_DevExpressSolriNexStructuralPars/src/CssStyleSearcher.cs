/*
 * Decides whether an HTML id or class attribute refers to a given CSS selector. CheckElement first
 * compares the attribute value with the selector's hash or class name. When the selector also
 * names an element, the attribute's parent tag must have that name. The match is accepted only if
 * the selector is in the same file as the attribute, or in a style sheet included by the
 * attribute's ASP file or by any master page in its chain.
 */
using System;
using System.Collections.Specialized;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	public class CssStyleSearcher : SimpleSearcher {
		public CssStyleSearcher(ISourceTreeResolver resolver)
			: base(resolver) {
		}
		/// <summary>
		/// Returns an empty string rather than null when the element or its first file is missing,
		/// or that file is not a SourceFile. Callers can pass the result straight to
		/// IsEqualFilePaths, which rejects empty paths.
		/// </summary>
		private string GetElementFilePath(IElement element) {
			if(element == null) {
				return string.Empty;
			}
			SourceFile file = element.FirstFile as SourceFile;
			if(file == null) {
				return string.Empty;
			}
			return file.FilePath;
		}
		/// <summary>
		/// Walks from the file up through its master pages, collecting each ASP file once; the
		/// Contains check ends the walk if the chain leads back to a file already seen. Returns
		/// null only when the starting file is not an ASP file. Otherwise it returns a collection,
		/// possibly empty, of the included style-sheet paths of every file in the chain, with blank
		/// paths dropped.
		/// </summary>
		private StringCollection GetIncludedStyleSheetFiles(ISourceFile file) {
			IAspSourceFile aspFile = file as IAspSourceFile;
			if(aspFile == null) {
				return null;
			}
			List<IAspSourceFile> files = new List<IAspSourceFile>();
			while(aspFile != null && !files.Contains(aspFile)) {
				files.Add(aspFile);
				file = LiteModelUtils.GetMasterPageFile(file);
				if(file == null) {
					aspFile = null;
					continue;
				}
				aspFile = file as IAspSourceFile;
			}
			StringCollection result = new StringCollection();
			foreach(IAspSourceFile targetFile in files) {
				if(targetFile != null && targetFile.IncludedStyleSheetFiles != null) {
					foreach(string filePath in targetFile.IncludedStyleSheetFiles) {
						if(!string.IsNullOrEmpty(filePath)) {
							result.Add(filePath);
						}
					}
				}
			}
			return result;
		}
		/// <summary>
		/// Compares case-insensitively, so "Site.css" matches "site.css". A null or empty path
		/// never matches anything, not even another empty path.
		/// </summary>
		private bool IsEqualFilePaths(string firstFilePath, string secondFilePath) {
			if(string.IsNullOrEmpty(firstFilePath) || string.IsNullOrEmpty(secondFilePath)) {
				return false;
			}
			return string.Compare(firstFilePath, secondFilePath, true) == 0;
		}
		/// <summary>
		/// An id attribute must equal the selector's hash name exactly. A class attribute may hold
		/// several class names, so the value "a b" matches a selector whose class name is "b". Any
		/// other kind of attribute returns false.
		/// </summary>
		private bool IsCorrectAttributeValue(IHtmlAttribute attribute, string attributeValue, ICssSelector selector) {
			if(attribute == null || selector == null || string.IsNullOrEmpty(attributeValue)) {
				return false;
			}
			if(LiteModelUtils.IsIdHtmlAttribute(attribute)) {
				return attributeValue == LiteModelUtils.GetCssHashSelectorName(selector);
			}
			if(LiteModelUtils.IsCssClassHtmlAttribute(attribute)) {
				string[] attributeValues = LiteModelUtils.GetCssClassNamesFromAttributeValue(attributeValue);
				string selectorValue = LiteModelUtils.GetCssClassSelectorName(selector);
				if(string.IsNullOrEmpty(selectorValue) || attributeValues == null || attributeValues.Length == 0) {
					return false;
				}
				foreach(string value in attributeValues) {
					if(value == selectorValue) {
						return true;
					}
				}
			}
			return false;
		}
		protected override bool CheckElement(IElement element, IElement declaration) {
			if(element == null || declaration == null) {
				return false;
			}
			IHtmlAttribute attribute = element as IHtmlAttribute;
			ICssSelector selector = declaration as ICssSelector;
			if(attribute == null || selector == null) {
				return false;
			}
			string attributeValue = attribute.Value;
			if(string.IsNullOrEmpty(attributeValue)) {
				return false;
			}
			if(!IsCorrectAttributeValue(attribute, attributeValue, selector)) {
				return false;
			}
			// A non-empty element name in the selector further requires the HTML element that owns
			// the attribute to have exactly that name.
			string selectorName = LiteModelUtils.GetCssNameSelectorName(selector);
			if(!string.IsNullOrEmpty(selectorName)) {
				IHtmlElement parent = attribute.Parent as IHtmlElement;
				if(parent == null || parent.Name != selectorName) {
					return false;
				}
			}
			string selectorPath = GetElementFilePath(selector);
			string elementPath = GetElementFilePath(attribute);
			if(IsEqualFilePaths(selectorPath, elementPath)) {
				return true;
			}
			else {
				// The selector is in another file, so it still applies if that file is one of the
				// style sheets included by the page or its master pages.
				ISourceFile sourceFile = attribute.FirstFile;
				if(sourceFile == null) {
					return false;
				}
				StringCollection includedFiles = GetIncludedStyleSheetFiles(sourceFile);
				if(includedFiles == null) {
					return false;
				}
				foreach(string path in includedFiles) {
					if(IsEqualFilePaths(selectorPath, path)) {
						return true;
					}
				}
			}
			return false;
		}
		public override bool Supports(IElement declaration) {
			return declaration is ICssSelector;
		}
	}
}
