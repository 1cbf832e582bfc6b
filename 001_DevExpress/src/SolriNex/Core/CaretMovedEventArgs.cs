namespace DevExpress.SolriNex.Core
{
	using System;

	/// <summary>
	/// An EventArgs class containing information about the CaretMoved event.
	/// Contains information about about the caret's former position and new position,
	/// and the reason the caret was moved.
	/// </summary>
	public sealed class CaretMovedEventArgs : EventArgs
	{
		#region Private variables
		private CaretPosition _OldPosition;
		private CaretPosition _NewPosition;
		private CaretMovedReason _Reason;
		#endregion
		internal CaretMovedEventArgs()
		{
			ClearValues();
		}
		/// <summary>
		/// Either position may be null; ToString prints "&lt;null&gt;" for a missing position
		/// rather than throwing.
		/// </summary>
		internal CaretMovedEventArgs(CaretPosition oldPosition, CaretPosition newPosition, CaretMovedReason reason)
		{
			SetValues(oldPosition, newPosition, reason);
		}
		internal void ClearValues()
		{
			_OldPosition = null;
			_NewPosition = null;
			// A cleared instance reports an Unknown reason with no positions, so readers must
			// allow for null positions.
			_Reason = CaretMovedReason.Unknown;
		}
		internal void SetValues(CaretPosition oldPosition, CaretPosition newPosition, CaretMovedReason reason)
		{
			_OldPosition = oldPosition;
			_NewPosition = newPosition;
			_Reason = reason;
		}
		/// <summary>
		/// Returns a formatted string denoting caret movement.
		/// </summary>
		/// <returns>String</returns>
		public override string ToString()
		{
			string oldString;
			if (_OldPosition != null)
				oldString = _OldPosition.ToString();
			else
				oldString = "<null>";
			string newString;
			if (_NewPosition != null)
				newString = _NewPosition.ToString();
			else
				newString = "<null>";
			// Example output: {Old = <null>, New = ..., Reason = Unknown}.
			return "{" + string.Format("Old = {0}, New = {1}, Reason = {2}", oldString, newString, _Reason) + "}";
		}
		/// <summary>
		/// Stores caret position after movement (read-only)
		/// </summary>
		public CaretPosition NewPosition { get { return _NewPosition; } }

		/// <summary>
		/// Stores caret position before movement (read-only)
		/// </summary>
		public CaretPosition OldPosition { get { return _OldPosition; } }
		/// <summary>
		/// Indicates the reason for the CaretMoved event firing (read-only).
		/// </summary>
		public CaretMovedReason Reason { get { return _Reason; } }
		/// <summary>
		/// Use CaretMovedEventArgs.Reason
		/// </summary>
		[Obsolete("Use CaretMovedEventArgs.Reason"), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public CaretMovedSource Source { get { return (CaretMovedSource)Reason; } }
	}
}
