/*
 * Apply arguments that can carry their own SmartTagContext; a null context, as the one-argument
 * constructor passes, sends every context read to the global smart-tag context. IsNestedProvider
 * is a plain flag stored for callers.
 */
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.Refactor.Core;
using System.ComponentModel;

namespace DevExpress.SolriNex.Core
{
	public class ApplyContentEventArgs : ApplyRefactoringEventArgs
	{
		private bool _IsNestedProvider;
		#region Ctor
		public ApplyContentEventArgs(SubMenuItem selectedSubMenuItem, SmartTagContext context)
			: base(selectedSubMenuItem)
		{
			_Context = context;
		}

		public ApplyContentEventArgs(SubMenuItem selectedSubMenuItem)
			: this(selectedSubMenuItem, null)
		{
		}
		#endregion
		[EditorBrowsableAttribute(EditorBrowsableState.Never)]
		public bool IsNestedProvider
		{
			get { return _IsNestedProvider; }
			set { _IsNestedProvider = value; }
		}
	}
}
