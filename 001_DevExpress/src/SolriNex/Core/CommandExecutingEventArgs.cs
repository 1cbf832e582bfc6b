namespace DevExpress.SolriNex.Core
{
	public class CommandExecutingEventArgs : CommandEventArgs
	{
		#region Private variables
		private bool _CancelDefault;
		private bool _CancelEvent;
		#endregion
		/// <summary>
		/// CancelEvent always starts false, whatever cancelDefault is passed in.
		/// </summary>
		internal CommandExecutingEventArgs(string commandGroup, int commandID, object customIn, object customOut, bool cancelDefault) :
			base(commandGroup, commandID, customIn, customOut)
		{
			_CancelDefault = cancelDefault;
			_CancelEvent = false;
		}
		/// <summary>
		/// Only the default handling is skipped when set; CancelEvent goes further and stops the
		/// command itself.
		/// </summary>
		public bool CancelDefault
		{
			get { return _CancelDefault; }
			set { _CancelDefault = value; }
		}
		/// <summary>
		/// If true, this command will not execute, nor will the default implementation of the command attempted.
		/// </summary>
		public bool CancelEvent
		{
			get { return _CancelEvent; }
			set { _CancelEvent = value; }
		}
	}
}
