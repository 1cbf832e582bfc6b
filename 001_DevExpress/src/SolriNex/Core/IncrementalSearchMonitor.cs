using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// Tells whether the editor's incremental search is running: it starts with the incremental
	/// search commands and ends with the next other command or when the view is left.
	/// </summary>
	sealed class IncrementalSearchMonitor : Monitor
	{
		const string STR_IncrementalSearch = "Edit.IncrementalSearch";
		const string STR_ReverseIncrementalSearch = "Edit.ReverseIncrementalSearch";
		bool _Active;

		protected internal override string Name { get { return "IncrementalSearchMonitor"; } }

		protected internal override void InitializeMonitor(InitializeCause cause)
		{
			EventNexus.CommandExecuting += new CommandExecutingEventHandler(ehCommandExecuting);
			EventNexus.TextViewDeactivated += new TextViewHandler(ehTextViewDeactivated);
		}

		protected internal override void FinalizeMonitor(FinalizeCause cause)
		{
			EventNexus.CommandExecuting -= new CommandExecutingEventHandler(ehCommandExecuting);
			EventNexus.TextViewDeactivated -= new TextViewHandler(ehTextViewDeactivated);
			_Active = false;
		}

		void ehCommandExecuting(CommandExecutingEventArgs ea)
		{
			string name = ea.CommandName;
			_Active = name == STR_IncrementalSearch || name == STR_ReverseIncrementalSearch;
		}

		void ehTextViewDeactivated(TextViewEventArgs ea)
		{
			_Active = false;
		}

		public bool Active { get { return _Active; } }
	}
}
