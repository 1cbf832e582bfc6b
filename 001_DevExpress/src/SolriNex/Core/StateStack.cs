using System.Collections.Generic;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// The states plug-ins activate, last activated on top (StateServices.StateStack). The top state
	/// is the active one: a state pushed over it suspends it, and when the top state is popped the
	/// one below resumes.
	/// </summary>
	public class StateStack
	{
		List<StateProviderBase> _States = new List<StateProviderBase>();

		/// <summary>
		/// A state already in the stack is taken from its place to the top.
		/// </summary>
		public void Push(StateProviderBase state)
		{
			if (state == null)
				return;
			StateProviderBase active = ActiveState;
			if (active != null)
				active.Suspend();
			_States.Remove(state);
			_States.Add(state);
			state.Activate();
		}

		public void Pop(StateProviderBase state)
		{
			int index = _States.LastIndexOf(state);
			if (index < 0)
				return;
			bool wasActive = index == _States.Count - 1;
			_States.RemoveAt(index);
			state.Deactivate();
			if (wasActive && ActiveState != null)
				ActiveState.Resume();
		}

		public bool InStack(StateProviderBase state)
		{
			return _States.Contains(state);
		}

		public bool InStack(string stateName)
		{
			foreach (StateProviderBase state in _States)
				if (state.StateName == stateName)
					return true;
			return false;
		}

		public StateProviderBase ActiveState
		{
			get { return _States.Count == 0 ? null : _States[_States.Count - 1]; }
		}
	}
}
