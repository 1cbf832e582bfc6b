/*
 * Record of a state change holding the old state, the new state and the cause, set once in the
 * internal constructor through readonly fields.
 */
using System;

namespace DevExpress.SolriNex.Core
{
	public class SolriNexStateChangedEventArgs : EventArgs {
		public readonly SolriNexState OldState;
		public readonly SolriNexState NewState;
		public readonly SolriNexStateCause Cause;
		internal SolriNexStateChangedEventArgs(SolriNexState oldState, SolriNexState newState, SolriNexStateCause cause) {
			OldState = oldState;
			NewState = newState;
			Cause = cause;
		}
	}
}
