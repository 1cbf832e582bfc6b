/*
 * Stands in for a text command whose implementation has not been loaded yet. Event dispatch,
 * Parameters and ParticipatingInExpansion forward to an inner command, which the first such access
 * demand-loads by CommandName. TextCommandServices.Register supplies that inner command through
 * RegisterTextCommand when a command with the proxy's name is registered. CommandName,
 * Description, Visible and GetString are not forwarded and come from the proxy itself.
 */
using System.ComponentModel;
using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.Core
{
	[ToolboxItem(false)]
	public class TextCommandProxy : TextCommand
	{
		private TextCommand _InternalTextCommand = null;
	
		public TextCommandProxy()
			: base()
		{
		}
		public TextCommandProxy(string args)
			: base(args)
		{
		}
		public override void OnExecute(ExecuteTextCommandEventArgs ea)
		{
			InternalTextCommand.OnExecute(ea);
		}
		public override void OnBeforeExpand(BeforeTextExpansionEventArgs ea)
		{
			InternalTextCommand.OnBeforeExpand(ea);
		}
		public override void OnAfterExpand(AfterTextExpansionEventArgs ea)
		{
			InternalTextCommand.OnAfterExpand(ea);
		}
		[Localizable(true)]
		[Category("SolriNex")]
		[Description("Parameters for this text command.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public override ParameterCollection Parameters
		{
			get { return InternalTextCommand.Parameters; }
		}
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override bool ParticipatingInExpansion
		{
			get { return InternalTextCommand.ParticipatingInExpansion; }
			set { InternalTextCommand.ParticipatingInExpansion = value; }
		}
		/// <summary>
		/// Demand is expected to load whatever registers the concrete command; if the inner command
		/// is still unset afterwards, the access fails with DemandLoadException.
		/// </summary>
		private void DemandConcreteTextCommand()
		{
			SolriNex.LoaderEngine.Demand(DemandType.TextCommand, this.CommandName);
			if (_InternalTextCommand == null)
				throw new DemandLoadException(string.Format("Demand-loaded TextCommand '{0}' not set on package load.", CommandName));
		}
		private TextCommand InternalTextCommand
		{
			get
			{
				if (_InternalTextCommand == null)
					DemandConcreteTextCommand();
				return _InternalTextCommand;
			}
		}
		public void RegisterTextCommand(TextCommand textCommand)
		{
			_InternalTextCommand = textCommand;
		}
	}
}
