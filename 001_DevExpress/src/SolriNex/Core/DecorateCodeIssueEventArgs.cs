/*
 * Decoration event data for a code issue: the base class carries the document, adornment factory
 * and binding manager, and this class adds the issue.
 */
using DevExpress.ZenmeRix.Adornments;

namespace DevExpress.SolriNex.Core
{
	public class DecorateCodeIssueEventArgs : BaseDecorateEventArgs
	{
		CodeIssue _Issue;

		public DecorateCodeIssueEventArgs(TextDocument document, AdornmentFactory factory, BindingManager bindingManager, CodeIssue issue)
			: base(document, factory, bindingManager)
		{
			_Issue = issue;
		}

		public CodeIssue Issue
		{
			get { return _Issue; }
		}
	}
}
