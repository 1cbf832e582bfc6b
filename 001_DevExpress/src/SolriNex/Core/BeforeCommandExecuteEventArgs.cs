namespace DevExpress.SolriNex.Core
{
	using System;

	/// <summary>
	/// An EventArgs class containing information about the SolriNex.Commands.BeforeCommandExecute event.
	/// Contains information about a given SolriNex or Visual Studio command. You have to setup an EventHandler
	/// in your AddIn's RegisterCustomizations method to handle this event, which gets fired before every
	/// SolriNex or Visual Studio command.
	/// </summary>
	[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
	public class BeforeCommandExecuteEventArgs : CommandExecutingEventArgs
	{
		/// <summary>
		/// Adds nothing to CommandExecutingEventArgs; it exists so handlers of the before-execute
		/// event get their own args type.
		/// </summary>
		internal BeforeCommandExecuteEventArgs(string commandGroup, int commandID, object customIn,
			object customOut, bool cancelDefault) : base(commandGroup, commandID, customIn, customOut, cancelDefault)
		{ }
	}
}
