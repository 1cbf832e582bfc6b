/*
 * Passes a template name to event handlers, which may replace it, set Handled, or set
 * CancelExpansion; both flags start false, and all three values stay writable after construction.
 */
using System;
namespace DevExpress.SolriNex.Core
{
	public class ProcessTemplateExpansionEventArgs : EventArgs
	{
		private string _TemplateName;
		private bool _CancelExpansion;
		private bool _Handled;

		public ProcessTemplateExpansionEventArgs(string templateName)
			: base()
		{
			_TemplateName = templateName;
			_CancelExpansion = false;
			_Handled = false;
		}

		public string TemplateName { get { return _TemplateName; } set { _TemplateName = value; } }
		public bool CancelExpansion { get { return _CancelExpansion; } set { _CancelExpansion = value; } }

		public bool Handled { get { return _Handled; } set { _Handled = value; } }
	}
}
