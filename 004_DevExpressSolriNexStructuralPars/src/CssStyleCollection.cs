using System;
using System.Collections.Generic;
using System.Collections.Specialized;
namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The CSS style rules of a project's files, kept by file, so that the .class and #id selectors a
	/// markup file sees (its own styles and those of the style sheets it includes) are found by name.
	/// </summary>
	public class CssStyleCollection {
		readonly Dictionary<string, List<ICssStyleRule>> _RulesByFile = new Dictionary<string, List<ICssStyleRule>>(StringComparer.OrdinalIgnoreCase);

		static string GetFilePath(ISourceFile file) {
			if (file == null)
				return null;
			SourceFile sourceFile = file as SourceFile;
			return sourceFile != null ? sourceFile.FilePath : file.Name;
		}
		public void Add(ICssStyleRule rule) {
			if (rule == null)
				return;
			string path = GetFilePath(rule.FirstFile) ?? string.Empty;
			List<ICssStyleRule> rules;
			if (!_RulesByFile.TryGetValue(path, out rules)) {
				rules = new List<ICssStyleRule>();
				_RulesByFile.Add(path, rules);
			}
			rules.Add(rule);
		}
		/// <summary>
		/// Drops the rules of the file (it is parsed again or leaves the project).
		/// </summary>
		public void Remove(SourceFile file) {
			string path = GetFilePath(file);
			if (path != null)
				_RulesByFile.Remove(path);
		}
		public void Clear() {
			_RulesByFile.Clear();
		}
		public int Count {
			get {
				int count = 0;
				foreach (List<ICssStyleRule> rules in _RulesByFile.Values)
					count += rules.Count;
				return count;
			}
		}
		IEnumerable<ICssStyleRule> GetVisibleRules(ISourceFile file) {
			List<string> paths = new List<string>();
			paths.Add(GetFilePath(file) ?? string.Empty);
			IAspSourceFile aspFile = file as IAspSourceFile;
			StringCollection included = aspFile != null ? aspFile.IncludedStyleSheetFiles : null;
			if (included != null)
				foreach (string path in included)
					if (!string.IsNullOrEmpty(path) && !paths.Contains(path))
						paths.Add(path);
			foreach (string path in paths) {
				List<ICssStyleRule> rules;
				if (_RulesByFile.TryGetValue(path, out rules))
					foreach (ICssStyleRule rule in rules.ToArray())
						yield return rule;
			}
		}
		static string GetSelectorName(ICssSelector selector, CssStyleFindingMode mode) {
			return mode == CssStyleFindingMode.ById ? LiteModelUtils.GetCssHashSelectorName(selector) : LiteModelUtils.GetCssClassSelectorName(selector);
		}
		static bool AncestorIsNamed(ICssSelector selector, string ancestorName) {
			for (ICssSelector ancestor = selector.Parent as ICssSelector; ancestor != null; ancestor = ancestor.Parent as ICssSelector) {
				string name = ancestor.Name;
				if (name != null && name.TrimStart('.', '#') == ancestorName)
					return true;
			}
			return false;
		}
		static void CollectMatches(ICssSelector selector, string styleName, string ancestorName, CssStyleFindingMode mode, IElementCollection result) {
			for (; selector != null; selector = selector.ChildSelector)
				if (GetSelectorName(selector, mode) == styleName && (ancestorName == null || AncestorIsNamed(selector, ancestorName)))
					result.Add(selector);
		}
		/// <summary>
		/// The selectors naming the style (a class name or an id, as the mode says) among the rules
		/// the file sees; empty when none does.
		/// </summary>
		public IElementCollection FindStyles(ISourceFile file, string styleName, CssStyleFindingMode mode) {
			return FindStyles(file, styleName, null, mode);
		}
		/// <summary>
		/// As FindStyles, keeping the selectors written after an ancestor selector of the given
		/// name (div .name for the ancestor div).
		/// </summary>
		public IElementCollection FindStyles(ISourceFile file, string styleName, string ancestorName, CssStyleFindingMode mode) {
			IElementCollection result = new IElementCollection();
			if (string.IsNullOrEmpty(styleName))
				return result;
			foreach (ICssStyleRule rule in GetVisibleRules(file)) {
				ICssSelectorCollection selectors = rule.Selectors;
				if (selectors == null)
					continue;
				for (int i = 0; i < selectors.Count; i++)
					CollectMatches(selectors[i], styleName, ancestorName, mode, result);
			}
			return result;
		}
	}
}
