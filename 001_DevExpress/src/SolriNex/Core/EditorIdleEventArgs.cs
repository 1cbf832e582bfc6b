/*
 * Editor idle event data: milliseconds idle, a repeat count and the time since the last mouse
 * move, all refillable through internal SetValues.
 */
using System;

namespace DevExpress.SolriNex.Core
{
	public class EditorIdleEventArgs : EventArgs
	{
		private int _MillisecondsIdle;
		private int _RepeatCount;
		private TimeSpan _TimeSinceLastMouseMove;

		internal EditorIdleEventArgs()
		{
			// The parameterless form uses zero counts and TimeSpan.MinValue for the mouse-move
			// interval.
			SetValues(0, 0, TimeSpan.MinValue);
		}

		internal EditorIdleEventArgs(int millisecondsIdle, int repeatCount, TimeSpan timeSinceLastMouseMove)
		{
			SetValues(millisecondsIdle, repeatCount, timeSinceLastMouseMove);
		}

		internal void SetValues(int millisecondsIdle, int repeatCount, TimeSpan timeSinceLastMouseMove)
		{
			_MillisecondsIdle = millisecondsIdle;
			_RepeatCount = repeatCount;
			_TimeSinceLastMouseMove = timeSinceLastMouseMove;
		}

		/// <summary>
		/// Only the two counts appear; for 500 ms and 2 repeats this gives "{MillisecondsIdle =
		/// 500, RepeatCount = 2}".
		/// </summary>
		public override string ToString()
		{
			return "{" + string.Format("MillisecondsIdle = {0}, RepeatCount = {1}",
				MillisecondsIdle, RepeatCount) + "}";
		}

		public int MillisecondsIdle { get { return _MillisecondsIdle; } }
		public int RepeatCount { get { return _RepeatCount; } }
		public TimeSpan TimeSinceLastMouseMove { get { return _TimeSinceLastMouseMove; } }
	}
}
