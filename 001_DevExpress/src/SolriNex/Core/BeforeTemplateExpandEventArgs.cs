/*
 * Gives a before-template-expand handler the document, view, template name, line, the text on
 * either side and the expanded template, and lets it set CancelExpansion to stop the expansion.
 * Every value except CancelExpansion is read-only to the handler and is written only through
 * SetValues or reset by ClearValues. Both of those are public, so one instance can be refilled and
 * reused across events.
 */
namespace DevExpress.SolriNex.Core
{
	using System;

	/// <summary>
	/// Callback arguments for the BeforeTemplateExpand event.
	/// </summary>
	public class BeforeTemplateExpandEventArgs : EventArgs
	{
		#region Private variables
		private TextDocument _TextDocument;
		private TextView _TextView;
		private string _TemplateName;
		private int _Line;
		private string _LeftText;
		private string _RightText;
		private string _ExpandedTemplate;
		private bool _CancelExpansion;
		#endregion

		/// <summary>
		/// Leaves the references null and the strings empty rather than null.
		/// </summary>
		public BeforeTemplateExpandEventArgs()
		{ ClearValues(); }

		public BeforeTemplateExpandEventArgs (TextDocument textDocument, TextView textView, string templateName, int line, string leftText, 
			string rightText, string expandedTemplate)
		{ SetValues(textDocument, textView, templateName, line, leftText, rightText, expandedTemplate); }

		[System.ComponentModel.EditorBrowsable (System.ComponentModel.EditorBrowsableState.Never)]
		public void ClearValues()
		{
			_TextDocument = null;
			_TextView = null;
			_TemplateName = string.Empty;
			_Line = 0;
			_LeftText = string.Empty;
			_RightText = string.Empty;
			_ExpandedTemplate = string.Empty;
			_CancelExpansion = false;
		}

		[System.ComponentModel.EditorBrowsable (System.ComponentModel.EditorBrowsableState.Never)]
		public void SetValues (TextDocument textDocument, TextView textView, string templateName, int line, string leftText, 
			string rightText, string expandedTemplate)
		{
			_TextDocument = textDocument;
			_TextView = textView;
			_TemplateName = templateName;
			_Line = line;
			_LeftText = leftText;
			_RightText = rightText;
			_ExpandedTemplate = expandedTemplate;
			// Cancel is cleared on every refill, so a reused instance never keeps an earlier
			// handler's cancel.
			_CancelExpansion = false;
		}

		public TextDocument TextDocument { get {return _TextDocument;} }
		public TextView TextView { get {return _TextView;} }
		public string TemplateName { get {return _TemplateName;} }
		public int Line { get {return _Line;} }
		public string LeftText { get {return _LeftText;} }
		public string RightText { get {return _RightText;} }
		public string ExpandedTemplate { get {return _ExpandedTemplate;} }
		public bool CancelExpansion
		{
			get { return _CancelExpansion; }
			set { _CancelExpansion = value; }
		}
	}
}
