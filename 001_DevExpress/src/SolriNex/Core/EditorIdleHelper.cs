using System;

using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// Provides helper methods to be used by Editor Idle providers.
	/// </summary>
	public class EditorIdleHelper
	{
		/// <summary>
		/// Provides a helper method to be used by Editor Idle providers.  Pass in how long the
		/// editor has been idle and how many times the event has occurred since the user
		/// action.  The parameter is known to the providers as the Repeat property.  When the event is first
		/// raised the value is zero.  Each succeeding event raise increments the value.  When
		/// the user takes an action that stops the idle timer the value sets back to 0.
		/// </summary>
		/// <param name="millisecondsIdle"></param>
		/// <param name="repeatCount"></param>
		public static void RaiseEditorIdle(int millisecondsIdle, int repeatCount)
		{
			EditorIdleEventArgs ea = new EditorIdleEventArgs();
			// The span passed is a fixed 1000 ticks, whatever millisecondsIdle holds.
			TimeSpan IdleSpan = new TimeSpan(1000L);
			ea.SetValues(millisecondsIdle, repeatCount, IdleSpan);
			EventNexus.OnEditorIdle(ea);
		}

	}
}
